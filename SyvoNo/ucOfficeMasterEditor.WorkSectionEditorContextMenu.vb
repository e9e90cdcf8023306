' Creates, wires and tears down the DotNetBar commands behind the work section editor's context
' menu, its ribbon buttons and the park button's popup, and decides which of them are shown and
' enabled for the current selection. The initialise methods create each Command, attach its
' Executed handler and bind menu items to it, and the clean-up methods unbind items, detach
' handlers and dispose, so a clean-up needs its matching initialise call to have run first.
' UpdateWorkSectionEditorContextMenu reads CurrentlySelectedType, the selected entity or keyword
' and m_enmValidateActionType. It first switches its commands off, then turns back on what fits
' the selection, and mostly toggles commands rather than items. The clause and keyword handlers
' raise events carrying the selected entity, keyword or classification item instead of editing
' data here, while GetListOfReleventUniversalKw and IsUniversalKeywordSelected are lookups over
' the selection and the entities' keyword lists.
Partial Public Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region "Command Button Events - WorkSection Editor"

    ''' <summary>
    ''' Creates the editor and ribbon commands, each disabled except New Clause, and hooks each
    ''' Executed event to its handler. It must run before UpdateWorkSectionEditorContextMenu or
    ''' CleanUpWorkSectionEditorContextMenuCommands, because both dereference these fields without a
    ''' null check.
    ''' </summary>
    Private Sub InitialiseWorkSectionEditorContextMenuCommands()

        ' Has no Executed handler. UpdateWorkSectionEditorContextMenu only switches it on and off,
        ' showing it for every clause selection.
        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False

        ' Has no Executed handler and is bound to the clause guidance item. Its state is set by
        ' the entity branch of UpdateWorkSectionEditorContextMenu.
        m_objClauseGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objClauseGuidanceCommand.Enabled = False

        ' Adding a user note has its own command, separate from the guidance command, so the note
        ' option can be shown or hidden on its own.
        m_objClauseGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        ' New Clause is created enabled, so it can be used before any selection has been
        ' processed. Its handler is NewPrelimClause, not NewClause.
        m_objNewClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewClauseCommand.Executed, AddressOf NewPrelimClause
        m_objNewClauseCommand.Enabled = True

        m_objDuplicateClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDuplicateClauseCommand.Executed, AddressOf DuplicatePrelimClause
        m_objDuplicateClauseCommand.Enabled = False

        ' NewKeyword also handles the ribbon New Keyword command created further down. The two
        ' commands are enabled side by side by the nesting-depth check in
        ' UpdateWorkSectionEditorContextMenu.
        m_objNewKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordCommand.Enabled = False

        ' InitialisePopupButtonContextMenuCommands binds the park popup's keyword item to this
        ' same command object, so both menus hold one command.
        m_objParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Enabled = False

        ' Unparking runs MakeKeywordVisible. Like park and delete, this command is shared with the
        ' park popup.
        m_objUnParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Enabled = False

        ' Delete Keyword is shared with the park popup. The ribbon's delete keyword command below
        ' runs the same DeleteKeyword handler.
        m_objDeleteKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Enabled = False

        ' Has no Executed handler. It acts as the show/enable switch for the keyword guidance
        ' item.
        m_objKeywordGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objKeywordGuidanceCommand.Enabled = False

        m_objKeywordGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

        m_objMoveKeywordDownCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objMoveKeywordDownCommand.Executed, AddressOf MoveKeywordDown
        m_objMoveKeywordDownCommand.Enabled = False

        m_objMoveKeywordUpCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objMoveKeywordUpCommand.Executed, AddressOf MoveKeywordUp
        m_objMoveKeywordUpCommand.Enabled = False

        m_objIndentKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objIndentKeywordCommand.Executed, AddressOf IndentKeyword
        m_objIndentKeywordCommand.Enabled = False

        m_objOutdentKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objOutdentKeywordCommand.Executed, AddressOf OutdentKeyword
        m_objOutdentKeywordCommand.Enabled = False

#Region "Reference Toolbar Commands"

        ' The guidance note ribbon command serves both clause and keyword selections.
        ' UpdateWorkSectionEditorContextMenu enables it exactly when the matching clause or
        ' keyword add-note command is enabled.
        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Enabled = False

