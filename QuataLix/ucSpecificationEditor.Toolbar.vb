Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region "IEditorToolbar"

    ''' <summary>
    ''' Builds every toolbar command and attaches its Executed handler. CleanupToolbarCommands
    ''' dereferences these fields without null checks, so this must run before it. Each handler
    ''' attached here has to be removed there with the same AddressOf target. A RemoveHandler naming
    ''' a different method silently removes nothing.
    ''' </summary>
    Private Sub InitialiseToolbarCommands()
        ' Formatting, clipboard and hyperlink commands start disabled. The symbol, display-toggle
        ' and spell-check commands below start enabled.
        m_objBoldCommand = New DevComponents.DotNetBar.Command
        ' Bold is the first formatting command. SetBold later reads this same field's Checked
        ' state to decide what to request, so the field must hold the live command before the
        ' command can be executed. The AddressOf target here is the one CleanupToolbarCommands
        ' names when it detaches the handler.
        AddHandler m_objBoldCommand.Executed, AddressOf SetBold
        ' Enabled is the only state this method sets on the formatting commands. Checked is never
        ' assigned to them here, so the first value SetBold computes depends on whatever Checked
        ' holds when the command is executed.
        m_objBoldCommand.Enabled = False

        ' Italic follows the bold pattern. It has one new Command and one handler whose toggle
        ' reads this field, and CleanupToolbarCommands removes the handler, disposes the command
        ' and clears the field.
        m_objItalicCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objItalicCommand.Executed, AddressOf SetItalic
        m_objItalicCommand.Enabled = False

        ' SetUnderline reads m_objUnderlineCommand.Checked. This field and the handler target must
        ' therefore refer to the same command, or the toggle would read another command's check
        ' mark.
        m_objUnderlineCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Enabled = False

        ' The handler name is SetStrikethrough, while the format key it finally sends is spelled
        ' differently. Only the method name has to match the RemoveHandler call in
        ' CleanupToolbarCommands.
        m_objStrikethroughCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Enabled = False

        ' Subscript and superscript are separate commands with separate handlers. Nothing in this
        ' method links them, so enabling or checking one has no effect on the other.
        m_objSubscriptCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Enabled = False

        m_objSuperscriptCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Enabled = False

        ' The clipboard commands start disabled like the formatting group. Their handlers call
        ' wbEditor directly rather than going through _uiManager.
        m_objCutCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objCutCommand.Executed, AddressOf DoCut
        m_objCutCommand.Enabled = False

        m_objCopyCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Enabled = False

        ' DoPaste differs from the other two clipboard handlers: after pasting it also calls
        ' _uiManager.ForceSelectedToSave(True).
        m_objPasteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Enabled = False

        ' InsertHyperlink forwards straight to _uiManager with no m_EditorInit gate. In this file,
        ' the command's Enabled state is therefore the only guard on it.
        m_objInsertHyperlinkCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        m_objInsertHyperlinkCommand.Enabled = False

        ' No Executed handler is attached to this command, unlike the individual symbol commands
        ' that follow it.
        m_objInsertSymbolCommand = New DevComponents.DotNetBar.Command
        ' This command has no handler, so CleanupToolbarCommands only disposes and clears it. If a
        ' handler is added here, a matching RemoveHandler must be added there, because nothing
        ' else detaches it.
        m_objInsertSymbolCommand.Enabled = False

        ' The InsertSymbol handlers take the Executed event's own parameters, so that
        ' CleanupToolbarCommands can detach them with RemoveHandler.
        m_objInsertSymbolCapitalAlphaCommand = New DevComponents.DotNetBar.Command
        ' From here on, every symbol command starts enabled regardless of m_EditorInit. Each
        ' handler calls _uiManager.InsertNewSymbol with one fixed character reference. Adding a
        ' symbol takes four matching edits: a field, a New/AddHandler/Enabled block here, a
        ' handler method, and a detach block in CleanupToolbarCommands.
        AddHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        m_objInsertSymbolCapitalAlphaCommand.Enabled = True

        m_objInsertSymbolCapitalBetaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Enabled = True

        m_objInsertSymbolCapitalChiCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Enabled = True

        m_objInsertSymbolCapitalDeltaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Enabled = True

        m_objInsertSymbolCapitalLambdaCommand = New DevComponents.DotNetBar.Command
        ' The lambda handler is the only symbol handler that passes a hexadecimal reference. The
        ' command wiring is the same as for every other symbol.
        AddHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Enabled = True

        m_objInsertSymbolCapitalSigmaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Enabled = True

        m_objInsertSymbolCapitalOmegaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Enabled = True

        m_objInsertSymbolCapitalPsiCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Enabled = True

        ' The small Greek letters repeat the capital pattern. Each gets its own command and
        ' handler, and no parameter is shared between them.
        m_objInsertSymbolSmallAlphaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Enabled = True

        m_objInsertSymbolSmallBetaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Enabled = True

        m_objInsertSymbolSmallChiCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Enabled = True

        m_objInsertSymbolSmallDeltaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Enabled = True

        m_objInsertSymbolSmallLambdaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Enabled = True

        ' Mu and Pi carry no Capital or Small prefix, unlike the other Greek letters. The handler
        ' names here and in CleanupToolbarCommands must use these exact spellings.
        m_objInsertSymbolMuCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        m_objInsertSymbolMuCommand.Enabled = True

        m_objInsertSymbolPiCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Enabled = True

        m_objInsertSymbolSmallSigmaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Enabled = True

        m_objInsertSymbolSmallOmegaCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Enabled = True

        m_objInsertSymbolSmallPsiCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Enabled = True

        ' Degree begins the non-Greek symbols. The wiring pattern does not change; only the
        ' literal inside each handler differs.
        m_objInsertSymbolDegreeCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Enabled = True

        m_objInsertSymbolPlusOrMinusCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Enabled = True

        m_objInsertSymbolRaisedDotCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Enabled = True

        m_objInsertSymbolDivideCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Enabled = True

        m_objInsertSymbolRegisteredCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Enabled = True

        m_objInsertSymbolCopyrightCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Enabled = True

        m_objInsertSymbolTrademarkCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Enabled = True

        ' PowerOfOne, Squared and Cubed are three separate commands. Each handler inserts one
        ' fixed reference, and no shared handler takes a parameter.
        m_objInsertSymbolPowerOfOneCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Enabled = True

        m_objInsertSymbolSquaredCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Enabled = True

        m_objInsertSymbolCubedCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Enabled = True

        ' Quarter, Half and ThreeQuarters each own a command and a handler, in the same order as
        ' in CleanupToolbarCommands.
        m_objInsertSymbolQuarterCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Enabled = True

        m_objInsertSymbolHalfCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Enabled = True

        m_objInsertSymbolThreeQuartersCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Enabled = True

        m_objInsertSymbolGraveAccentedCapitalECommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Enabled = True

        m_objInsertSymbolGraveAccentedSmallECommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Enabled = True

        ' The handler name keeps the spelling Accute. The RemoveHandler in CleanupToolbarCommands
        ' uses the same spelling, so both resolve to one method.
        m_objInsertSymbolAccuteAccentedSmallECommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        m_objInsertSymbolAccuteAccentedSmallECommand.Enabled = True

        m_objInsertSymbolEmDashCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Enabled = True

        m_objInsertSymbolGreaterThanOrEqualToCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Enabled = True

        m_objInsertSymbolLessThanOrEqualToCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Enabled = True

        ' Not is the last symbol command. The toggle commands that follow also take an initial
        ' Checked value from DisplaySettings.
        m_objInsertSymbolNotCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        m_objInsertSymbolNotCommand.Enabled = True


        ' The three display toggles are the only commands in this method whose Checked state is
        ' set. The formatting commands, whose handlers also read Checked, are left without one.
        m_objToggleInfoColumnCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        m_objToggleInfoColumnCommand.Enabled = True
        ' Checked is a snapshot of the setting at the moment the command is created. A later
        ' change to DisplaySettings is not reflected in this command by anything in this method.
        ' The If/Else gives the same result as assigning the setting directly.
        If ElteNex.Settings.DisplaySettings.DisplayProperties = True Then
            ' Example: if DisplayProperties is True at this moment, the info-column command shows
            ' as checked; if it is False, the command shows unchecked. Later executions go to
            ' ToggleInfoColumn.
            m_objToggleInfoColumnCommand.Checked = True
        Else
            m_objToggleInfoColumnCommand.Checked = False
        End If

        m_objToggleHiddenKeywordsCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Enabled = True
        ' Same snapshot rule as above, read from DisplayParked rather than from a setting named
        ' after the command.
        If ElteNex.Settings.DisplaySettings.DisplayParked = True Then
            ' DisplayParked True gives a checked hidden-keywords command, and False gives an
            ' unchecked one. The setting is read once, here.
            m_objToggleHiddenKeywordsCommand.Checked = True
        Else
            m_objToggleHiddenKeywordsCommand.Checked = False
        End If

        m_objToggleClauseNumbersCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objToggleClauseNumbersCommand.Executed, AddressOf ToggleClauseNumbers
        m_objToggleClauseNumbersCommand.Enabled = True
        ' The clause-number toggle reads DisplayClauseNumbers the same way. Like the other two
        ' toggles, it is enabled whatever its Checked state.
        If ElteNex.Settings.DisplaySettings.DisplayClauseNumbers = True Then
            m_objToggleClauseNumbersCommand.Checked = True
        Else
            m_objToggleClauseNumbersCommand.Checked = False
        End If

        ' Spell check starts enabled, whatever the editor or selection state.
        m_objSpellCheckCommand = New DevComponents.DotNetBar.Command
        ' SpellCheck is the handler. As with the symbols, this method places no m_EditorInit
        ' condition on the command.
        AddHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        m_objSpellCheckCommand.Enabled = True

        ' The Accept and AcceptAndMoveNext commands are both wired to ValidateAcceptAndMoveNext.
        ' Executing either one performs the same action.
        m_objValidateAcceptRibbonCommand = New DevComponents.DotNetBar.Command
        ' Accept and AcceptAndMoveNext subscribe the same method to two different command objects.
        ' One execution of either command therefore runs ValidateAcceptAndMoveNext once, not
        ' twice.
        AddHandler m_objValidateAcceptRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        ' Every validation command starts disabled, and nothing in this method enables any of
        ' them.
        m_objValidateAcceptRibbonCommand.Enabled = False

        m_objValidateAcceptChangeRibbonCommand = New DevComponents.DotNetBar.Command
        ' AcceptChange has its own handler, ValidateAcceptChange, separate from the
        ' accept-and-move method.
        AddHandler m_objValidateAcceptChangeRibbonCommand.Executed, AddressOf ValidateAcceptChange
        m_objValidateAcceptChangeRibbonCommand.Enabled = False

        m_objValidateAcceptAllChangesRibbonCommand = New DevComponents.DotNetBar.Command
        ' AcceptAllChanges is created here before AcceptAndMoveNext, but CleanupToolbarCommands
        ' detaches it after AcceptAndMoveNext. Each block touches only its own field, so the
        ' difference in order has no effect.
        AddHandler m_objValidateAcceptAllChangesRibbonCommand.Executed, AddressOf ValidateAcceptAllChanges
        m_objValidateAcceptAllChangesRibbonCommand.Enabled = False

        m_objValidateAcceptAndMoveNextRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objValidateAcceptAndMoveNextRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = False

        ' The Reject and RejectAndMoveNext commands are both wired to ValidateRejectAndMoveNext,
        ' matching the Accept pair above.
        m_objValidateRejectRibbonCommand = New DevComponents.DotNetBar.Command
        ' The reject group has no all-changes command, unlike the accept group. It consists of
        ' three commands over two handlers.
        AddHandler m_objValidateRejectRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectRibbonCommand.Enabled = False

        m_objValidateRejectChangeRibbonCommand = New DevComponents.DotNetBar.Command
        ' ValidateRejectChange is the reject counterpart of ValidateAcceptChange, and each is
        ' wired to exactly one command.
        AddHandler m_objValidateRejectChangeRibbonCommand.Executed, AddressOf ValidateRejectChange
        m_objValidateRejectChangeRibbonCommand.Enabled = False

        m_objValidateRejectAndMoveNextRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objValidateRejectAndMoveNextRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False

        ' All validation navigation commands start disabled.
        m_objValidatePreviousRibbonCommand = New DevComponents.DotNetBar.Command
        ' Previous and Next use distinct handlers, ValidateMovePrevious and ValidateMoveNext, so
        ' each is detached on its own.
        AddHandler m_objValidatePreviousRibbonCommand.Executed, AddressOf ValidateMovePrevious
        m_objValidatePreviousRibbonCommand.Enabled = False

        m_objValidateNextRibbonCommand = New DevComponents.DotNetBar.Command
        ' This is the last command built. CleanupToolbarCommands also ends with it, and between
        ' the two methods every field created here is released there.
        AddHandler m_objValidateNextRibbonCommand.Executed, AddressOf ValidateMoveNext
        m_objValidateNextRibbonCommand.Enabled = False
    End Sub

    ''' <summary>
    ''' Releases each command in a fixed order: detach the handler, dispose the command, then clear
    ''' the field. Detaching first stops a disposed command from calling back into this control.
    ''' Because the fields are cleared and not re-checked, a second call would hit Nothing and
    ''' throw.
    ''' </summary>
    Private Sub CleanupToolbarCommands()

        ' The AddressOf target must match the one used in InitialiseToolbarCommands, or the
        ' handler stays attached.
        RemoveHandler m_objBoldCommand.Executed, AddressOf SetBold
        ' If Dispose throws, this field is not cleared and every command after it stays
        ' undisposed, because nothing in this method catches exceptions.
        m_objBoldCommand.Dispose()
        ' SetBold dereferences this field, so a direct call to SetBold after this line would
        ' throw. The Bold property does not read the field and keeps working.
        m_objBoldCommand = Nothing

        RemoveHandler m_objItalicCommand.Executed, AddressOf SetItalic
        ' Each formatting block repeats the detach, dispose, clear sequence for its own field
        ' only. Reordering whole blocks does not change the result.
        m_objItalicCommand.Dispose()
        m_objItalicCommand = Nothing

        RemoveHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Dispose()
        m_objUnderlineCommand = Nothing

        RemoveHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Dispose()
        m_objStrikethroughCommand = Nothing

        RemoveHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Dispose()
        m_objSubscriptCommand = Nothing

        RemoveHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Dispose()
        m_objSuperscriptCommand = Nothing

        RemoveHandler m_objCutCommand.Executed, AddressOf DoCut
        ' The clipboard commands are released in the same order they were created: cut, copy,
        ' paste.
        m_objCutCommand.Dispose()
        m_objCutCommand = Nothing

        RemoveHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Dispose()
        m_objCopyCommand = Nothing

        RemoveHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Dispose()
        m_objPasteCommand = Nothing

        RemoveHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        ' The hyperlink command loses its handler before disposal, like the formatting commands
        ' before it.
        m_objInsertHyperlinkCommand.Dispose()
        m_objInsertHyperlinkCommand = Nothing

        ' There is no RemoveHandler for the parent symbol command, matching the absence of
        ' AddHandler in InitialiseToolbarCommands.
        m_objInsertSymbolCommand.Dispose()
        m_objInsertSymbolCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        ' The symbol blocks follow the creation order in InitialiseToolbarCommands. This makes it
        ' easy to check that each AddHandler target has a RemoveHandler with the same name.
        m_objInsertSymbolCapitalAlphaCommand.Dispose()
        m_objInsertSymbolCapitalAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Dispose()
        m_objInsertSymbolCapitalBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Dispose()
        m_objInsertSymbolCapitalChiCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Dispose()
        m_objInsertSymbolCapitalDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Dispose()
        m_objInsertSymbolCapitalLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Dispose()
        m_objInsertSymbolCapitalSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Dispose()
        m_objInsertSymbolCapitalOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Dispose()
        m_objInsertSymbolCapitalPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Dispose()
        m_objInsertSymbolSmallAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Dispose()
        m_objInsertSymbolSmallBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Dispose()
        m_objInsertSymbolSmallChiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Dispose()
        m_objInsertSymbolSmallDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Dispose()
        m_objInsertSymbolSmallLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        ' Mu and Pi are detached by their unprefixed handler names, which are the same names used
        ' when they were attached.
        m_objInsertSymbolMuCommand.Dispose()
        m_objInsertSymbolMuCommand = Nothing

        RemoveHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Dispose()
        m_objInsertSymbolPiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Dispose()
        m_objInsertSymbolSmallSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Dispose()
        m_objInsertSymbolSmallOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Dispose()
        m_objInsertSymbolSmallPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Dispose()
        m_objInsertSymbolDegreeCommand = Nothing

        RemoveHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Dispose()
        m_objInsertSymbolPlusOrMinusCommand = Nothing

        RemoveHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Dispose()
        m_objInsertSymbolRaisedDotCommand = Nothing

        RemoveHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Dispose()
        m_objInsertSymbolDivideCommand = Nothing

        RemoveHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Dispose()
        m_objInsertSymbolRegisteredCommand = Nothing

        RemoveHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Dispose()
        m_objInsertSymbolCopyrightCommand = Nothing

        RemoveHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Dispose()
        m_objInsertSymbolTrademarkCommand = Nothing

        RemoveHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Dispose()
        m_objInsertSymbolPowerOfOneCommand = Nothing

        RemoveHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Dispose()
        m_objInsertSymbolSquaredCommand = Nothing

        RemoveHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Dispose()
        m_objInsertSymbolCubedCommand = Nothing

        RemoveHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Dispose()
        m_objInsertSymbolQuarterCommand = Nothing

        RemoveHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Dispose()
        m_objInsertSymbolHalfCommand = Nothing

        RemoveHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Dispose()
        m_objInsertSymbolThreeQuartersCommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Dispose()
        m_objInsertSymbolGraveAccentedCapitalECommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Dispose()
        m_objInsertSymbolGraveAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        ' This block uses the Accute spelling, matching both the field and the handler method.
        m_objInsertSymbolAccuteAccentedSmallECommand.Dispose()
        m_objInsertSymbolAccuteAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Dispose()
        m_objInsertSymbolEmDashCommand = Nothing

        RemoveHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Dispose()
        m_objInsertSymbolGreaterThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Dispose()
        m_objInsertSymbolLessThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        ' This ends the symbol group. Every symbol command released here was attached to its own
        ' handler during initialisation.
        m_objInsertSymbolNotCommand.Dispose()
        m_objInsertSymbolNotCommand = Nothing

        RemoveHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        ' Disposing a toggle command does not write its Checked state back to DisplaySettings. The
        ' settings are only read, in InitialiseToolbarCommands.
        m_objToggleInfoColumnCommand.Dispose()
        m_objToggleInfoColumnCommand = Nothing

        RemoveHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Dispose()
        m_objToggleHiddenKeywordsCommand = Nothing

        RemoveHandler m_objToggleClauseNumbersCommand.Executed, AddressOf ToggleClauseNumbers
        m_objToggleClauseNumbersCommand.Dispose()
        m_objToggleClauseNumbersCommand = Nothing

        RemoveHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        ' The spell-check command is released like the others, with no special handling despite
        ' starting enabled.
        m_objSpellCheckCommand.Dispose()
        m_objSpellCheckCommand = Nothing

        ' Both this command and the AcceptAndMoveNext command below detach
        ' ValidateAcceptAndMoveNext. Each removal is against its own command, so neither affects
        ' the other.
        RemoveHandler m_objValidateAcceptRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptRibbonCommand.Dispose()
        ' Clearing the field after Dispose leaves Nothing behind. This lets a later
        ' InitialiseToolbarCommands build a fresh command with a new subscription.
        m_objValidateAcceptRibbonCommand = Nothing

        RemoveHandler m_objValidateAcceptChangeRibbonCommand.Executed, AddressOf ValidateAcceptChange
        m_objValidateAcceptChangeRibbonCommand.Dispose()
        m_objValidateAcceptChangeRibbonCommand = Nothing

        RemoveHandler m_objValidateAcceptAndMoveNextRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        ' The second detach of ValidateAcceptAndMoveNext acts on its own command object, so it
        ' leaves no stray subscription.
        m_objValidateAcceptAndMoveNextRibbonCommand.Dispose()
        m_objValidateAcceptAndMoveNextRibbonCommand = Nothing

        ' The RefDoc command is the validate menu's, cleaned up with that menu.
        RemoveHandler m_objValidateAcceptAllChangesRibbonCommand.Executed, AddressOf ValidateAcceptAllChanges
        m_objValidateAcceptAllChangesRibbonCommand.Dispose()
        m_objValidateAcceptAllChangesRibbonCommand = Nothing

        ' As with Accept, two reject commands detach the same ValidateRejectAndMoveNext handler.
        RemoveHandler m_objValidateRejectRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectRibbonCommand.Dispose()
        m_objValidateRejectRibbonCommand = Nothing

        RemoveHandler m_objValidateRejectChangeRibbonCommand.Executed, AddressOf ValidateRejectChange
        m_objValidateRejectChangeRibbonCommand.Dispose()
        m_objValidateRejectChangeRibbonCommand = Nothing

        RemoveHandler m_objValidateRejectAndMoveNextRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        ' The second reject detach mirrors the accept pair and acts only on its own command
        ' object.
        m_objValidateRejectAndMoveNextRibbonCommand.Dispose()
        m_objValidateRejectAndMoveNextRibbonCommand = Nothing

        RemoveHandler m_objValidatePreviousRibbonCommand.Executed, AddressOf ValidateMovePrevious
        m_objValidatePreviousRibbonCommand.Dispose()
        m_objValidatePreviousRibbonCommand = Nothing

        RemoveHandler m_objValidateNextRibbonCommand.Executed, AddressOf ValidateMoveNext
        m_objValidateNextRibbonCommand.Dispose()
        ' After this line every command field holds Nothing. Calling InitialiseToolbarCommands
        ' again would build a new set, while calling this method again would fail on its first
        ' RemoveHandler.
        m_objValidateNextRibbonCommand = Nothing

    End Sub

