' Creates, updates and tears down the DotNetBar Command objects behind the work-section editor and
' schedule editor context menus and their matching ribbon commands.
' InitialiseScheduleEditorContextMenuCommands builds the commands, attaches their Executed
' handlers and binds several to schedule editor items. UpdateWorkSectionEditorContextMenu and
' UpdateScheduleContextMenu then set each command's Enabled and Visible flags from shared state:
' CurrentlySelectedType, m_objSelectedEntity, m_objSelectedKeyword and m_enmValidateActionType.
' The two PopupShowing handlers adjust those flags again just before a menu opens, and several
' ribbon commands copy the state of a context command. The update and popup code dereferences
' these fields directly, so initialisation must come first, and
' CleanUpScheduleContextMenuCommands, which disposes the commands and sets them to Nothing, must
' come last.
Imports DorvaBex
Imports NorleZo

Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl

#Region "CustomToolbar Handling Objects"

    ''' <summary>
    ''' Works in three steps: reset nearly every work-section command to hidden and disabled, reopen
    ''' only what the current selection type allows, and then set the clause delete and park ribbon
    ''' commands from the resulting state. Any selection type other than Entity or Keyword keeps the
    ''' reset state.
    ''' </summary>
    Private Sub UpdateWorkSectionEditorContextMenu()
        ' -- Force it to be as disabled and invisible as possible --
        m_objDeleteSystemRibbonCommand.Enabled = False
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        biWorkSectionEditorKeywordMove.Visible = False
        biWorkSectionEditorKeywordMove.Enabled = False
        ' New clause is the one command left visible and enabled whatever is selected; no later
        ' branch turns it off.
        m_objNewClauseCommand.Visible = True
        m_objNewClauseCommand.Enabled = True
        m_objDuplicateClauseCommand.Visible = False
        m_objDuplicateClauseCommand.Enabled = False
        m_objClauseKeywordsCommand.Enabled = False
        m_objClauseKeywordsCommand.Visible = False
        m_objClauseGuidanceCommand.Enabled = False
        m_objClauseGuidanceCommand.Visible = False
        m_objAddToOfficeMasterWSCommand.Enabled = False
        m_objAddToOfficeMasterWSCommand.Visible = False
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

        ' Each branch only turns commands back on, or explicitly off, on top of the reset above,
        ' so a command a branch does not mention keeps its reset value.
        Select Case CurrentlySelectedType
            Case enSelectionTypes.Entity
                m_objNewClauseCommand.Visible = True
                m_objNewClauseCommand.Enabled = True
                m_objDuplicateClauseCommand.Visible = True
                m_objDuplicateClauseCommand.Enabled = True
                m_objClauseKeywordsCommand.Enabled = True
                m_objClauseKeywordsCommand.Visible = True
                ' Add-to-office-master is enabled only for a PreliminaryEntity that is not
                ' excluded and only when the user has office-master permission. Because TypeOf on
                ' Nothing is False, a missing entity also lands in the disabled branch.
                If m_objSelectedEntity IsNot Nothing And TypeOf m_objSelectedEntity Is PreliminaryEntity Then
                    If m_objSelectedEntity.IsExcluded Then
                        m_objAddToOfficeMasterWSCommand.Enabled = False
                    Else
                        If Not PermissionsManager.SharedManager.CanPerformOfficeMastersActions Then
                            m_objAddToOfficeMasterWSCommand.Enabled = False
                        Else
                            m_objAddToOfficeMasterWSCommand.Enabled = True
                        End If
                    End If


                Else
                    m_objAddToOfficeMasterWSCommand.Enabled = False
                End If
                ' The command stays visible for every clause selection even when it is disabled,
                ' unlike the hidden commands in the reset.
                m_objAddToOfficeMasterWSCommand.Visible = True
                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False
                m_objAddGuidanceNoteRibbonCommand.Enabled = False

                ' Clause guidance, its add-note command and the guidance ribbon command are
                ' offered only when no added clause is pending validation and the selected clause
                ' is not a user clause. The entity null check comes before IsUserClause, so a
                ' missing entity leaves guidance off.
                If m_enmValidateActionType <> ValidateActionAcceptType.PendingAddedClause AndAlso
                   m_objSelectedEntity IsNot Nothing AndAlso
                   m_objSelectedEntity.IsUserClause = False Then
                    m_objClauseGuidanceCommand.Enabled = True
                    m_objClauseGuidanceCommand.Visible = True
                    m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                    m_objClauseGuidanceAddUserNoteCommand.Visible = True
                    m_objAddGuidanceNoteRibbonCommand.Enabled = True
                End If
            Case enSelectionTypes.Keyword
                ' While an added clause is pending validation, every keyword command is switched
                ' off (Else branch) and the move item stays hidden.
                If Not m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause Then

                    m_objNewKeywordCommand.Visible = True
                    m_objNewKeywordCommand.Enabled = True
                    m_objNewKeywordRibbonCommand.Enabled = True

                    ' The visible, enabled pair for park, unpark and delete follows the keyword
                    ' status. Any status not listed keeps the hidden, disabled reset for these
                    ' commands and for the delete ribbon command.
                    Select Case m_objSelectedKeyword.KeywordStatus
                        Case DorvaBex.Keyword.KeywordStatuses.Added
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = True
                            m_objUnParkKeywordCommand.Visible = True
                            m_objDeleteKeywordCommand.Enabled = True
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = True
                        ' A parked keyword still shows park and delete, but both are disabled;
                        ' unpark stays hidden.
                        Case DorvaBex.Keyword.KeywordStatuses.Parked
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = True
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = False
                        Case DorvaBex.Keyword.KeywordStatuses.Unknown
                            ' GetValueOrDefault counts a null IsIdentifier as False. For example,
                            ' IsTypeKeyword False with IsIdentifier Nothing takes the first
                            ' branch, which enables park and delete.
                            If Not (m_objSelectedKeyword.IsTypeKeyword OrElse m_objSelectedKeyword.IsIdentifier.GetValueOrDefault()) Then
                                m_objParkKeywordCommand.Enabled = True
                                m_objParkKeywordCommand.Visible = True
                                m_objUnParkKeywordCommand.Enabled = False
                                m_objUnParkKeywordCommand.Visible = False
                                m_objDeleteKeywordCommand.Enabled = True
                                m_objDeleteKeywordCommand.Visible = True
                                m_objDeleteKeywordRibbonCommand.Enabled = True

                            Else

                                ' This branch is reached only for a type keyword or an identifier.
                                ' An identifier shows park and delete but keeps them disabled,
                                ' while a type keyword that is not an identifier hides all three.
                                If m_objSelectedKeyword.IsIdentifier Then
                                    m_objParkKeywordCommand.Enabled = False
                                    m_objParkKeywordCommand.Visible = True
                                    m_objUnParkKeywordCommand.Enabled = False
                                    m_objUnParkKeywordCommand.Visible = False
                                    m_objDeleteKeywordCommand.Enabled = False
                                    m_objDeleteKeywordCommand.Visible = True
                                    m_objDeleteKeywordRibbonCommand.Enabled = False
                                Else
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

                    ' With no parent entity, ParentEntity?.IsUserClause yields Nothing, so the
                    ' test falls to the keyword type alone. Guidance appears unless the parent is
                    ' a user clause or the keyword is a UserKeyword.
                    If m_objSelectedKeyword.ParentEntity?.IsUserClause OrElse
                       m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.UserKeyword Then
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
                    ' The keyword move item is shown only here, for a keyword selection with no
                    ' pending added clause.
                    biWorkSectionEditorKeywordMove.Visible = True
                    biWorkSectionEditorKeywordMove.Enabled = True
                Else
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
            ' Other selection types change nothing, so they keep the reset state.
            Case Else

        End Select

        ' Clause delete is decided for every selection type, including keywords, from
        ' m_objSelectedEntity alone. It is unavailable with no entity or for an office-master
        ' clause.
        If m_objSelectedEntity Is Nothing OrElse m_objSelectedEntity.IsOfficeMaster Then
            m_objDeleteClauseRibbonCommand.Enabled = False
            m_objDeleteClauseCommand.Enabled = False
            m_objDeleteClauseCommand.Visible = False
        Else
            ' A SourceEntityID that is unset counts the same as Guid.Empty, and only then can the
            ' clause be deleted. A clause carrying any other source ID keeps delete hidden and
            ' disabled.
            If m_objSelectedEntity.SourceEntityID.GetValueOrDefault() = Guid.Empty Then
                m_objDeleteClauseRibbonCommand.Enabled = True
                m_objDeleteClauseCommand.Enabled = True
                m_objDeleteClauseCommand.Visible = True
            Else
                m_objDeleteClauseRibbonCommand.Enabled = False
                m_objDeleteClauseCommand.Enabled = False
                m_objDeleteClauseCommand.Visible = False
            End If
        End If

        ' This must come after every branch, because the park ribbon command copies the final
        ' Enabled state of the park context command.
        If m_objParkKeywordCommand.Enabled Then
            m_objParkRibbonCommand.Enabled = True
        Else
            m_objParkRibbonCommand.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This runs each time the menu opens and matches the add-user-note command for the current
    ''' selection type to the guidance command that UpdateWorkSectionEditorContextMenu set.
    ''' </summary>
    Private Sub biWorkSectionEditorContextMenu_PopupShowing(sender As Object, e As EventArgs) Handles biWorkSectionEditorContextMenu.PopupShowing
        ' Other selection types leave both add-note commands as they are.
        Select Case CurrentlySelectedType
            Case enSelectionTypes.Entity
                m_objClauseGuidanceAddUserNoteCommand.Enabled = m_objClauseGuidanceCommand.Enabled
                m_objClauseGuidanceAddUserNoteCommand.Visible = m_objClauseGuidanceCommand.Visible
            Case enSelectionTypes.Keyword
                m_objKeywordGuidanceAddUserNoteCommand.Visible = m_objKeywordGuidanceCommand.Visible
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = m_objKeywordGuidanceCommand.Enabled
        End Select
    End Sub

    ''' <summary>
    ''' Every command is created disabled, except transpose and unschedule, which follow licence
    ''' read-only mode. Both Update methods and the popup handlers assume these fields are set, so
    ''' this must run before any of them.
    ''' </summary>
    Private Sub InitialiseScheduleEditorContextMenuCommands()
        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False
        ' In read-only mode, transpose and unschedule start disabled, but
        ' UpdateScheduleContextMenu later sets both to enabled.
        m_objScheduleTransposeCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objScheduleTransposeCommand.Executed, AddressOf ScheduleTranspose
        If m_objLicenceInfo.ReadOnlyMode = True Then
            m_objScheduleTransposeCommand.Enabled = False
        Else
            m_objScheduleTransposeCommand.Enabled = True
        End If
        m_objScheduleUnscheduleCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objScheduleUnscheduleCommand.Executed, AddressOf ScheduleUnScheduleEntity
        If m_objLicenceInfo.ReadOnlyMode = True Then
            m_objScheduleUnscheduleCommand.Enabled = False
        Else
            m_objScheduleUnscheduleCommand.Enabled = True
        End If
        ' The park, unpark and delete keyword commands created here are also the ones the
        ' work-section menu update reads and sets.
        m_objParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Enabled = False
        m_objUnParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Enabled = False
        m_objDeleteKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Enabled = False
        m_objScheduleKeywordsAddUniKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objScheduleKeywordsAddUniKeywordCommand.Executed, AddressOf ScheduleAddUniversalKeyword
        m_objScheduleKeywordsAddUniKeywordCommand.Enabled = False
        m_objScheduleUnParkClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objScheduleUnParkClauseCommand.Executed, AddressOf ScheduleActivateEntity
        m_objScheduleUnParkClauseCommand.Enabled = False
        m_objScheduleParkClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objScheduleParkClauseCommand.Executed, AddressOf ScheduleDeActivateEntity
        m_objScheduleParkClauseCommand.Enabled = False
        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Enabled = False
        m_objParkRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Enabled = False
        ' The system and clause delete ribbon commands share the DeleteSelectedItem handler, and
        ' both delete keyword commands share DeleteKeyword. What runs is therefore decided inside
        ' the handler, not by which command fired.
        m_objDeleteSystemRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Enabled = False
        m_objDeleteClauseRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objKeywordSetAsIdentifierCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Enabled = False
        ' The clause suffix ribbon command runs the same KeywordSetAsIdentifier handler as the
        ' set-identifier context command, and UpdateScheduleContextMenu keeps their Enabled flags
        ' in step.
        m_objSetClauseSuffixRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False
        m_objResetToQUAVOVEXCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Enabled = False

        ' Ribbon Commands to Ribbon Items
        biScheduleEditorTranspose.Command = m_objScheduleTransposeCommand
        ' The Update methods change only the command objects, so these bindings are how those
        ' states reach the schedule editor items.
        biScheduleEditorUnscheduleEntity.Command = m_objScheduleUnscheduleCommand
        biScheduleEditorParkKeyword.Command = m_objParkKeywordCommand
        biScheduleEditorUnParkKeyword.Command = m_objUnParkKeywordCommand
        biScheduleEditorKeywordDeleteKeyword.Command = m_objDeleteKeywordCommand
        biScheduleEditorClauseKeywords.Command = m_objClauseKeywordsCommand
        biScheduleEditorUnParkClause.Command = m_objScheduleUnParkClauseCommand
        biScheduleEditorParkClause.Command = m_objScheduleParkClauseCommand
        biScheduleEditorKeywordSetIdentifier.Command = m_objKeywordSetAsIdentifierCommand
    End Sub

    ''' <summary>
    ''' Undoes the initialisation: schedule items are unbound, each Executed handler is removed with
    ''' the same delegate target it was added with, and each command is disposed and set to Nothing.
    ''' After this, any Update or popup handler would fail on the Nothing fields, so it must be the
    ''' last call.
    ''' </summary>
    Private Sub CleanUpScheduleContextMenuCommands()
        biScheduleEditorTranspose.Command = Nothing
        biScheduleEditorKeywordSetIdentifier.Command = Nothing
        biScheduleEditorClauseKeywords.Command = Nothing
        ' No Executed handler was attached to the clause keywords command, so it is only disposed.
        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing
        RemoveHandler m_objScheduleTransposeCommand.Executed, AddressOf ScheduleTranspose
        m_objScheduleTransposeCommand.Dispose()
        m_objScheduleTransposeCommand = Nothing
        biScheduleEditorUnscheduleEntity.Command = Nothing
        ' The park ribbon command is never bound to a schedule item, so there is no item to unbind
        ' before it is disposed.
        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing
        RemoveHandler m_objScheduleUnscheduleCommand.Executed, AddressOf ScheduleUnScheduleEntity
        m_objScheduleUnscheduleCommand.Dispose()
        m_objScheduleUnscheduleCommand = Nothing
        biScheduleEditorParkKeyword.Command = Nothing
        RemoveHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Dispose()
        m_objParkKeywordCommand = Nothing
        biScheduleEditorUnParkKeyword.Command = Nothing
        RemoveHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Dispose()
        m_objUnParkKeywordCommand = Nothing
        biScheduleEditorKeywordDeleteKeyword.Command = Nothing
        RemoveHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Dispose()
        m_objDeleteKeywordCommand = Nothing
        RemoveHandler m_objScheduleKeywordsAddUniKeywordCommand.Executed, AddressOf ScheduleAddUniversalKeyword
        m_objScheduleKeywordsAddUniKeywordCommand.Dispose()
        m_objScheduleKeywordsAddUniKeywordCommand = Nothing
        biScheduleEditorUnParkClause.Command = Nothing
        RemoveHandler m_objScheduleUnParkClauseCommand.Executed, AddressOf ScheduleActivateEntity
        m_objScheduleUnParkClauseCommand.Dispose()
        m_objScheduleUnParkClauseCommand = Nothing
        biScheduleEditorParkClause.Command = Nothing
        RemoveHandler m_objScheduleParkClauseCommand.Executed, AddressOf ScheduleDeActivateEntity
        m_objScheduleParkClauseCommand.Dispose()
        m_objScheduleParkClauseCommand = Nothing
        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing
        RemoveHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Dispose()
        m_objDeleteSystemRibbonCommand = Nothing
        RemoveHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Dispose()
        m_objDeleteClauseRibbonCommand = Nothing
        RemoveHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Dispose()
        m_objDeleteKeywordRibbonCommand = Nothing
        RemoveHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Dispose()
        m_objKeywordSetAsIdentifierCommand = Nothing
        ' Both commands that share KeywordSetAsIdentifier need their own RemoveHandler, because
        ' each was wired separately.
        RemoveHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Dispose()
        m_objSetClauseSuffixRibbonCommand = Nothing
        RemoveHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Dispose()
        m_objResetToQUAVOVEXCommand = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' First sets default schedule menu states, with keyword park and delete visible but disabled
    ''' and unpark hidden. Only a keyword selection then opens them up, and the ribbon commands copy
    ''' the context commands at the end. ScheduleEditorClauseKeywords is called both before and
    ''' after the selection-specific changes.
    ''' </summary>
    Private Sub UpdateScheduleContextMenu()
        m_objScheduleTransposeCommand.Enabled = True
        ScheduleEditorClauseKeywords()
        m_objParkKeywordCommand.Visible = True
        m_objParkKeywordCommand.Enabled = False
        m_objUnParkKeywordCommand.Visible = False
        m_objUnParkKeywordCommand.Enabled = False
        m_objDeleteKeywordCommand.Visible = True
        m_objDeleteKeywordCommand.Enabled = False
        m_objScheduleUnParkClauseCommand.Visible = False
        m_objScheduleUnParkClauseCommand.Enabled = False
        m_objScheduleParkClauseCommand.Visible = True
        ' Park clause is enabled only when m_objSchedule.ScheduleType is 1; a parked entity under
        ' a keyword selection can still swap it for unpark below.
        If m_objSchedule.ScheduleType = 1 Then
            m_objScheduleParkClauseCommand.Enabled = True
        Else
            m_objScheduleParkClauseCommand.Enabled = False
        End If

        ' Nothing in this method enables the reset command again.
        m_objResetToQUAVOVEXCommand.Enabled = False

        Select Case CurrentlySelectedType
            Case Is = enSelectionTypes.Keyword
                ' A null IsIdentifier is treated as False by If, so it falls to the parked and
                ' unparked checks.
                If m_objSelectedKeyword.IsIdentifier Then
                    m_objParkKeywordCommand.Visible = True
                    m_objUnParkKeywordCommand.Visible = False
                    m_objParkKeywordCommand.Enabled = False
                    m_objDeleteKeywordCommand.Enabled = False
                Else
                    If m_objSelectedKeyword.IsParked = True Then
                        m_objParkKeywordCommand.Visible = False
                        m_objUnParkKeywordCommand.Visible = True
                        m_objUnParkKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Enabled = True
                    Else
                        m_objParkKeywordCommand.Visible = True
                        m_objParkKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Enabled = True
                    End If
                End If
                ' Set-as-identifier and the clause suffix ribbon command are offered only for a
                ' user keyword that is not an identifier and has Unknown status. Its value must
                ' also be non-empty and not the literal "<Txt />", and its AuthEnvID must differ
                ' from both listed IDs.
                If m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.UserKeyword AndAlso
                   Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() AndAlso
                   m_objSelectedKeyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Unknown Then
                    ' String.Compare with True ignores case. For example, an AuthEnvID of
                    ' "u_quant" matches "U_Quant" and disables the command, while "U_Quantity"
                    ' does not match and leaves it enabled.
                    If Not String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValue) AndAlso
                       Not m_objSelectedKeyword.KeywordValue = "<Txt />" AndAlso
                       String.Compare(m_objSelectedKeyword.AuthEnvID, "U_Quant", True) <> 0 AndAlso
                       String.Compare(m_objSelectedKeyword.AuthEnvID, "U_EC", True) <> 0 Then
                        m_objKeywordSetAsIdentifierCommand.Enabled = True
                        m_objKeywordSetAsIdentifierCommand.Visible = True
                        m_objSetClauseSuffixRibbonCommand.Enabled = True
                    Else
                        m_objKeywordSetAsIdentifierCommand.Enabled = False
                        m_objKeywordSetAsIdentifierCommand.Visible = False
                        m_objSetClauseSuffixRibbonCommand.Enabled = False
                    End If
                Else
                    m_objKeywordSetAsIdentifierCommand.Enabled = False
                    m_objKeywordSetAsIdentifierCommand.Visible = False
                    m_objSetClauseSuffixRibbonCommand.Enabled = False
                End If

                ' A keyword selection assumes m_objSelectedEntity is set, since it is dereferenced
                ' here without a null check. For a parked clause, the park clause command is
                ' swapped for unpark.
                If m_objSelectedEntity.IsParked Then
                    m_objScheduleUnParkClauseCommand.Visible = True
                    m_objScheduleUnParkClauseCommand.Enabled = True
                    m_objScheduleParkClauseCommand.Visible = False
                    m_objScheduleParkClauseCommand.Enabled = False
                End If
                ' When the clause is not checked out to the current user, all delete commands are
                ' disabled, even if the status checks above enabled them. Only
                ' m_objDeleteClauseCommand is null-checked first.
                If m_objSelectedEntity.IsCheckedOutToCurrentUser = False Then
                    If m_objDeleteClauseCommand IsNot Nothing Then
                        m_objDeleteClauseCommand.Enabled = False
                    End If
                    m_objDeleteClauseRibbonCommand.Enabled = False
                    m_objDeleteKeywordCommand.Enabled = False
                    m_objDeleteKeywordRibbonCommand.Enabled = False
                End If
        End Select

        ' These copies overwrite any earlier ribbon values, so the park and delete keyword ribbon
        ' commands always end equal to their context commands.
        m_objParkRibbonCommand.Enabled = m_objParkKeywordCommand.Enabled
        m_objDeleteKeywordRibbonCommand.Enabled = m_objDeleteKeywordCommand.Enabled
        ScheduleEditorClauseKeywords()
        ' Transpose and unschedule end enabled after every call, whatever the selection.
        m_objScheduleTransposeCommand.Enabled = True
        m_objScheduleUnscheduleCommand.Enabled = True
    End Sub


    ''' <summary>
    ''' Reacts only to three exact texts in lblSchedSelectedType, and any other text keeps the
    ''' states from UpdateScheduleContextMenu. Each matching case disables keyword park, unpark,
    ''' delete and set-identifier, and the ribbon commands are copied afterwards so they agree with
    ''' the overrides.
    ''' </summary>
    Private Sub biScheduleEditorContextMenu_PopupShowing(sender As Object, e As EventArgs) Handles biScheduleEditorContextMenu.PopupShowing
        Dim strSchedSelectedType As String = lblSchedSelectedType.Text
        Select Case strSchedSelectedType
            Case "excluded"
                m_objParkKeywordCommand.Visible = True
                m_objParkKeywordCommand.Enabled = False
                m_objUnParkKeywordCommand.Visible = False
                m_objUnParkKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Visible = True
                m_objDeleteKeywordCommand.Enabled = False
                m_objScheduleUnParkClauseCommand.Visible = False
                m_objScheduleUnParkClauseCommand.Enabled = False
                m_objScheduleParkClauseCommand.Visible = True
                ' An excluded item gets the same ScheduleType rule for park clause as in
                ' UpdateScheduleContextMenu.
                If m_objSchedule.ScheduleType = 1 Then
                    m_objScheduleParkClauseCommand.Enabled = True
                Else
                    m_objScheduleParkClauseCommand.Enabled = False
                End If
                m_objKeywordSetAsIdentifierCommand.Enabled = False
                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objSetClauseSuffixRibbonCommand.Enabled = False
            ' Under a parked parent, unpark clause is shown and enabled, and the park clause
            ' command is left as it was.
            Case "parentParked"
                m_objParkKeywordCommand.Visible = True
                m_objParkKeywordCommand.Enabled = False
                m_objUnParkKeywordCommand.Visible = False
                m_objUnParkKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Visible = True
                m_objDeleteKeywordCommand.Enabled = False
                m_objScheduleUnParkClauseCommand.Visible = True
                m_objScheduleUnParkClauseCommand.Enabled = True
                m_objKeywordSetAsIdentifierCommand.Enabled = False
                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objSetClauseSuffixRibbonCommand.Enabled = False
            ' The "unknown" text disables park clause outright and enables transpose and
            ' unschedule again.
            Case "unknown"
                m_objParkKeywordCommand.Visible = True
                m_objParkKeywordCommand.Enabled = False
                m_objUnParkKeywordCommand.Visible = False
                m_objUnParkKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Visible = True
                m_objDeleteKeywordCommand.Enabled = False
                m_objScheduleUnParkClauseCommand.Visible = False
                m_objScheduleUnParkClauseCommand.Enabled = False
                m_objScheduleParkClauseCommand.Visible = True
                m_objScheduleParkClauseCommand.Enabled = False
                m_objScheduleTransposeCommand.Enabled = True
                m_objScheduleUnscheduleCommand.Enabled = True
                m_objKeywordSetAsIdentifierCommand.Enabled = False
                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objSetClauseSuffixRibbonCommand.Enabled = False
        End Select
        ' This runs after the Select Case, so it also applies when no case matched, copying the
        ' context commands as UpdateScheduleContextMenu left them.
        m_objParkRibbonCommand.Enabled = m_objParkKeywordCommand.Enabled
        m_objDeleteKeywordRibbonCommand.Enabled = m_objDeleteKeywordCommand.Enabled
    End Sub

End Class