#End Region

#Region "Park Toolbar Commands"

        m_objParkRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Enabled = False

#End Region

#Region "Edit Toolbar Commands"

        ' The system and clause delete ribbon commands share DeleteSelectedItem. Keeping them as
        ' separate commands lets each be enabled on its own.
        m_objDeleteSystemRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Enabled = False

        m_objDeleteClauseRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Enabled = False

        m_objDeleteKeywordRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Enabled = False

        m_objNewKeywordRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewKeywordRibbonCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordRibbonCommand.Enabled = False

        ' The clause suffix ribbon command runs KeywordSetAsIdentifier. The keyword branch of
        ' UpdateWorkSectionEditorContextMenu treats an identifier keyword as the clause suffix.
        m_objSetClauseSuffixRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False

#End Region

        'Link created menu bar controls to corrosponding commands      
        biWorkSectionEditorCut.Command = m_objCutCommand
        ' Cut, copy and paste reuse command fields that this method does not create.
        ' UpdateWorkSectionEditorContextMenu never changes their state.
        biWorkSectionEditorCopy.Command = m_objCopyCommand
        biWorkSectionEditorPaste.Command = m_objPasteCommand

        biWorkSectionEditorClauseGuidance.Command = m_objClauseGuidanceCommand
        biWorkSectionEditorClauseGuidanceAddUserNote.Command = m_objClauseGuidanceAddUserNoteCommand

        biWorkSectionEditorNewClause.Command = m_objNewClauseCommand
        biWorkSectionEditorDuplicateClause.Command = m_objDuplicateClauseCommand
        biWorkSectionEditorNewKeyword.Command = m_objNewKeywordCommand

        biWorkSectionEditorParkKeyword.Command = m_objParkKeywordCommand
        biWorkSectionEditorUnParkKeyword.Command = m_objUnParkKeywordCommand
        biWorkSectionEditorDeleteKeyword.Command = m_objDeleteKeywordCommand

        biWorkSectionEditorParkKeyword.Command = m_objParkKeywordCommand
        biWorkSectionEditorUnParkKeyword.Command = m_objUnParkKeywordCommand
        biWorkSectionEditorDeleteKeyword.Command = m_objDeleteKeywordCommand

        ' Move, indent and outdent items are bound here, but for every selection
        ' UpdateWorkSectionEditorContextMenu leaves their commands hidden and disabled.
        biWorksectionEditorKeywordMoveUp.Command = m_objMoveKeywordUpCommand
        biWorkSectionEditorKeywordMoveDown.Command = m_objMoveKeywordDownCommand
        biWorkSectionEditorKeywordDecreaseListLevel.Command = m_objOutdentKeywordCommand
        biWorksectionEditorKeywordIncreaseListLevel.Command = m_objIndentKeywordCommand

        biWorkSectionEditorKeywordGuidance.Command = m_objKeywordGuidanceCommand

        biWorkSectionEditorKeywordGuidanceAddUserNote.Command = m_objKeywordGuidanceAddUserNoteCommand

    End Sub

    ''' <summary>
    ''' Reverses InitialiseWorkSectionEditorContextMenuCommands. Items are unbound first, then each
    ''' handler is removed with the same AddressOf target it was added with, and each command is
    ''' disposed and set to Nothing. Calling this twice, or before initialising, throws at the first
    ''' Dispose because the field is already Nothing.
    ''' </summary>
    Private Sub CleanUpWorkSectionEditorContextMenuCommands()

        biWorkSectionEditorCut.Command = Nothing
        biWorkSectionEditorCopy.Command = Nothing
        biWorkSectionEditorPaste.Command = Nothing
        biWorkSectionEditorClauseGuidance.Command = Nothing
        biWorkSectionEditorClauseGuidanceAddUserNote.Command = Nothing
        ' The edit and delete user note items are unbound here too, even though the initialiser
        ' binds neither of them.
        biWorkSectionEditorClauseGuidanceEditUserNote.Command = Nothing
        biWorkSectionEditorClauseGuidanceDeleteUserNote.Command = Nothing
        biWorkSectionEditorNewClause.Command = Nothing
        biWorkSectionEditorDuplicateClause.Command = Nothing
        biWorkSectionEditorNewKeyword.Command = Nothing
        biWorksectionEditorKeywordMoveUp.Command = Nothing
        biWorkSectionEditorKeywordMoveDown.Command = Nothing
        biWorkSectionEditorKeywordDecreaseListLevel.Command = Nothing
        biWorksectionEditorKeywordIncreaseListLevel.Command = Nothing

        biWorkSectionEditorDeleteKeyword.Command = Nothing
        biWorkSectionEditorParkKeyword.Command = Nothing
        biWorkSectionEditorUnParkKeyword.Command = Nothing
        biWorkSectionEditorDeleteKeyword.Command = Nothing
        biWorkSectionEditorKeywordGuidance.Command = Nothing
        biWorkSectionEditorKeywordGuidanceAddUserNote.Command = Nothing
        biWorkSectionEditorKeywordGuidanceEditUserNote.Command = Nothing
        biWorkSectionEditorKeywordGuidanceDeleteUserNote.Command = Nothing

        ' The clause keywords command and the two guidance commands were created without handlers,
        ' so they only need disposing.
        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing

        m_objClauseGuidanceCommand.Dispose()
        m_objClauseGuidanceCommand = Nothing

        ' RemoveHandler must name the same method that AddHandler used. A delegate naming a
        ' different method matches nothing and raises no error, which would leave the handler
        ' attached.
        RemoveHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Dispose()
        m_objClauseGuidanceAddUserNoteCommand = Nothing

        RemoveHandler m_objNewClauseCommand.Executed, AddressOf NewPrelimClause
        m_objNewClauseCommand.Dispose()
        m_objNewClauseCommand = Nothing

        RemoveHandler m_objDuplicateClauseCommand.Executed, AddressOf DuplicatePrelimClause
        m_objDuplicateClauseCommand.Dispose()
        m_objDuplicateClauseCommand = Nothing

        RemoveHandler m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordCommand.Dispose()
        m_objNewKeywordCommand = Nothing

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

        RemoveHandler m_objMoveKeywordDownCommand.Executed, AddressOf MoveKeywordDown
        m_objMoveKeywordDownCommand.Dispose()
        m_objMoveKeywordDownCommand = Nothing

        RemoveHandler m_objMoveKeywordUpCommand.Executed, AddressOf MoveKeywordUp
        m_objMoveKeywordUpCommand.Dispose()
        m_objMoveKeywordUpCommand = Nothing

        RemoveHandler m_objIndentKeywordCommand.Executed, AddressOf IndentKeyword
        m_objIndentKeywordCommand.Dispose()
        m_objIndentKeywordCommand = Nothing

        RemoveHandler m_objOutdentKeywordCommand.Executed, AddressOf OutdentKeyword
        m_objOutdentKeywordCommand.Dispose()
        m_objOutdentKeywordCommand = Nothing

        ' The ribbon commands are torn down last. No ribbon items are unbound because the
        ' initialiser binds none.
        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing

        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing

        ' The system and clause delete commands each registered DeleteSelectedItem separately, so
        ' each needs its own RemoveHandler.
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
    ''' Hides The Options That are Not Relevent to the type of item selected (Clause/Keyword/System)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateWorkSectionEditorContextMenu()

        'First Hide all Items On the Worksection Editor Popup
        m_objDeleteSystemRibbonCommand.Enabled = False
        ' Resetting first means each Case below only switches on what applies. For a selection
        ' type other than Entity or Keyword, everything reset here stays off.
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        ' The move item is switched directly rather than through a command.
        biWorkSectionEditorKeywordMove.Enabled = False
        biWorkSectionEditorKeywordMove.Visible = False

        ' Visible and Enabled are set separately because a command can be shown yet disabled, as
        ' Delete Keyword is for Added keywords.
        m_objNewClauseCommand.Visible = False
        m_objNewClauseCommand.Enabled = False

        m_objDuplicateClauseCommand.Visible = False
        m_objDuplicateClauseCommand.Enabled = False

        m_objClauseKeywordsCommand.Enabled = False
        m_objClauseKeywordsCommand.Visible = False

        m_objClauseGuidanceCommand.Enabled = False
        m_objClauseGuidanceCommand.Visible = False


        m_objNewKeywordCommand.Visible = False
        m_objNewKeywordCommand.Enabled = False

        m_objParkKeywordCommand.Visible = False
        m_objParkKeywordCommand.Enabled = False

        m_objUnParkKeywordCommand.Visible = False
        m_objUnParkKeywordCommand.Enabled = False

        m_objDeleteKeywordCommand.Enabled = False
        m_objDeleteKeywordCommand.Visible = False

        m_objMoveKeywordUpCommand.Visible = False
        m_objMoveKeywordUpCommand.Enabled = False

        m_objMoveKeywordDownCommand.Visible = False
        m_objMoveKeywordDownCommand.Enabled = False

        m_objOutdentKeywordCommand.Visible = False
        m_objOutdentKeywordCommand.Enabled = False

        m_objIndentKeywordCommand.Visible = False
        m_objIndentKeywordCommand.Enabled = False

        m_objKeywordGuidanceCommand.Enabled = False
        m_objKeywordGuidanceCommand.Visible = False

        m_objKeywordGuidanceAddUserNoteCommand.Visible = False
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

        Select Case CurrentlySelectedType
            Case enSelectionTypes.Entity
                'If Entity Selected Show Clause Options
                m_objNewClauseCommand.Visible = False
                m_objNewClauseCommand.Enabled = False
                m_objDuplicateClauseCommand.Visible = False
                m_objDuplicateClauseCommand.Enabled = False

                ' Keyword listing is the one clause option offered unconditionally when a clause
                ' is selected.
                m_objClauseKeywordsCommand.Enabled = True
                m_objClauseKeywordsCommand.Visible = True

                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False

                ' Add-note and the ribbon note button are cleared here because the reset above
                ' does not touch them.
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False

                m_objAddGuidanceNoteRibbonCommand.Enabled = False

                ' AndAlso tests the pending-add state first, so m_objSelectedEntity is read only
                ' when no clause add is pending, and it must then be non-null. For example, a
                ' clause with IsUserClause False and no pending add gets guidance, add-note and
                ' the ribbon note button. A user clause, or any clause while PendingAddedClause is
                ' set, gets none of them.
                If m_enmValidateActionType <> ValidateActionAcceptType.PendingAddedClause AndAlso _
                  m_objSelectedEntity.IsUserClause = False Then

                    m_objClauseGuidanceCommand.Enabled = True
                    m_objClauseGuidanceCommand.Visible = True

                    m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                    m_objClauseGuidanceAddUserNoteCommand.Visible = True

                    m_objAddGuidanceNoteRibbonCommand.Enabled = True

                End If

            Case enSelectionTypes.Keyword
                'If keyword Selected Show Keyword Options
                Dim bolParentEntityIsUserClause As New Nullable(Of Boolean)
                ' While a clause add is pending, the Else branch turns every keyword action off.
                ' Otherwise New Keyword is shown, and the other options depend on nesting depth,
                ' status, keyword type and the parent clause.
                If m_enmValidateActionType <> ValidateActionAcceptType.PendingAddedClause Then
                    m_objNewKeywordCommand.Visible = True


                    ' New Keyword is allowed only at the first two levels. A top-level keyword (no
                    ' parent) or its child (whose parent has no parent) enables it in both the
                    ' menu and the ribbon, while a grandchild disables both.
                    If Not m_objSelectedKeyword.ParentKeyword Is Nothing AndAlso Not m_objSelectedKeyword.ParentKeyword.ParentKeyword Is Nothing Then
                        'Do not let them add a new item if the selected keyword has a parent that has an parent
                        m_objNewKeywordCommand.Enabled = False
                        m_objNewKeywordRibbonCommand.Enabled = False
                    Else
                        m_objNewKeywordCommand.Enabled = True
                        m_objNewKeywordRibbonCommand.Enabled = True
                    End If

                    ' Park and unpark stay off for every status handled here. Added shows the menu
                    ' delete disabled but enables the ribbon delete, Deleted shows delete with
                    ' both disabled, and Normal depends on the keyword's kind. Any other status
                    ' keeps the reset state.
                    Select Case m_objSelectedKeyword.KeywordStatus
                        Case DorvaBex.Keyword.KeywordStatuses.Added
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = True

                        Case DorvaBex.Keyword.KeywordStatuses.Deleted
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = False

                        Case DorvaBex.Keyword.KeywordStatuses.Normal
                            ' IsIdentifier is Nullable, and GetValueOrDefault treats an unset
                            ' value as False. So a Normal keyword that is not a type keyword and
                            ' has IsIdentifier unset can be deleted from both menu and ribbon.
                            If m_objSelectedKeyword.IsTypeKeyword = False AndAlso m_objSelectedKeyword.IsIdentifier.GetValueOrDefault = False Then
                                m_objParkKeywordCommand.Enabled = False
                                m_objParkKeywordCommand.Visible = False
                                m_objUnParkKeywordCommand.Enabled = False
                                m_objUnParkKeywordCommand.Visible = False
                                m_objDeleteKeywordCommand.Enabled = True
                                m_objDeleteKeywordCommand.Visible = True
                                m_objDeleteKeywordRibbonCommand.Enabled = True
                            Else

                                ' Comparing a Nullable Boolean with = True gives Nothing when it
                                ' has no value, and If treats that as False. So a type keyword
                                ' with IsIdentifier unset falls to the Else branch.
                                If m_objSelectedKeyword.IsIdentifier = True Then
                                    'If the Selected item is the clause Suffix then disable all options

                                    m_objParkKeywordCommand.Enabled = False
                                    m_objParkKeywordCommand.Visible = False
                                    m_objUnParkKeywordCommand.Enabled = False
                                    m_objUnParkKeywordCommand.Visible = False
                                    m_objDeleteKeywordCommand.Enabled = False
                                    m_objDeleteKeywordCommand.Visible = True
                                    m_objDeleteKeywordRibbonCommand.Enabled = False
                                Else
                                    ' A type keyword that is not the suffix loses delete entirely:
                                    ' hidden in the menu and disabled on the ribbon.
                                    m_objParkKeywordCommand.Enabled = False
                                    m_objParkKeywordCommand.Visible = False
                                    m_objUnParkKeywordCommand.Enabled = False
                                    m_objUnParkKeywordCommand.Visible = False
                                    m_objDeleteKeywordCommand.Enabled = False
                                    m_objDeleteKeywordCommand.Visible = False
                                    m_objDeleteKeywordRibbonCommand.Enabled = False
                                End If
                            End If

                    End Select


                    ' A keyword without a ParentEntity is treated as belonging to a non-user
                    ' clause, so it can still get guidance options.
                    bolParentEntityIsUserClause = If(m_objSelectedKeyword.ParentEntity IsNot Nothing, m_objSelectedKeyword.ParentEntity.IsUserClause, False)

                    ' Guidance is withheld for universal keywords and for keywords in user
                    ' clauses. A keyword of any other type in a non-user clause shows keyword
                    ' guidance and its add-note command, and enables the ribbon note button.
                    If m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.UniversalKeyword OrElse _
                       bolParentEntityIsUserClause.GetValueOrDefault = True Then

                        m_objKeywordGuidanceCommand.Visible = False
                        m_objKeywordGuidanceCommand.Enabled = False

                        m_objKeywordGuidanceAddUserNoteCommand.Visible = False
                        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

                        m_objAddGuidanceNoteRibbonCommand.Enabled = False
                    Else
                        m_objKeywordGuidanceCommand.Visible = True
                        m_objKeywordGuidanceCommand.Enabled = True

                        m_objKeywordGuidanceAddUserNoteCommand.Visible = True
                        m_objKeywordGuidanceAddUserNoteCommand.Enabled = True

                        m_objAddGuidanceNoteRibbonCommand.Enabled = True

                    End If

                    ' Keyword move stays hidden even when the keyword is otherwise editable.
                    biWorkSectionEditorKeywordMove.Enabled = False
                    biWorkSectionEditorKeywordMove.Visible = False

                Else
                    ' With a clause add pending, every keyword command is hidden and disabled,
                    ' including the ribbon ones, and the move and indent commands are reset a
                    ' second time.
                    m_objNewKeywordCommand.Visible = False
                    m_objNewKeywordRibbonCommand.Enabled = False
                    m_objParkKeywordCommand.Enabled = False
                    m_objParkKeywordCommand.Visible = False
                    m_objUnParkKeywordCommand.Enabled = False
                    m_objUnParkKeywordCommand.Visible = False
                    m_objDeleteKeywordCommand.Enabled = False
                    m_objDeleteKeywordCommand.Visible = False
                    m_objDeleteKeywordRibbonCommand.Enabled = False

                    m_objKeywordGuidanceCommand.Visible = False
                    m_objKeywordGuidanceCommand.Enabled = False

                    m_objKeywordGuidanceAddUserNoteCommand.Visible = False
                    m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

                    m_objAddGuidanceNoteRibbonCommand.Enabled = False

                    m_objMoveKeywordUpCommand.Visible = False
                    m_objMoveKeywordUpCommand.Enabled = False

                    m_objMoveKeywordDownCommand.Visible = False
                    m_objMoveKeywordDownCommand.Enabled = False

                    m_objOutdentKeywordCommand.Visible = False
                    m_objOutdentKeywordCommand.Enabled = False

                    m_objIndentKeywordCommand.Visible = False
                    m_objIndentKeywordCommand.Enabled = False

                End If
        End Select

    End Sub


    ''' <summary>
    ''' Runs as the popup opens and forces the add-note command for the current selection type back
    ''' to shown and enabled. This overrides the pending-add, user-clause and universal-keyword
    ''' rules that UpdateWorkSectionEditorContextMenu applied to it. The guidance note ribbon
    ''' command is left as it was.
    ''' </summary>
    Private Sub biWorkSectionEditorContextMenu_PopupShowing(sender As Object, e As EventArgs) Handles biWorkSectionEditorContextMenu.PopupShowing

        Select Case CurrentlySelectedType
            Case enSelectionTypes.Entity

                m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                m_objClauseGuidanceAddUserNoteCommand.Visible = True

            Case enSelectionTypes.Keyword

                m_objKeywordGuidanceAddUserNoteCommand.Visible = True
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = True

        End Select
    End Sub

    ''' <summary>
    ''' Collects, for each entity in lstEnts, the first top-level keyword whose GuidanceID equals
    ''' strGuidID and which is not visible. Exit For leaves only the keyword loop, so the result
    ''' holds at most one keyword per entity. For example, three entities with a hidden match each
    ''' give three keywords, and an entity with no hidden match adds nothing. An empty lstEnts gives
    ''' an empty list, and a Nothing list throws at the For Each.
    ''' </summary>
    Private Function GetListOfReleventUniversalKw(ByVal strGuidID As String, lstEnts As List(Of DorvaBex.Entity)) As List(Of DorvaBex.Keyword)
        'Loop through each entity in list and get its keywords
        'If any of the keywords have the same guidance id then return this keyword that has been deleted
        Dim lstReturnList As New List(Of DorvaBex.Keyword)

        For Each objEnt As DorvaBex.Entity In lstEnts
            For Each objKw As DorvaBex.Keyword In objEnt.GetFirstLevelKeywords


                ' A visible keyword with the same GuidanceID is skipped, and the search continues
                ' through that entity's keywords.
                If objKw.GuidanceID = strGuidID AndAlso Not objKw.IsVisible Then
                    'Its the right guidance Id and it is not visible
                    lstReturnList.Add(objKw)
                    Exit For

                End If

            Next
        Next

        Return lstReturnList

    End Function