#Region "Formatting"

    ''' <summary>
    ''' Requests the opposite of the command's current Checked state. For example, Checked = True
    ''' sends False to FormatSelection. The command's check mark is not changed here.
    ''' </summary>
    Private Sub SetBold(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Worked example: Checked False gives Bold = True, which calls FormatSelection with "Bold"
        ' and True once m_EditorInit holds. m_objBoldCommand.Checked stays False afterwards unless
        ' other code updates it.
        Bold = Not m_objBoldCommand.Checked
    End Sub

    ''' <summary>
    ''' The getter returns m_bBold, and the setter does not assign that field. The setter only
    ''' forwards the value to the editor.
    ''' </summary>
    Public Property Bold() As Boolean Implements ElteNex.UI.IEditorToolbar.Bold
        Get
            Return m_bBold
        End Get
        Set(ByVal Value As Boolean)
            ' Before the editor is initialised, the value is dropped rather than queued. Nothing
            ' here replays it once m_EditorInit becomes true.
            If m_EditorInit Then
                ' The first argument is a literal format key. Keep each literal exactly as it is
                ' written in its setter.
                _uiManager.FormatSelection("Bold", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same toggle rule as SetBold: the inverse of the command's Checked state is requested.
    ''' </summary>
    Private Sub SetItalic(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A checked italic command requests False, and an unchecked one requests True.
        Italic = Not m_objItalicCommand.Checked
    End Sub

    ''' <summary>
    ''' Same shape as Bold: the getter reads m_bItalic, and the setter only forwards to _uiManager.
    ''' </summary>
    Public Property Italic() As Boolean Implements ElteNex.UI.IEditorToolbar.Italic
        Get
            Return m_bItalic
        End Get
        Set(ByVal Value As Boolean)
            ' Before initialisation the call is skipped and the value is lost, as with Bold.
            If m_EditorInit Then
                _uiManager.FormatSelection("Italic", Value)
            End If
        End Set
    End Property

    Private Sub SetUnderline(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The underline toggle follows SetBold: it requests the inverse of
        ' m_objUnderlineCommand.Checked.
        Underline = Not m_objUnderlineCommand.Checked
    End Sub

    Public Property Underline() As Boolean Implements ElteNex.UI.IEditorToolbar.Underline
        Get
            Return m_bUnderline
        End Get
        Set(ByVal Value As Boolean)
            ' "Underline" matches the property name exactly, unlike the strikethrough key.
            If m_EditorInit Then
                _uiManager.FormatSelection("Underline", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same toggle rule as SetBold, applied to strikethrough.
    ''' </summary>
    Private Sub SetStrikethrough(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A checked strikethrough command requests False, and an unchecked one requests True.
        Strikethrough = Not m_objStrikethroughCommand.Checked
    End Sub

    Public Property Strikethrough() As Boolean Implements ElteNex.UI.IEditorToolbar.Strikethrough
        Get
            Return m_bStrikethrough
        End Get
        Set(ByVal Value As Boolean)
            If m_EditorInit Then
                ' The key here is "StrikeThrough" with a capital T, which differs from the
                ' property name. Do not derive these keys from property names.
                _uiManager.FormatSelection("StrikeThrough", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same toggle rule as SetBold, applied to subscript.
    ''' </summary>
    Private Sub SetSubscript(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Subscript toggles from its own command's Checked state only. The superscript command's
        ' state plays no part.
        Subscript = Not m_objSubscriptCommand.Checked
    End Sub

    Public Property Subscript() As Boolean Implements ElteNex.UI.IEditorToolbar.Subscript
        Get
            Return m_bSubscript
        End Get
        Set(ByVal Value As Boolean)
            ' The subscript request is dropped when m_EditorInit is False, as with every
            ' formatting setter here.
            If m_EditorInit Then
                _uiManager.FormatSelection("Subscript", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same toggle rule as SetBold, applied to superscript.
    ''' </summary>
    Private Sub SetSuperscript(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Superscript toggles from m_objSuperscriptCommand.Checked alone.
        Superscript = Not m_objSuperscriptCommand.Checked
    End Sub

    Public Property Superscript() As Boolean Implements ElteNex.UI.IEditorToolbar.Superscript
        Get
            Return m_bSuperscript
        End Get
        Set(ByVal Value As Boolean)
            ' Setting Superscript does not touch Subscript here. Whether both can be on together
            ' is left to FormatSelection.
            If m_EditorInit Then
                _uiManager.FormatSelection("Superscript", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the formatting properties, Zoom stores its value in the backing field before the init
    ''' check.
    ''' </summary>
    Public Property Zoom() As Integer Implements ElteNex.UI.IEditorToolbar.Zoom
        Get
            ' Returns the last value assigned through the setter, whether or not the editor
            ' applied it.
            Return m_intZoom
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored even when the editor is not ready, so the getter returns it
            ' whether or not the editor received it. No range check is done here. Any integer
            ' passes straight to wbEditor.Zoom.
            m_intZoom = Value

            ' The editor call is skipped until initialisation. For example, setting 150 early
            ' leaves m_intZoom = 150 while the editor itself keeps its own zoom.
            If m_EditorInit Then
                ' m_intZoom was just assigned Value, so the two are the same. Example: if 150 is
                ' set only before initialisation, the editor never receives it; assigning 150
                ' again once m_EditorInit is true is what reaches wbEditor.
                wbEditor.Zoom(m_intZoom)
            End If
        End Set
    End Property

#End Region

#Region "Cut Copy Paste"

    ''' <summary>
    ''' UpdateCutCopyPaste is called after the clipboard operation, so the command states it sets
    ''' reflect the result.
    ''' </summary>
    Private Sub DoCut(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' DoCut, DoCopy and DoPaste call wbEditor directly, without checking m_EditorInit.
        wbEditor.DoCut()
        UpdateCutCopyPaste()
    End Sub

    Private Sub DoCopy(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copying does not change the document, and unlike DoPaste it is not followed by a forced
        ' save.
        wbEditor.DoCopy()
        UpdateCutCopyPaste()
    End Sub

    ''' <summary>
    ''' The order here is paste, refresh the command states, then force a save. The save runs last
    ''' so that it sees the pasted content.
    ''' </summary>
    Private Sub DoPaste(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Paste goes through wbEditor while the save request goes to _uiManager, so this handler
        ' uses both objects in turn.
        wbEditor.DoPaste()
        UpdateCutCopyPaste()

        'ensure changes are updated (not doing this can lead to 'lost' data)
        _uiManager.ForceSelectedToSave(True)
    End Sub

#End Region

    ''' <summary>
    ''' Hyperlink insertion is left entirely to _uiManager. Nothing here checks m_EditorInit first.
    ''' </summary>
    Private Sub InsertHyperlink(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender and event arguments are ignored. _uiManager decides what is inserted and
        ' where.
        _uiManager.InsertHyperlink()
    End Sub

#Region "Symbols"

    ''' <summary>
    ''' Each symbol handler passes an HTML numeric character reference as a literal string. These
    ''' calls do not check m_EditorInit.
    ''' </summary>
    Private Sub InsertSymbolCapitalAlpha(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' InsertNewSymbol receives the reference text itself. This handler passes the string on
        ' without converting it to a character.
        _uiManager.InsertNewSymbol("&#913;")
    End Sub

    Private Sub InsertSymbolCapitalBeta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The Greek capitals each pass a decimal reference, except lambda.
        _uiManager.InsertNewSymbol("&#914;")
    End Sub

    Private Sub InsertSymbolCapitalChi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#935;")
    End Sub

    Private Sub InsertSymbolCapitalDelta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#916;")
    End Sub

    Private Sub InsertSymbolCapitalLambda(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This reference uses the hexadecimal form (&#x...;), while the others use decimal. Both
        ' forms are valid character references, so keep the prefix with its digits when editing.
        _uiManager.InsertNewSymbol("&#x39B;")
    End Sub

    Private Sub InsertSymbolCapitalSigma(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#931;")
    End Sub

    Private Sub InsertSymbolCapitalOmega(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#937;")
    End Sub

    Private Sub InsertSymbolCapitalPsi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#936;")
    End Sub

    Private Sub InsertSymbolSmallAlpha(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The small Greek handlers have the same shape as the capitals: one literal and one call.
        _uiManager.InsertNewSymbol("&#945;")
    End Sub

    Private Sub InsertSymbolSmallBeta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#946;")
    End Sub

    Private Sub InsertSymbolSmallChi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#967;")
    End Sub

    Private Sub InsertSymbolSmallDelta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#948;")
    End Sub

    Private Sub InsertSymbolSmallLambda(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#955;")
    End Sub

    Private Sub InsertSymbolMu(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#956;")
    End Sub

    Private Sub InsertSymbolPi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#960;")
    End Sub

    Private Sub InsertSymbolSmallSigma(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#963;")
    End Sub

    Private Sub InsertSymbolSmallOmega(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#969;")
    End Sub

    Private Sub InsertSymbolSmallPsi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#968;")
    End Sub

    Private Sub InsertSymbolDegree(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The non-Greek symbols use the same call. Only the literal changes.
        _uiManager.InsertNewSymbol("&#176;")
    End Sub

    Private Sub InsertSymbolPlusOrMinus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#177;")
    End Sub

    Private Sub InsertSymbolRaisedDot(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The handler name RaisedDot is what the wiring uses. Renaming it needs the same change in
        ' both command methods.
        _uiManager.InsertNewSymbol("&#8226;")
    End Sub

    Private Sub InsertSymbolDivide(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#247;")
    End Sub

    Private Sub InsertSymbolRegistered(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#174;")
    End Sub

    Private Sub InsertSymbolCopyright(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#169;")
    End Sub

    ''' <summary>
    ''' Keep this literal exactly as written. Its digits are interpreted by whatever renders the
    ''' inserted markup.
    ''' </summary>
    Private Sub InsertSymbolTrademark(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#153;")
    End Sub

    Private Sub InsertSymbolPowerOfOne(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' PowerOfOne, Squared and Cubed each pass their own literal. No shared helper builds these
        ' strings.
        _uiManager.InsertNewSymbol("&#185;")
    End Sub

    Private Sub InsertSymbolSquared(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#178;")
    End Sub

    Private Sub InsertSymbolCubed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#179;")
    End Sub

    Private Sub InsertSymbolQuarter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Quarter, Half and ThreeQuarters are three independent handlers with one literal each.
        _uiManager.InsertNewSymbol("&#188;")
    End Sub

    Private Sub InsertSymbolHalf(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#189;")
    End Sub

    Private Sub InsertSymbolThreeQuarters(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#190;")
    End Sub

    Private Sub InsertSymbolGraveAccentedCapitalE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The capital grave E handler passes its own literal, independent of the small-letter
        ' handler below.
        _uiManager.InsertNewSymbol("&#200;")
    End Sub

    Private Sub InsertSymbolGraveAccentedSmallE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _uiManager.InsertNewSymbol("&#232;")
    End Sub

    ''' <summary>
    ''' The spelling "Accute" in this name matches the AddressOf reference in
    ''' InitialiseToolbarCommands. Renaming the method requires changing both.
    ''' </summary>
    Private Sub InsertSymbolAccuteAccentedSmallE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This is the last symbol handler. Every symbol command created with Enabled = True has
        ' exactly one handler among these methods.
        _uiManager.InsertNewSymbol("&#233;")
    End Sub

#End Region

#End Region

End Class
