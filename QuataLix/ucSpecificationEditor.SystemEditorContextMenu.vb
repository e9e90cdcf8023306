' Sets which system-editor context-menu items and ribbon commands are visible and enabled, based
' on what is selected: a keyword, an entity (clause, group or system), or anything else.
' UpdateSystemEditorContextMenu first turns a fixed set of ribbon commands off. It then branches
' on CurrentlySelectedType and on the selected item's status, type, the licence's read-only mode
' and whether the item is checked out to the current user. When checked-out state is false, it
' switches the affected ribbon items off last and returns. DoesEntityHaveQUAVOVEXPlusProduct reads
' the XML value of an entity's reference keyword to decide whether the clause reset item appears.
' Each time the context menu pops up, the PopupShowing handler picks between the
' schedule/unschedule and create-schedule items from the same selection fields.
Partial Public Class ucSpecificationEditor
    Inherits UserControl
    Implements ElteNex.UI.IEditorToolbar


#Region "Special Keyword Functions"
    ''needs to run everytime selected type is a clause and we set the current item (and do a full reload/startup)
    ''run for Existing Clause Editor AND SystemEditorClauseSpecialKeywords
    Private Sub UpdateSystemEditorContextMenu(ByVal boolIncludeContextMenuOnlyUpdates As Boolean)
        'Ribbon Commands
        m_objDeleteSystemRibbonCommand.Enabled = False
        ' Every call starts these ribbon commands disabled, so each branch below only has to
        ' enable what applies to the current selection, and an early return leaves the rest off.
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False
        m_objResetToQUAVOVEXCommand.Enabled = False
        m_objScheduleClauseRibbonCommand.Enabled = False
        m_objAddToOfficeMasterSystemCommand.Enabled = False 'Keywork does NOT have right-click option on System Browser
        ' The keyword move ribbon button stays hidden and disabled for entities and other
        ' selections. The keyword branch turns it back on only for a selected keyword with a
        ' non-read-only licence.
        Me.biSystemEditorKeywordMove.Visible = False
        Me.biSystemEditorKeywordMove.Enabled = False 'hides the ribbon button too

        ' Clause-only menu items never apply to a keyword, so they are hidden before any
        ' keyword-specific logic runs.
        If CurrentlySelectedType = enSelectionTypes.Keyword Then
            m_objParkClauseCommand.Visible = False
            m_objParkClauseCommand.Enabled = False
            m_objUnParkClauseCommand.Visible = False
            m_objUnParkClauseCommand.Enabled = False
            m_objDeleteClauseCommand.Visible = False
            m_objDeleteClauseCommand.Enabled = False
            m_objClauseKeywordsCommand.Enabled = False
            m_objClauseKeywordsCommand.Visible = False
            m_objClauseGuidanceCommand.Enabled = False
            m_objClauseGuidanceCommand.Visible = False
            m_objClauseGuidanceAddUserNoteCommand.Enabled = False
            m_objClauseGuidanceAddUserNoteCommand.Visible = False
            m_objClauseGuidanceEditUserNoteCommand.Enabled = False
            m_objClauseGuidanceEditUserNoteCommand.Visible = False
            m_objClauseGuidanceDeleteUserNoteCommand.Enabled = False
            m_objClauseGuidanceDeleteUserNoteCommand.Visible = False
            m_objScheduleUnscheduleCommand.Enabled = False
            m_objScheduleUnscheduleCommand.Visible = False
            m_objAddToOfficeMasterSystemCommand.Enabled = False
            m_objAddToOfficeMasterSystemCommand.Visible = False

            ''''''''''''''''''''''''''''''''''''Clause Reset to QUAVOVEX command'''''''''''''''''''''''''''
            m_objClauseResetToQUAVOVEXCommand.Enabled = False
            m_objClauseResetToQUAVOVEXCommand.Visible = False
            ' All keyword-specific settings need a selected keyword. With none, the keyword items
            ' keep whatever state an earlier call left them in, apart from the ribbon resets at
            ' the top.
            If m_objSelectedKeyword IsNot Nothing Then
                ' In read-only mode, the Else branch further down hides and disables every keyword
                ' item instead.
                If Not m_objLicenceInfo.ReadOnlyMode Then
                    m_objNewKeywordCommand.Visible = True
                    'In some instances (like in a system) the New Keyword can go right though e.g. Identifiers clause no New Options. 
                    'An extra line or Identifer just requires change to existing and not addition of more to make Environment generation happy
                    If (m_objSelectedKeyword.KeywordType <> DorvaBex.Keyword.KeywordTypes.Identifier And
                            m_objSelectedKeyword.KeywordType <> DorvaBex.Keyword.KeywordTypes.TypicalCaption) Then
                        ' ReadOnlyMode is already False inside this branch, so both expressions
                        ' evaluate to True. For example, a Text keyword enables New Keyword, while
                        ' an Identifier or TypicalCaption keyword leaves the menu item visible but
                        ' disabled.
                        m_objNewKeywordCommand.Enabled = Not m_objLicenceInfo.ReadOnlyMode
                        m_objNewKeywordRibbonCommand.Enabled = Not m_objLicenceInfo.ReadOnlyMode
                    Else
                        m_objNewKeywordCommand.Enabled = False
                        m_objNewKeywordRibbonCommand.Enabled = False
                    End If
                    ' Guidance defaults to on. ReadOnlyMode is False here, so only the keyword
                    ' type decides: Identifier and DefaultSpecialVariable keywords switch guidance
                    ' off.
                    Dim boolAddGuidanceCommand As Boolean = True
                    If (Not m_objLicenceInfo.ReadOnlyMode AndAlso
                            (m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.Identifier Or
                            m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.DefaultSpecialVariable)) Then
                        boolAddGuidanceCommand = False
                    End If

                    ''Guidance, Add User Note' command
                    RaiseEvent ToggleGuidanceAddUserNote(boolAddGuidanceCommand)

                    ' The same flag drives the raised event and these two menu items, so any
                    ' listener and the context menu agree on whether guidance can be added.
                    m_objKeywordGuidanceCommand.Enabled = boolAddGuidanceCommand
                    m_objKeywordGuidanceCommand.Visible = boolAddGuidanceCommand
                    m_objKeywordGuidanceAddUserNoteCommand.Enabled = boolAddGuidanceCommand
                    m_objKeywordGuidanceAddUserNoteCommand.Visible = boolAddGuidanceCommand

                    ''keep Schedule enabled to allow multiple addition of same keyword to schedules
                    m_objScheduleClauseRibbonCommand.Enabled = True

                    ' Any KeywordStatus other than Parked, Excluded or Visible sets none of the
                    ' park, unpark, delete or new clause items, so they keep the state an earlier
                    ' call left.
                    Select Case m_objSelectedKeyword.KeywordStatus
                        ' Parked keyword: park is hidden, while unpark and delete are offered,
                        ' including the delete ribbon command.
                        Case DorvaBex.Keyword.KeywordStatuses.Parked
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = True
                            m_objUnParkKeywordCommand.Visible = True
                            m_objDeleteKeywordCommand.Enabled = True
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = True
                        ' Excluded keyword: park and delete remain visible but greyed out, and
                        ' unpark is hidden.
                        Case DorvaBex.Keyword.KeywordStatuses.Excluded
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = True
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = False
                        Case DorvaBex.Keyword.KeywordStatuses.Visible
                            ' IsIdentifier is nullable, and GetValueOrDefault treats Nothing as
                            ' False. So a visible, non-type keyword with no identifier flag counts
                            ' as ordinary and can be parked and deleted.
                            If m_objSelectedKeyword.IsTypeKeyword = False AndAlso m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() = False Then
                                m_objParkKeywordCommand.Enabled = True
                                m_objParkKeywordCommand.Visible = True
                                m_objUnParkKeywordCommand.Enabled = False
                                m_objUnParkKeywordCommand.Visible = False

                                m_objDeleteKeywordCommand.Enabled = True
                                m_objDeleteKeywordCommand.Visible = True
                                m_objDeleteKeywordRibbonCommand.Enabled = True
                            Else
                                ' Comparing a nullable with True gives Nothing when IsIdentifier
                                ' has no value, and If treats that as False. A type keyword with
                                ' an unset flag therefore falls to the inner Else and has all park
                                ' and delete items hidden.
                                If (m_objSelectedKeyword.IsIdentifier = True) Then
                                    m_objParkKeywordCommand.Enabled = False
                                    m_objParkKeywordCommand.Visible = True
                                    m_objUnParkKeywordCommand.Enabled = False
                                    m_objUnParkKeywordCommand.Visible = False
                                    m_objDeleteKeywordCommand.Enabled = False
                                    m_objDeleteKeywordCommand.Visible = True
                                    m_objDeleteKeywordRibbonCommand.Enabled = False
                                Else
                                    'We need this ELSE to handle the Table Prompt/Option keywords - no Parking for them
                                    m_objParkKeywordCommand.Enabled = False
                                    m_objParkKeywordCommand.Visible = False
                                    m_objUnParkKeywordCommand.Enabled = False
                                    m_objUnParkKeywordCommand.Visible = False
                                    m_objDeleteKeywordCommand.Enabled = False
                                    m_objDeleteKeywordCommand.Visible = False
                                    m_objDeleteKeywordRibbonCommand.Enabled = False
                                End If
                            End If
                            ' New Clause depends only on the keyword type, not on the park branch
                            ' above. Any non-Identifier visible keyword offers it.
                            If m_objSelectedKeyword.KeywordType <> DorvaBex.Keyword.KeywordTypes.Identifier Then
                                m_objNewClauseCommand.Visible = True
                                m_objNewClauseCommand.Enabled = True
                            Else
                                m_objNewClauseCommand.Visible = False
                                m_objNewClauseCommand.Enabled = False
                            End If

                    End Select

                    ' The move button is shown for any selected keyword under a writable licence,
                    ' whatever its status.
                    Me.biSystemEditorKeywordMove.Visible = True
                    Me.biSystemEditorKeywordMove.Enabled = True

                    'set once more
                    If Me.m_objParkKeywordCommand.Enabled Then
                        ' After the status switch, the ribbon Park command mirrors the
                        ' context-menu park item. For statuses the switch does not handle, it
                        ' mirrors whatever state the park item already had.
                        Me.m_objParkRibbonCommand.Enabled = True
                    Else
                        Me.m_objParkRibbonCommand.Enabled = False
                    End If

                    ''''''''''''''''''Available for user-defined specials and for default non-identifier keywords that contain values'''''''''''''''''''
                    If (m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.Identifier AndAlso m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() = False AndAlso m_objSelectedKeyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Activated) Then

                        ' Set-as-identifier is offered only for an Activated, Identifier-type
                        ' keyword whose IsIdentifier is not True. Its value must also be non-empty
                        ' and not the literal empty "<Txt />" element, and its AuthEnvID must
                        ' match neither listed id, compared case-insensitively.
                        If Not String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValue) AndAlso m_objSelectedKeyword.KeywordValue <> "<Txt />" AndAlso String.Compare(m_objSelectedKeyword.AuthEnvID, "U_Quant", True) <> 0 AndAlso String.Compare(m_objSelectedKeyword.AuthEnvID, "U_EC", True) <> 0 Then
                            m_objKeywordSetAsIdentifierCommand.Enabled = True
                            m_objKeywordSetAsIdentifierCommand.Visible = True
                            ' The clause suffix ribbon command follows the same condition. It was
                            ' switched off at the top, so the Else branch does not need to reset
                            ' it.
                            m_objSetClauseSuffixRibbonCommand.Enabled = True
                        Else
                            m_objKeywordSetAsIdentifierCommand.Enabled = False
                            m_objKeywordSetAsIdentifierCommand.Visible = False
                        End If
                    Else
                        m_objKeywordSetAsIdentifierCommand.Enabled = False
                        m_objKeywordSetAsIdentifierCommand.Visible = False
                    End If
                Else
                    ' Read-only licence: every keyword menu item and the matching park, delete,
                    ' suffix and reset ribbon commands are hidden or disabled, whatever the
                    ' keyword's status.
                    m_objNewKeywordCommand.Visible = False
                    m_objNewKeywordCommand.Enabled = False
                    m_objParkKeywordCommand.Visible = False
                    m_objParkKeywordCommand.Enabled = False
                    m_objUnParkKeywordCommand.Visible = False
                    m_objUnParkKeywordCommand.Enabled = False
                    m_objDeleteKeywordCommand.Visible = False
                    m_objDeleteKeywordCommand.Enabled = False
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
                    m_objKeywordGuidanceEditUserNoteCommand.Visible = False
                    m_objKeywordGuidanceEditUserNoteCommand.Enabled = False
                    m_objKeywordGuidanceDeleteUserNoteCommand.Visible = False
                    m_objKeywordGuidanceDeleteUserNoteCommand.Enabled = False
                    m_objKeywordSetAsIdentifierCommand.Visible = False
                    m_objKeywordSetAsIdentifierCommand.Enabled = False
                    m_objParkRibbonCommand.Enabled = False
                    m_objDeleteKeywordRibbonCommand.Enabled = False
                    m_objSetClauseSuffixRibbonCommand.Enabled = False
                    m_objResetToQUAVOVEXCommand.Enabled = False
                End If
            End If
            ' This checkout test runs after all status-based enabling, so it overrides it. If the
            ' keyword's parent entity is not checked out to the current user, delete, park and
            ' new-keyword ribbon commands go off and the method returns. The context-menu items
            ' keep their state.
            If m_objSelectedKeyword IsNot Nothing AndAlso m_objSelectedKeyword.ParentEntity IsNot Nothing Then
                If m_objSelectedKeyword.ParentEntity.IsCheckedOutToCurrentUser = False Then
                    m_objDeleteKeywordRibbonCommand.Enabled = False
                    m_objParkRibbonCommand.Enabled = False
                    m_objNewKeywordRibbonCommand.Enabled = False
                    Exit Sub
                End If
            End If
        ElseIf CurrentlySelectedType = enSelectionTypes.Entity Then
            ' Re-reads the selected entity from the system entity by ID, so keywords added since
            ' selection (such as special variables) are seen. If the lookup returns Nothing, the
            ' previously held object is kept.
            If m_objSelectedEntity IsNot Nothing Then 'New keywords such as special variables can add new keywords here to show up.
                Dim objExistingEntity As DorvaBex.Entity = m_objOM.GetSystemEntity().GetEntityByID(m_objSelectedEntity.EntityID)
                If objExistingEntity IsNot Nothing Then
                    m_objSelectedEntity = objExistingEntity
                End If
            End If

            m_objNewClauseCommand.Visible = False
            m_objNewClauseCommand.Enabled = False
            ' From here on, the branch reads m_objSelectedEntity directly, so this path requires
            ' an entity to be selected.
            If m_objSelectedEntity.Type <> DorvaBex.Entity.enumEntityType.Group Then

                ' Entity statuses other than Parked, Deleted or Active set none of the park,
                ' unpark or delete clause items.
                Select Case m_objSelectedEntity.Status
                    Case DorvaBex.Entity.EntityStatus.Parked
                        m_objParkClauseCommand.Visible = False
                        m_objParkClauseCommand.Enabled = False
                        m_objUnParkClauseCommand.Visible = True
                        m_objUnParkClauseCommand.Enabled = True
                        m_objDeleteClauseCommand.Visible = True
                        m_objDeleteClauseCommand.Enabled = True
                        m_objDeleteClauseRibbonCommand.Enabled = True
                    Case DorvaBex.Entity.EntityStatus.Deleted
                        m_objParkClauseCommand.Visible = True
                        m_objParkClauseCommand.Enabled = False
                        m_objUnParkClauseCommand.Visible = False
                        m_objUnParkClauseCommand.Enabled = False
                        m_objDeleteClauseCommand.Visible = True
                        m_objDeleteClauseCommand.Enabled = False
                        m_objDeleteClauseRibbonCommand.Enabled = False
                    Case DorvaBex.Entity.EntityStatus.Active
                        m_objParkClauseCommand.Visible = True
                        m_objParkClauseCommand.Enabled = True
                        m_objUnParkClauseCommand.Visible = False
                        m_objUnParkClauseCommand.Enabled = False
                        m_objDeleteClauseCommand.Visible = True
                        m_objDeleteClauseCommand.Enabled = True
                        m_objDeleteClauseRibbonCommand.Enabled = True
                End Select
            Else
                ' A group cannot be parked but can be deleted. Its delete-system ribbon command is
                ' enabled only when the group is checked out to the current user.
                m_objParkClauseCommand.Visible = True
                m_objParkClauseCommand.Enabled = False
                m_objUnParkClauseCommand.Visible = False
                m_objUnParkClauseCommand.Enabled = False
                m_objDeleteClauseCommand.Visible = True
                m_objDeleteClauseCommand.Enabled = True 'can delete an actual clause group but not BS system.

                If m_objSelectedEntity IsNot Nothing AndAlso m_objSelectedEntity.IsCheckedOutToCurrentUser = False Then
                    m_objDeleteSystemRibbonCommand.Enabled = False
                    m_objParkRibbonCommand.Enabled = False
                    m_objNewKeywordRibbonCommand.Enabled = False
                Else
                    m_objDeleteSystemRibbonCommand.Enabled = True
                End If
            End If

            '''''''''''''''''''''Clause Reset to QUAVOVEX command'''''''''''''''''''''''''''''''''''''
            m_objClauseResetToQUAVOVEXCommand.Enabled = False
            m_objClauseResetToQUAVOVEXCommand.Visible = False

            ' The reset item is made visible only for a UserDefined entity whose product or system
            ' reference keyword holds at least one Man element. Its Enabled state is not changed
            ' here.
            If (Me.DoesEntityHaveQUAVOVEXPlusProduct(m_objSelectedEntity)) Then
                If m_objSelectedEntity.Type = DorvaBex.Entity.enumEntityType.UserDefined Then
                    m_objClauseResetToQUAVOVEXCommand.Visible = True
                End If
            End If

            m_objClauseKeywordsCommand.Enabled = True
            m_objClauseKeywordsCommand.Visible = True
            ' User clauses get no guidance items. Every other entity gets the guidance menu items
            ' and the add-guidance ribbon command.
            If m_objSelectedEntity.IsUserClause Then
                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False
                m_objAddGuidanceNoteRibbonCommand.Enabled = False
            Else
                m_objClauseGuidanceCommand.Enabled = True
                m_objClauseGuidanceCommand.Visible = True
                m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                m_objClauseGuidanceAddUserNoteCommand.Visible = True
                m_objAddGuidanceNoteRibbonCommand.Enabled = True
            End If
            ' If OfficeMasterID holds a non-empty Guid, the result is False. With no value or
            ' Guid.Empty, the result is True when the user may perform office-master actions.
            ' Otherwise it is True only if the entity is not a super system. For example, an
            ' entity with no OfficeMasterID, a user without that permission, and IsSuperSystem
            ' True gives False.
            m_objAddToOfficeMasterSystemCommand.Enabled = If(m_objSelectedEntity.OfficeMasterID.HasValue AndAlso CBool(m_objSelectedEntity.OfficeMasterID = Guid.Empty) = False, False,
                If(NorleZo.PermissionsManager.SharedManager.CanPerformOfficeMastersActions = False, If(m_objSelectedEntity.IsSuperSystem(),
                    False, True), True))
            m_objAddToOfficeMasterSystemCommand.Visible = True

            ''''''''''''Disable keyword actions for clauses''''''''''''''''''''
            m_objNewKeywordCommand.Visible = False
            ' Keyword items never apply when an entity is selected, so all of them are hidden
            ' regardless of status.
            m_objNewKeywordCommand.Enabled = False
            m_objParkKeywordCommand.Visible = False
            m_objParkKeywordCommand.Enabled = False
            m_objUnParkKeywordCommand.Visible = False
            m_objUnParkKeywordCommand.Enabled = False
            m_objDeleteKeywordCommand.Visible = False
            m_objDeleteKeywordCommand.Enabled = False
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
            m_objKeywordGuidanceEditUserNoteCommand.Visible = False
            m_objKeywordGuidanceEditUserNoteCommand.Enabled = False
            m_objKeywordGuidanceDeleteUserNoteCommand.Visible = False
            m_objKeywordGuidanceDeleteUserNoteCommand.Enabled = False
            m_objKeywordSetAsIdentifierCommand.Visible = False
            m_objKeywordSetAsIdentifierCommand.Enabled = False

            'set once more
            If Me.m_objParkClauseCommand.Enabled Then
                ' The ribbon Park command mirrors the clause park item as the status switch or
                ' group branch left it.
                Me.m_objParkRibbonCommand.Enabled = True
            Else
                Me.m_objParkRibbonCommand.Enabled = False
            End If

            ' Any schedule link that is not excluded disables the schedule ribbon command. An
            ' entity with no links, or only excluded ones, can still be scheduled.
            If m_objSelectedEntity.GetScheduleLinks().Any(Function(s) Not s.IsExcluded) Then
                m_objScheduleClauseRibbonCommand.Enabled = False
            Else
                m_objScheduleClauseRibbonCommand.Enabled = True
            End If

            ' As in the keyword branch, this runs last so that an entity not checked out to the
            ' current user loses the delete, park and new-keyword ribbon commands, whatever was
            ' enabled above.
            If m_objSelectedEntity IsNot Nothing AndAlso m_objSelectedEntity.IsCheckedOutToCurrentUser = False Then
                m_objDeleteClauseRibbonCommand.Enabled = False
                m_objParkRibbonCommand.Enabled = False
                m_objNewKeywordRibbonCommand.Enabled = False
                Exit Sub
            End If
        Else ' Group clauses show up as 'other'
            ' Any selection that is neither a keyword nor an entity lands here. Every clause,
            ' keyword and schedule item is hidden, and the remaining ribbon commands are switched
            ' off.
            m_objNewClauseCommand.Visible = False
            m_objNewClauseCommand.Enabled = False
            ''''''''''''''''clause Commands''''''''''''''''''''
            m_objParkClauseCommand.Visible = False
            m_objParkClauseCommand.Enabled = False
            m_objUnParkClauseCommand.Visible = False
            m_objUnParkClauseCommand.Enabled = False
            m_objDeleteClauseCommand.Visible = False
            m_objDeleteClauseCommand.Enabled = False
            m_objClauseKeywordsCommand.Enabled = False
            m_objClauseKeywordsCommand.Visible = False
            m_objClauseGuidanceCommand.Enabled = False
            m_objClauseGuidanceCommand.Visible = False
            m_objClauseGuidanceAddUserNoteCommand.Enabled = False
            m_objClauseGuidanceAddUserNoteCommand.Visible = False
            m_objClauseGuidanceEditUserNoteCommand.Enabled = False
            m_objClauseGuidanceEditUserNoteCommand.Visible = False
            m_objClauseGuidanceDeleteUserNoteCommand.Enabled = False
            m_objClauseGuidanceDeleteUserNoteCommand.Visible = False

            ''''''''''''''''keyword commands'''''''''''''''''''
            m_objNewKeywordCommand.Visible = False
            m_objNewKeywordCommand.Enabled = False
            m_objParkKeywordCommand.Visible = False
            m_objParkKeywordCommand.Enabled = False
            m_objUnParkKeywordCommand.Visible = False
            m_objUnParkKeywordCommand.Enabled = False
            m_objDeleteKeywordCommand.Visible = False
            m_objDeleteKeywordCommand.Enabled = False
            m_objMoveKeywordUpCommand.Visible = False
            m_objMoveKeywordUpCommand.Enabled = False
            m_objMoveKeywordDownCommand.Visible = False
            m_objMoveKeywordDownCommand.Enabled = False
            m_objOutdentKeywordCommand.Visible = False
            m_objOutdentKeywordCommand.Enabled = False
            m_objIndentKeywordCommand.Visible = False
            m_objIndentKeywordCommand.Enabled = False
            m_objKeywordSetAsIdentifierCommand.Visible = False
            m_objKeywordSetAsIdentifierCommand.Enabled = False
            m_objKeywordGuidanceCommand.Visible = False
            m_objKeywordGuidanceCommand.Enabled = False
            m_objKeywordGuidanceAddUserNoteCommand.Visible = False
            m_objKeywordGuidanceAddUserNoteCommand.Enabled = False
            m_objKeywordGuidanceEditUserNoteCommand.Visible = False
            m_objKeywordGuidanceEditUserNoteCommand.Enabled = False
            m_objKeywordGuidanceDeleteUserNoteCommand.Visible = False
            m_objKeywordGuidanceDeleteUserNoteCommand.Enabled = False

            ''''''''''''''Clause Create Schedule'''''''''''''''
            m_objClauseCreateScheduleCommand.Enabled = False
            ' The guidance and park ribbon commands are not in the reset at the top, so this
            ' branch has to clear them explicitly.
            m_objClauseCreateScheduleCommand.Visible = False
            Me.m_objAddGuidanceNoteRibbonCommand.Enabled = False
            Me.m_objParkRibbonCommand.Enabled = False
            m_objScheduleClauseRibbonCommand.Enabled = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns True only for UserDefined, Group or SuperSystem entities. The first first-level
    ''' keyword whose AuthEnvID equals either reference id decides the result: True if its value
    ''' holds a Man element. If there is no such keyword, or the entity type differs, the result is
    ''' False.
    ''' </summary>
    Private Function DoesEntityHaveQUAVOVEXPlusProduct(ByRef objEntity As DorvaBex.Entity) As Boolean
        If objEntity.Type = DorvaBex.Entity.enumEntityType.UserDefined OrElse
                objEntity.Type = DorvaBex.Entity.enumEntityType.Group OrElse
                objEntity.Type = DorvaBex.Entity.enumEntityType.SuperSystem Then
            For Each objKeyword As DorvaBex.Keyword In objEntity.GetFirstLevelKeywords
                If objKeyword.AuthEnvID = DorvaBex.Keyword.PRODUCT_REFERENCE_KEYWORD_ID OrElse objKeyword.AuthEnvID = DorvaBex.Keyword.SYSTEM_REFERENCE_KEYWORD_ID Then
                    Dim boolHasValue As Boolean
                    If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                        ' XElement.Parse throws if the value is not well-formed XML. Nothing here
                        ' catches it, so the exception reaches the caller.
                        Dim xml = XElement.Parse(objKeyword.KeywordValue)
                        Dim items = From a In xml.Descendants("Man") 'Table Prompt
                                    Select a
                        ' Count enumerates the matching Man elements; one is enough for True.
                        If items.Count > 0 Then
                            boolHasValue = True
                        End If
                    End If
                    ' Returns at the first reference keyword found, so any later reference keyword
                    ' in the list is never examined.
                    Return boolHasValue
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Called when a user right-clicks in the System Browser.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.EventArgs">System.EventArgs</see> instance containing the event data.</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub biSystemEditorContextMenu_PopupShowing(ByVal sender As Object, ByVal e As System.EventArgs) Handles biSystemEditorContextMenu.PopupShowing
        ' For a keyword selection, the schedule links come from m_objSelectedEntity, not from the
        ' keyword's parent. Exactly one of unschedule or create-schedule is shown.
        If CurrentlySelectedType = enSelectionTypes.Keyword Then
            If m_objSelectedEntity.GetScheduleLinks().Any(Function(s) Not s.IsExcluded) Then
                ' The unschedule item stays visible but is greyed out when the keyword's parent
                ' entity is not checked out to the current user.
                If m_objSelectedKeyword IsNot Nothing AndAlso m_objSelectedKeyword.ParentEntity IsNot Nothing AndAlso m_objSelectedKeyword.ParentEntity.IsCheckedOutToCurrentUser = False Then
                    m_objScheduleUnscheduleCommand.Enabled = False
                Else
                    m_objScheduleUnscheduleCommand.Enabled = True
                End If
                m_objScheduleUnscheduleCommand.Visible = True
                m_objClauseCreateScheduleCommand.Enabled = False
                m_objClauseCreateScheduleCommand.Visible = False
            Else
                m_objScheduleUnscheduleCommand.Enabled = False
                m_objScheduleUnscheduleCommand.Visible = False
                ' The same checkout rule applies when no active schedule link exists. A keyword
                ' without a parent entity leaves create-schedule enabled.
                If m_objSelectedKeyword IsNot Nothing AndAlso m_objSelectedKeyword.ParentEntity IsNot Nothing AndAlso m_objSelectedKeyword.ParentEntity.IsCheckedOutToCurrentUser = False Then
                    m_objClauseCreateScheduleCommand.Enabled = False
                Else
                    m_objClauseCreateScheduleCommand.Enabled = True
                End If
                m_objClauseCreateScheduleCommand.Visible = True
            End If
            ' Returning here keeps keyword selections out of the entity block below, including the
            ' special-keyword call.
            Exit Sub
        End If


        If CurrentlySelectedType = enSelectionTypes.Entity Then
            ' The same choice as for keywords, but using the entity's own checkout flag. Excluded
            ' links do not count as scheduled.
            If m_objSelectedEntity.GetScheduleLinks().Any(Function(s) Not s.IsExcluded) Then
                If m_objSelectedEntity IsNot Nothing AndAlso m_objSelectedEntity.IsCheckedOutToCurrentUser = False Then
                    m_objScheduleUnscheduleCommand.Enabled = False
                Else
                    m_objScheduleUnscheduleCommand.Enabled = True
                End If
                m_objScheduleUnscheduleCommand.Visible = True
                m_objClauseCreateScheduleCommand.Enabled = False
                m_objClauseCreateScheduleCommand.Visible = False
            Else
                m_objScheduleUnscheduleCommand.Enabled = False
                m_objScheduleUnscheduleCommand.Visible = False
                If m_objSelectedEntity IsNot Nothing AndAlso m_objSelectedEntity.IsCheckedOutToCurrentUser = False Then
                    m_objClauseCreateScheduleCommand.Enabled = False
                Else
                    m_objClauseCreateScheduleCommand.Enabled = True
                End If
                m_objClauseCreateScheduleCommand.Visible = True
            End If

            ' Runs only for entity selections, after the schedule items have been settled for this
            ' popup.
            SystemEditorClauseSpecialKeywords()
        End If
    End Sub
End Class
