Option Explicit On

''' <summary>
''' The system (and clause) editor's context-menu commands and the scope editor's update and
''' clean-up, which InitialiseContextMenuCommands, UpdateContextMenu and CleanUpContextMenuCommands
''' call (ucOfficeMasterEditor.RibbonCommands.Designer.vb); they follow the work-section editor's (ucOfficeMasterEditor.WorkSectionEditorContextMenu.vb).
''' </summary>
Partial Public Class ucOfficeMasterEditor

    ''' <summary>
    ''' Creates the system editor's menu and ribbon commands, all disabled until
    ''' UpdateSystemEditorContextMenu sets them from the selection, and binds them to the menu items.
    ''' </summary>
    Private Sub InitialiseSystemEditorContextMenuCommands()

        ' Clause keywords gets no Executed handler. It only carries the Enabled and Visible state
        ' for biSystemEditorClauseKeywords, which is bound to it at the end of this method. Like
        ' every command made here, it starts disabled so nothing can run before the selection has
        ' been read.
        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False

        ' The add-special-keyword command gets a handler but is not bound to any menu item in this
        ' method. The clean-up methods still remove its handler and dispose it, so the field must
        ' hold this command when they run.
        m_objClauseKeywordsAddSpecialKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False

        ' Clause guidance has no handler either, like clause keywords. The add, edit and delete
        ' note commands that follow each run their own handler.
        m_objClauseGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objClauseGuidanceCommand.Enabled = False

        m_objClauseGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        m_objClauseGuidanceEditUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceEditUserNoteCommand.Executed, AddressOf ClauseGuidanceEditUserNote
        m_objClauseGuidanceEditUserNoteCommand.Enabled = False

        m_objClauseGuidanceDeleteUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceDeleteUserNoteCommand.Executed, AddressOf ClauseGuidanceDeleteUserNote
        m_objClauseGuidanceDeleteUserNoteCommand.Enabled = False

        ' New clause is given a handler but no item in this method, so nothing in the system
        ' editor's menu is bound to it here.
        m_objNewClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewClauseCommand.Executed, AddressOf NewClause
        m_objNewClauseCommand.Enabled = False

        m_objParkClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkClauseCommand.Executed, AddressOf ParkClause
        m_objParkClauseCommand.Enabled = False

        m_objUnParkClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnParkClauseCommand.Executed, AddressOf UnParkClause
        m_objUnParkClauseCommand.Enabled = False

        m_objDeleteClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteClauseCommand.Executed, AddressOf DeleteClause
        m_objDeleteClauseCommand.Enabled = False

        m_objNewKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordCommand.Enabled = False

        m_objParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Enabled = False

        ' Unparking a keyword runs MakeKeywordVisible rather than a method named after the
        ' command. Both clean-up methods remove this same method, and RemoveHandler with any other
        ' target would leave the handler attached.
        m_objUnParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Enabled = False

        m_objDeleteKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Enabled = False

        ' KeywordSetAsIdentifier also handles m_objSetClauseSuffixRibbonCommand further down. The
        ' menu command and the ribbon command therefore run the same code, though their Enabled
        ' states are set apart.
        m_objKeywordSetAsIdentifierCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Enabled = False

        ' The four move commands stay disabled until biEditorKeywordMove_PopupOpen sets them from
        ' CanMoveKeyword when the move submenu opens. UpdateScopeEditorContextMenu never touches
        ' them.
        m_objMoveKeywordUpCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objMoveKeywordUpCommand.Executed, AddressOf MoveKeywordUp
        m_objMoveKeywordUpCommand.Enabled = False

        m_objMoveKeywordDownCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objMoveKeywordDownCommand.Executed, AddressOf MoveKeywordDown
        m_objMoveKeywordDownCommand.Enabled = False

        m_objOutdentKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objOutdentKeywordCommand.Executed, AddressOf OutdentKeyword
        m_objOutdentKeywordCommand.Enabled = False

        m_objIndentKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objIndentKeywordCommand.Executed, AddressOf IndentKeyword
        m_objIndentKeywordCommand.Enabled = False

        m_objKeywordGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objKeywordGuidanceCommand.Enabled = False

        m_objKeywordGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

        m_objKeywordGuidanceEditUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordGuidanceEditUserNoteCommand.Executed, AddressOf KeywordGuidanceEditUserNote
        m_objKeywordGuidanceEditUserNoteCommand.Enabled = False

        m_objKeywordGuidanceDeleteUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordGuidanceDeleteUserNoteCommand.Executed, AddressOf KeywordGuidanceDeleteUserNote
        m_objKeywordGuidanceDeleteUserNoteCommand.Enabled = False

        ' From here on the commands are for the ribbon and none is bound to a menu item in this
        ' method. They share handlers with the menu commands, for example GuidanceAddUserNote,
        ' ParkSelectedItem and DeleteSelectedItem.
        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Enabled = False

        m_objParkRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Enabled = False

        ' The system and clause delete ribbon commands both run DeleteSelectedItem. Whatever kind
        ' of item is selected, the handler is the same, and only their Enabled states differ.
        m_objDeleteSystemRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Enabled = False

        m_objDeleteClauseRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Enabled = False

        ' This runs the same DeleteKeyword as the context-menu command.
        ' UpdateScopeEditorContextMenu copies the menu command's Enabled onto it, so the two stay
        ' in step.
        m_objDeleteKeywordRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Enabled = False

        m_objNewKeywordRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewKeywordRibbonCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordRibbonCommand.Enabled = False

        m_objSetClauseSuffixRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        ' The items are bound only after every command exists. From then on a change to a
        ' command's Enabled or Visible reaches its item, which is why the update methods work only
        ' on the commands.
        biSystemEditorUnParkClause.Command = m_objUnParkClauseCommand
        ' The cut, copy and paste commands are not made in this method. Each item takes whatever
        ' its field holds when this line runs, and if the field is Nothing the item is simply left
        ' unbound.
        biSystemEditorCut.Command = m_objCutCommand
        biSystemEditorCopy.Command = m_objCopyCommand
        biSystemEditorPaste.Command = m_objPasteCommand
        biSystemEditorClauseKeywords.Command = m_objClauseKeywordsCommand
        biSystemEditorClauseGuidance.Command = m_objClauseGuidanceCommand
        biSystemEditorClauseGuidanceAddUserNote.Command = m_objClauseGuidanceAddUserNoteCommand
        biSystemEditorClauseGuidanceEditUserNote.Command = m_objClauseGuidanceEditUserNoteCommand
        biSystemEditorClauseGuidanceDeleteUserNote.Command = m_objClauseGuidanceDeleteUserNoteCommand
        biSystemEditorParkClause.Command = m_objParkClauseCommand
        biSystemEditorDeleteClause.Command = m_objDeleteClauseCommand
        biSystemEditorNewKeyword.Command = m_objNewKeywordCommand
        biSystemEditorParkKeyword.Command = m_objParkKeywordCommand
        biSystemEditorUnParkKeyword.Command = m_objUnParkKeywordCommand
        biSystemEditorDeleteKeyword.Command = m_objDeleteKeywordCommand
        biSystemEditorKeywordSetIdentifier.Command = m_objKeywordSetAsIdentifierCommand
        biSystemEditorKeywordMoveUp.Command = m_objMoveKeywordUpCommand
        biSystemEditorKeywordMoveDown.Command = m_objMoveKeywordDownCommand
        biSystemEditorKeywordDecreaseListLevel.Command = m_objOutdentKeywordCommand
        biSystemEditorKeywordIncreaseListLevel.Command = m_objIndentKeywordCommand
        biSystemEditorKeywordGuidance.Command = m_objKeywordGuidanceCommand
        biSystemEditorKeywordGuidanceAddUserNote.Command = m_objKeywordGuidanceAddUserNoteCommand
        biSystemEditorKeywordGuidanceEditUserNote.Command = m_objKeywordGuidanceEditUserNoteCommand
        biSystemEditorKeywordGuidanceDeleteUserNote.Command = m_objKeywordGuidanceDeleteUserNoteCommand
    End Sub

    ''' <summary>Unbinds the system editor's menu items, then releases its commands.</summary>
    Private Sub CleanUpSystemEditorContextMenuCommands()
        ' The items are unbound before their commands are disposed, so no item is left pointing at
        ' a disposed command. The cut, copy and paste items are unbound here too, but this method
        ' does not dispose their commands.
        biSystemEditorUnParkClause.Command = Nothing
        biSystemEditorCut.Command = Nothing
        biSystemEditorCopy.Command = Nothing
        biSystemEditorPaste.Command = Nothing
        biSystemEditorClauseKeywords.Command = Nothing
        biSystemEditorClauseGuidance.Command = Nothing
        biSystemEditorClauseGuidanceAddUserNote.Command = Nothing
        biSystemEditorClauseGuidanceEditUserNote.Command = Nothing
        biSystemEditorClauseGuidanceDeleteUserNote.Command = Nothing
        biSystemEditorParkClause.Command = Nothing
        biSystemEditorDeleteClause.Command = Nothing
        biSystemEditorNewKeyword.Command = Nothing
        biSystemEditorParkKeyword.Command = Nothing
        biSystemEditorUnParkKeyword.Command = Nothing
        biSystemEditorDeleteKeyword.Command = Nothing
        biSystemEditorKeywordSetIdentifier.Command = Nothing
        biSystemEditorKeywordMoveUp.Command = Nothing
        biSystemEditorKeywordMoveDown.Command = Nothing
        biSystemEditorKeywordDecreaseListLevel.Command = Nothing
        biSystemEditorKeywordIncreaseListLevel.Command = Nothing
        biSystemEditorKeywordGuidance.Command = Nothing
        biSystemEditorKeywordGuidanceAddUserNote.Command = Nothing
        biSystemEditorKeywordGuidanceEditUserNote.Command = Nothing
        biSystemEditorKeywordGuidanceDeleteUserNote.Command = Nothing

        ' Dispose is called on every field with no check for Nothing. Each field must therefore
        ' still hold the command that InitialiseSystemEditorContextMenuCommands made. Setting a
        ' field to Nothing afterwards drops this class's reference to the disposed command.
        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing
        ' For each command the handler is removed before Dispose. RemoveHandler has to name the
        ' same method that AddHandler named, or the delegate stays attached without any error.
        RemoveHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Dispose()
        m_objClauseKeywordsAddSpecialKeywordCommand = Nothing
        m_objClauseGuidanceCommand.Dispose()
        m_objClauseGuidanceCommand = Nothing
        RemoveHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Dispose()
        m_objClauseGuidanceAddUserNoteCommand = Nothing
        RemoveHandler m_objClauseGuidanceEditUserNoteCommand.Executed, AddressOf ClauseGuidanceEditUserNote
        m_objClauseGuidanceEditUserNoteCommand.Dispose()
        m_objClauseGuidanceEditUserNoteCommand = Nothing
        RemoveHandler m_objClauseGuidanceDeleteUserNoteCommand.Executed, AddressOf ClauseGuidanceDeleteUserNote
        m_objClauseGuidanceDeleteUserNoteCommand.Dispose()
        m_objClauseGuidanceDeleteUserNoteCommand = Nothing
        RemoveHandler m_objNewClauseCommand.Executed, AddressOf NewClause
        m_objNewClauseCommand.Dispose()
        m_objNewClauseCommand = Nothing
        RemoveHandler m_objParkClauseCommand.Executed, AddressOf ParkClause
        m_objParkClauseCommand.Dispose()
        m_objParkClauseCommand = Nothing
        RemoveHandler m_objUnParkClauseCommand.Executed, AddressOf UnParkClause
        m_objUnParkClauseCommand.Dispose()
        m_objUnParkClauseCommand = Nothing
        RemoveHandler m_objDeleteClauseCommand.Executed, AddressOf DeleteClause
        m_objDeleteClauseCommand.Dispose()
        m_objDeleteClauseCommand = Nothing
        RemoveHandler m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordCommand.Dispose()
        m_objNewKeywordCommand = Nothing
        RemoveHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Dispose()
        m_objParkKeywordCommand = Nothing
        ' MakeKeywordVisible is removed here because it is the method the unpark command was wired
        ' to, even though the command's name says unpark.
        RemoveHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Dispose()
        m_objUnParkKeywordCommand = Nothing
        RemoveHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Dispose()
        m_objDeleteKeywordCommand = Nothing
        RemoveHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Dispose()
        m_objKeywordSetAsIdentifierCommand = Nothing
        RemoveHandler m_objMoveKeywordUpCommand.Executed, AddressOf MoveKeywordUp
        m_objMoveKeywordUpCommand.Dispose()
        m_objMoveKeywordUpCommand = Nothing
        RemoveHandler m_objMoveKeywordDownCommand.Executed, AddressOf MoveKeywordDown
        m_objMoveKeywordDownCommand.Dispose()
        m_objMoveKeywordDownCommand = Nothing
        RemoveHandler m_objOutdentKeywordCommand.Executed, AddressOf OutdentKeyword
        m_objOutdentKeywordCommand.Dispose()
        m_objOutdentKeywordCommand = Nothing
        RemoveHandler m_objIndentKeywordCommand.Executed, AddressOf IndentKeyword
        m_objIndentKeywordCommand.Dispose()
        m_objIndentKeywordCommand = Nothing
        m_objKeywordGuidanceCommand.Dispose()
        m_objKeywordGuidanceCommand = Nothing
        RemoveHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Dispose()
        m_objKeywordGuidanceAddUserNoteCommand = Nothing
        RemoveHandler m_objKeywordGuidanceEditUserNoteCommand.Executed, AddressOf KeywordGuidanceEditUserNote
        m_objKeywordGuidanceEditUserNoteCommand.Dispose()
        m_objKeywordGuidanceEditUserNoteCommand = Nothing
        RemoveHandler m_objKeywordGuidanceDeleteUserNoteCommand.Executed, AddressOf KeywordGuidanceDeleteUserNote
        m_objKeywordGuidanceDeleteUserNoteCommand.Dispose()
        m_objKeywordGuidanceDeleteUserNoteCommand = Nothing
        ' The ribbon commands are released in the same way. Both delete ribbon commands lose
        ' DeleteSelectedItem separately because each holds its own delegate.
        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing
        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing
        RemoveHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Dispose()
        m_objDeleteSystemRibbonCommand = Nothing
        RemoveHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Dispose()
        m_objDeleteClauseRibbonCommand = Nothing
        RemoveHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Dispose()
        m_objDeleteKeywordRibbonCommand = Nothing
        RemoveHandler m_objNewKeywordRibbonCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordRibbonCommand.Dispose()
        m_objNewKeywordRibbonCommand = Nothing
        RemoveHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Dispose()
        m_objSetClauseSuffixRibbonCommand = Nothing
    End Sub

    ''' <summary>Unbinds the scope editor's menu items, then releases the commands InitialiseScopeEditorContextMenuCommands made.</summary>
    Private Sub CleanUpScopeEditorContextMenuCommands()
        ' Thirteen scope editor items are unbound before their commands are released. The cut,
        ' copy and paste items lose their binding here, but their commands are not disposed by
        ' this method.
        biScopeEditorCut.Command = Nothing
        biScopeEditorCopy.Command = Nothing
        biScopeEditorPaste.Command = Nothing
        biScopeEditorClauseKeywords.Command = Nothing
        biScopeEditorClauseGuidance.Command = Nothing
        biScopeEditorClauseGuidanceAddUserNote.Command = Nothing
        biScopeEditorKeywordParkKeyword.Command = Nothing
        biScopeEditorKeywordUnParkKeyword.Command = Nothing
        biScopeEditorKeywordDeleteKeyword.Command = Nothing
        biScopeEditorKeywordGuidance.Command = Nothing
        biScopeEditorKeywordGuidanceAddUserNote.Command = Nothing
        biScopeEditorKeywordSetIdentifier.Command = Nothing
        biScopeEditorClassificationItemKeywords.Command = Nothing

        ' This method disposes several of the same fields as
        ' CleanUpSystemEditorContextMenuCommands, also with no Nothing check. Each field must
        ' still hold a live command when it runs.
        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing
        m_objClauseGuidanceCommand.Dispose()
        m_objClauseGuidanceCommand = Nothing
        RemoveHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Dispose()
        m_objClauseGuidanceAddUserNoteCommand = Nothing
        RemoveHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Dispose()
        m_objClauseKeywordsAddSpecialKeywordCommand = Nothing
        RemoveHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Dispose()
        m_objParkKeywordCommand = Nothing
        RemoveHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Dispose()
        m_objUnParkKeywordCommand = Nothing
        RemoveHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Dispose()
        m_objDeleteKeywordCommand = Nothing
        m_objKeywordGuidanceCommand.Dispose()
        m_objKeywordGuidanceCommand = Nothing
        RemoveHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Dispose()
        m_objKeywordGuidanceAddUserNoteCommand = Nothing
        RemoveHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Dispose()
        m_objKeywordSetAsIdentifierCommand = Nothing
        ' The classification item keywords command has no handler to remove, so it is only
        ' disposed. Its add-identifier command does have a handler,
        ' ClassificationItemAddIdentifier, which is removed before Dispose.
        m_objClassificationItemKeywordsCommand.Dispose()
        m_objClassificationItemKeywordsCommand = Nothing
        RemoveHandler m_objClassificationItemKeywordsAddIdentifierCommand.Executed, AddressOf ClassificationItemAddIdentifier
        m_objClassificationItemKeywordsAddIdentifierCommand.Dispose()
        m_objClassificationItemKeywordsAddIdentifierCommand = Nothing
        ' The six ribbon commands are released exactly as in the system editor's clean-up, handler
        ' first and then Dispose.
        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing
        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing
        RemoveHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Dispose()
        m_objDeleteSystemRibbonCommand = Nothing
        RemoveHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Dispose()
        m_objDeleteClauseRibbonCommand = Nothing
        RemoveHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Dispose()
        m_objDeleteKeywordRibbonCommand = Nothing
        RemoveHandler m_objNewKeywordRibbonCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordRibbonCommand.Dispose()
        m_objNewKeywordRibbonCommand = Nothing
        RemoveHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Dispose()
        m_objSetClauseSuffixRibbonCommand = Nothing
    End Sub

    ''' <summary>
    ''' Sets the scope editor's commands from the selection: a keyword can be parked, unparked or
    ''' deleted by its status (an identifier or type keyword is neither parked nor deleted); clause
    ''' guidance notes need a selected clause.
    ''' </summary>
    Private Sub UpdateScopeEditorContextMenu()
        ' In the scope editor these four ribbon commands are always switched off, whatever is
        ' selected. The later lines never turn them back on.
        m_objDeleteSystemRibbonCommand.Enabled = False
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        ' bKeyword is False when the selection type is Keyword but no keyword object is held.
        ' Every later read of m_objSelectedKeyword sits behind AndAlso, which short-circuits, so a
        ' missing keyword is never touched.
        Dim bKeyword As Boolean = CurrentlySelectedType = enSelectionTypes.Keyword AndAlso m_objSelectedKeyword IsNot Nothing
        Dim bParked As Boolean = bKeyword AndAlso m_objSelectedKeyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Parked
        ' IsIdentifier is a nullable Boolean, and GetValueOrDefault counts a missing value as
        ' False. A keyword whose identifier status is unknown is therefore fixed only if it is a
        ' type keyword.
        Dim bFixed As Boolean = bKeyword AndAlso (m_objSelectedKeyword.IsTypeKeyword OrElse m_objSelectedKeyword.IsIdentifier.GetValueOrDefault())

        ' Visible and Enabled are set apart, so a fixed keyword still shows Park and Delete,
        ' greyed out. For example, an unparked identifier keyword gives bKeyword True, bParked
        ' False and bFixed True. Park and Delete are then shown but disabled, and Unpark is
        ' hidden.
        m_objParkKeywordCommand.Visible = bKeyword AndAlso Not bParked
        m_objParkKeywordCommand.Enabled = bKeyword AndAlso Not bParked AndAlso Not bFixed
        ' Unpark depends on the parked status alone. A parked identifier or type keyword can still
        ' be unparked, even though it could not be parked or deleted.
        m_objUnParkKeywordCommand.Visible = bParked
        m_objUnParkKeywordCommand.Enabled = bParked
        m_objDeleteKeywordCommand.Visible = bKeyword
        m_objDeleteKeywordCommand.Enabled = bKeyword AndAlso Not bFixed
        ' This must come after the menu delete command's Enabled is set, because it copies that
        ' value rather than working it out again.
        m_objDeleteKeywordRibbonCommand.Enabled = m_objDeleteKeywordCommand.Enabled
        ' This check ignores IsTypeKeyword. A type keyword that is not parked and is not yet an
        ' identifier can be set as one. For example, a type keyword with IsIdentifier Nothing
        ' gives True here.
        m_objKeywordSetAsIdentifierCommand.Enabled = bKeyword AndAlso Not bParked AndAlso Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault()
        m_objKeywordGuidanceCommand.Visible = bKeyword
        m_objKeywordGuidanceCommand.Enabled = bKeyword
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = bKeyword

        ' A clause is the Entity selection type, and it also needs m_objSelectedEntity to be set.
        ' Edit and delete clause notes are not touched in this method.
        Dim bClause As Boolean = CurrentlySelectedType = enSelectionTypes.Entity AndAlso m_objSelectedEntity IsNot Nothing
        m_objClauseKeywordsCommand.Visible = bClause
        m_objClauseKeywordsCommand.Enabled = bClause
        m_objClauseGuidanceCommand.Visible = bClause
        m_objClauseGuidanceCommand.Enabled = bClause
        m_objClauseGuidanceAddUserNoteCommand.Enabled = bClause
        ' The ribbon's add-note command is on for either a clause or a keyword. It leaves the
        ' choice between the clause and the keyword to GuidanceAddUserNote.
        m_objAddGuidanceNoteRibbonCommand.Enabled = bClause OrElse bKeyword
        ' Ribbon park copies the keyword park command, so selecting a clause leaves it off. A
        ' parked or fixed keyword leaves it off as well.
        m_objParkRibbonCommand.Enabled = m_objParkKeywordCommand.Enabled

        ' Unlike the keyword and clause checks, this looks at the selection type alone and not at
        ' m_objSelectedClassificationItem.
        Dim bClassificationItem As Boolean = CurrentlySelectedType = enSelectionTypes.ClassificationItem
        m_objClassificationItemKeywordsCommand.Visible = bClassificationItem
        m_objClassificationItemKeywordsCommand.Enabled = bClassificationItem
        m_objClassificationItemKeywordsAddIdentifierCommand.Enabled = bClassificationItem
    End Sub

    ''' <summary>
    ''' The move submenu follows the keyword selected when it opens: each move the keyword allows is
    ''' enabled, unless the licence is read-only.
    ''' </summary>
    Private Sub biEditorKeywordMove_PopupOpen(sender As Object, e As DevComponents.DotNetBar.PopupOpenEventArgs) Handles biSystemEditorKeywordMove.PopupOpen, biWorkSectionEditorKeywordMove.PopupOpen
        ' The same handler serves the system editor's and the work-section editor's move submenus,
        ' which share the four move commands. When it returns early, the commands keep whatever
        ' Enabled state they already had, which is False if nothing has set them since
        ' initialisation.
        If m_objSelectedKeyword Is Nothing OrElse m_objLicenceInfo.ReadOnlyMode Then Return
        ' The four locals start False and are passed to CanMoveKeyword to be set. The enabled
        ' state of each move comes only from what the keyword reports.
        Dim bCanMoveUp, bCanMoveDown, bCanMoveOut, bCanMoveIn As Boolean
        m_objSelectedKeyword.CanMoveKeyword(bCanMoveUp, bCanMoveDown, bCanMoveOut, bCanMoveIn)
        ' Each command takes one flag. For example, the first keyword in a list would report no
        ' upward move, and only Move Up would then stay greyed out.
        m_objMoveKeywordUpCommand.Enabled = bCanMoveUp
        m_objMoveKeywordDownCommand.Enabled = bCanMoveDown
        m_objOutdentKeywordCommand.Enabled = bCanMoveOut
        m_objIndentKeywordCommand.Enabled = bCanMoveIn
    End Sub

End Class