#End Region

#Region "Command Button Events - Park"

    ''' <summary>
    ''' Binds the park button's popup items to commands. The keyword items get the same command
    ''' objects as the work section editor menu, so this must run after
    ''' InitialiseWorkSectionEditorContextMenuCommands; otherwise those items are bound to Nothing.
    ''' </summary>
    Private Sub InitialisePopupButtonContextMenuCommands()

        ' The clause park, unpark and delete commands are not created by
        ' InitialiseWorkSectionEditorContextMenuCommands. They must already be set for these items
        ' to have a command.
        biParkButtonParkClause.Command = m_objParkClauseCommand
        biParkButtonUnParkClause.Command = m_objUnParkClauseCommand
        biParkButtonDeleteClause.Command = m_objDeleteClauseCommand

        biParkButtonParkKeyword.Command = m_objParkKeywordCommand
        biParkButtonUnParkKeyword.Command = m_objUnParkKeywordCommand
        biParkButtonDeleteKeyword.Command = m_objDeleteKeywordCommand
    End Sub

    ''' <summary>
    ''' Only unbinds items and disposes nothing. The shared keyword commands are disposed by
    ''' CleanUpWorkSectionEditorContextMenuCommands.
    ''' </summary>
    Private Sub CleanUpPopupButtonContextMenuCommands()

        biParkButtonParkClause.Command = Nothing
        biParkButtonUnParkClause.Command = Nothing
        biParkButtonDeleteClause.Command = Nothing

        biParkButtonParkKeyword.Command = Nothing
        biParkButtonUnParkKeyword.Command = Nothing
        biParkButtonDeleteKeyword.Command = Nothing

    End Sub


#End Region


    'Context Menu Don't seam to close when mouse leaves so we need to control parking window here
    Private Sub biParkButtonContextMenu_PopupClose(sender As Object, e As EventArgs) Handles biParkButtonContextMenu.PopupClose
        ' Forwarded to m_objUI each time the park popup closes, whatever closed it.
        m_objUI.UnParkMenuClosed()
    End Sub

#Region "WorksectionEditorContextMenu Commands"


    ''' <summary>
    ''' Returns False when no keyword is selected, because AndAlso stops before KeywordType is read,
    ''' so callers need no null check of m_objSelectedKeyword.
    ''' </summary>
    Private Function IsUniversalKeywordSelected() As Boolean

        If Not m_objSelectedKeyword Is Nothing AndAlso _
           m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.UniversalKeyword Then
            Return True
        Else
            Return False
        End If

    End Function


#End Region


#Region "Clause/Keyword Editing"


    ''' <summary>
    ''' Does nothing without a selected keyword. Otherwise it raises AddNewClause with the selected
    ''' entity and keyword, passing m_objEntity's EntityID, or Guid.Empty when m_objEntity is
    ''' Nothing, so listeners must accept an empty Guid.
    ''' </summary>
    Private Sub NewClause(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim objClauseGuid As Guid = Guid.Empty


        If Not m_objSelectedKeyword Is Nothing Then
            If Not m_objEntity Is Nothing Then
                objClauseGuid = m_objEntity.EntityID
            End If

            RaiseEvent AddNewClause(Me, m_objSelectedEntity, m_objSelectedKeyword, Nothing, objClauseGuid)
        End If

    End Sub

    ''' <summary>
    ''' Raises AddNewPrelimClause only when a classification item is loaded. m_objSelectedEntity is
    ''' passed without a check and may be Nothing.
    ''' </summary>
    Private Sub NewPrelimClause(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not m_objClassificationItem Is Nothing Then
            RaiseEvent AddNewPrelimClause(Me, m_objClassificationItem, m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' The guard checks the selected entity, not the classification item, so
    ''' DuplicateExistingPrelimClause listeners may receive a Nothing classification item.
    ''' </summary>
    Private Sub DuplicatePrelimClause(sender As Object, e As EventArgs)
        If Not m_objSelectedEntity Is Nothing Then
            RaiseEvent DuplicateExistingPrelimClause(Me, m_objClassificationItem, m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' Sets the status to Parked through m_objUI_SetEntityStatus. The guard tests
    ''' m_objSelectedEntity but the call identifies the clause by m_selectedEntityGUID, so the two
    ''' fields must describe the same clause.
    ''' </summary>
    Private Sub ParkClause(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bolSuccess As Boolean = False

        If Not m_objSelectedEntity Is Nothing Then
            m_objUI_SetEntityStatus(m_selectedEntityGUID, DorvaBex.Entity.EntityStatus.Parked, bolSuccess)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors ParkClause but sets the Normal status, under the same rule that m_objSelectedEntity
    ''' and m_selectedEntityGUID refer to one clause.
    ''' </summary>
    Private Sub UnParkClause(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bolSuccess As Boolean = False

        If Not m_objSelectedEntity Is Nothing Then
            m_objUI_SetEntityStatus(m_selectedEntityGUID, DorvaBex.Entity.EntityStatus.Normal, bolSuccess)
        End If


    End Sub


#End Region

End Class
