Imports DevComponents.DotNetBar

Partial Class ucSpecificationEditor

    Inherits System.Windows.Forms.UserControl

    Private Sub InitialiseSystemEditorContextMenuCommands()
        ' Cannot create buttons directly inside the menus (they have to be in a separate commands folder above the menu item so it does not show duplicated submenu items)
        ' So we need a separate command here for each button and link them during creation and after
        m_objNewClauseCommand = New Command
        AddHandler m_objNewClauseCommand.Executed, AddressOf Me.NewClause
        m_objNewClauseCommand.Enabled = False

        m_objParkClauseCommand = New Command
        AddHandler m_objParkClauseCommand.Executed, AddressOf Me.ParkClause
        m_objParkClauseCommand.Enabled = False

        m_objUnParkClauseCommand = New Command
        AddHandler m_objUnParkClauseCommand.Executed, AddressOf Me.UnParkClause
        m_objUnParkClauseCommand.Enabled = False

        m_objDeleteClauseCommand = New Command
        AddHandler m_objDeleteClauseCommand.Executed, AddressOf Me.DeleteClause
        m_objDeleteClauseCommand.Enabled = False

        m_objClauseKeywordsCommand = New Command
        m_objClauseKeywordsCommand.Enabled = False

        m_objClauseGuidanceCommand = New Command
        m_objClauseGuidanceCommand.Enabled = False

        m_objClauseGuidanceAddUserNoteCommand = New Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        m_objClauseGuidanceEditUserNoteCommand = New Command
        AddHandler m_objClauseGuidanceEditUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceEditUserNote
        m_objClauseGuidanceEditUserNoteCommand.Enabled = False

        m_objClauseGuidanceDeleteUserNoteCommand = New Command
        AddHandler m_objClauseGuidanceDeleteUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceDeleteUserNote
        m_objClauseGuidanceDeleteUserNoteCommand.Enabled = False

        m_objClauseKeywordsAddSpecialKeywordCommand = New Command
        AddHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf Me.ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False

        m_objAddToOfficeMasterSystemCommand = New Command
        AddHandler m_objAddToOfficeMasterSystemCommand.Executed, AddressOf m_objAddToOfficeMasterSystemCommand_Completed
        m_objAddToOfficeMasterSystemCommand.Enabled = False

        m_objNewKeywordCommand = New Command
        AddHandler m_objNewKeywordCommand.Executed, AddressOf Me.NewKeyword
        m_objNewKeywordCommand.Enabled = False

        m_objParkKeywordCommand = New Command
        AddHandler m_objParkKeywordCommand.Executed, AddressOf Me.ParkKeyword
        m_objParkKeywordCommand.Enabled = False

        m_objUnParkKeywordCommand = New Command
        AddHandler m_objUnParkKeywordCommand.Executed, AddressOf Me.MakeKeywordVisible
        m_objUnParkKeywordCommand.Enabled = False

        m_objDeleteKeywordCommand = New Command
        AddHandler m_objDeleteKeywordCommand.Executed, AddressOf Me.DeleteKeyword
        m_objDeleteKeywordCommand.Enabled = False

        m_objMoveKeywordDownCommand = New Command
        AddHandler m_objMoveKeywordDownCommand.Executed, AddressOf Me.MoveKeywordDown
        m_objMoveKeywordDownCommand.Enabled = False

        m_objMoveKeywordUpCommand = New Command
        AddHandler m_objMoveKeywordUpCommand.Executed, AddressOf Me.MoveKeywordUp
        m_objMoveKeywordUpCommand.Enabled = False

        m_objIndentKeywordCommand = New Command
        AddHandler m_objIndentKeywordCommand.Executed, AddressOf Me.IndentKeyword
        m_objIndentKeywordCommand.Enabled = False

        m_objOutdentKeywordCommand = New Command
        AddHandler m_objOutdentKeywordCommand.Executed, AddressOf Me.OutdentKeyword
        m_objOutdentKeywordCommand.Enabled = False

        m_objKeywordGuidanceCommand = New Command
        m_objKeywordGuidanceCommand.Enabled = False

        m_objKeywordGuidanceAddUserNoteCommand = New Command
        AddHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

        m_objKeywordGuidanceEditUserNoteCommand = New Command
        AddHandler m_objKeywordGuidanceEditUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceEditUserNote
        m_objKeywordGuidanceEditUserNoteCommand.Enabled = False

        m_objKeywordGuidanceDeleteUserNoteCommand = New Command
        AddHandler m_objKeywordGuidanceDeleteUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceDeleteUserNote
        m_objKeywordGuidanceDeleteUserNoteCommand.Enabled = False

        m_objKeywordSetAsIdentifierCommand = New Command
        AddHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf Me.KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Enabled = False

        m_objScheduleUnscheduleCommand = New Command
        AddHandler m_objScheduleUnscheduleCommand.Executed, AddressOf Me.ScheduleUnScheduleEntity
        m_objScheduleUnscheduleCommand.Enabled = True

        m_objClauseCreateScheduleCommand = New Command
        AddHandler m_objClauseCreateScheduleCommand.Executed, AddressOf Me.ClauseCreateSchedule
        m_objClauseCreateScheduleCommand.Enabled = False

        m_objClauseResetToQUAVOVEXCommand = New Command
        AddHandler m_objClauseResetToQUAVOVEXCommand.Executed, AddressOf Me.ClauseResetToQUAVOVEX
        m_objClauseResetToQUAVOVEXCommand.Enabled = False

        ' Ribbon Commands
        m_objAddGuidanceNoteRibbonCommand = New Command
        AddHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf Me.GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Enabled = False

        m_objParkRibbonCommand = New Command
        AddHandler m_objParkRibbonCommand.Executed, AddressOf Me.ParkSelectedItem
        m_objParkRibbonCommand.Enabled = False

        m_objDeleteSystemRibbonCommand = New Command
        AddHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf Me.DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Enabled = False

        m_objDeleteClauseRibbonCommand = New Command
        AddHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf Me.DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Enabled = False

        m_objDeleteKeywordRibbonCommand = New Command
        AddHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf Me.DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Enabled = False

        m_objNewKeywordRibbonCommand = New Command
        AddHandler m_objNewKeywordRibbonCommand.Executed, AddressOf Me.NewKeyword
        m_objNewKeywordRibbonCommand.Enabled = False

        m_objSetClauseSuffixRibbonCommand = New Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf Me.KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        m_objResetToQUAVOVEXCommand = New Command
        AddHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf Me.ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Enabled = False

        m_objScheduleClauseRibbonCommand = New Command
        AddHandler m_objScheduleClauseRibbonCommand.Executed, AddressOf Me.ClauseCreateSchedule
        m_objScheduleClauseRibbonCommand.Enabled = False

        ' complete the commands for the system tree by command routing
        biSystemEditorCut.Command = m_objCutCommand
        biSystemEditorCopy.Command = m_objCopyCommand
        biSystemEditorPaste.Command = m_objPasteCommand

        biSystemEditorParkClause.Command = m_objParkClauseCommand
        biSystemEditorUnParkClause.Command = m_objUnParkClauseCommand
        biSystemEditorDeleteClause.Command = m_objDeleteClauseCommand

        biSystemEditorClauseKeywords.Command = m_objClauseKeywordsCommand
        biSystemEditorClauseGuidance.Command = m_objClauseGuidanceCommand

        biSystemEditorClauseGuidanceAddUserNote.Command = m_objClauseGuidanceAddUserNoteCommand
        biSystemEditorClauseGuidanceEditUserNote.Command = m_objClauseGuidanceEditUserNoteCommand
        biSystemEditorClauseGuidanceDeleteUserNote.Command = m_objClauseGuidanceDeleteUserNoteCommand
        biSystemEditorUnscheduleEntity.Command = m_objScheduleUnscheduleCommand
        biSystemEditorCreateNewSchedule.Command = m_objClauseCreateScheduleCommand

        biSystemEditorAddToOfficeMaster.Command = m_objAddToOfficeMasterSystemCommand

        ' complete the commands for the keywords tree by command routing
        biSystemEditorNewKeyword.Command = m_objNewKeywordCommand
        biSystemEditorParkKeyword.Command = m_objParkKeywordCommand
        biSystemEditorUnParkKeyword.Command = m_objUnParkKeywordCommand
        biSystemEditorDeleteKeyword.Command = m_objDeleteKeywordCommand
        biSystemEditorKeywordMoveUp.Command = m_objMoveKeywordUpCommand
        biSystemEditorKeywordMoveDown.Command = m_objMoveKeywordDownCommand
        biSystemEditorKeywordDecreaseListLevel.Command = m_objOutdentKeywordCommand
        biSystemEditorKeywordIncreaseListLevel.Command = m_objIndentKeywordCommand
        biSystemEditorKeywordGuidance.Command = m_objKeywordGuidanceCommand
        biSystemEditorKeywordGuidanceAddUserNote.Command = m_objKeywordGuidanceAddUserNoteCommand
        biSystemEditorKeywordGuidanceEditUserNote.Command = m_objKeywordGuidanceEditUserNoteCommand
        biSystemEditorKeywordGuidanceDeleteUserNote.Command = m_objKeywordGuidanceDeleteUserNoteCommand
        biSystemEditorKeywordSetIdentifier.Command = m_objKeywordSetAsIdentifierCommand

    End Sub

    ''' <summary>
    ''' Clean up the Right Click menu items and commands.
    ''' </summary>
    Private Sub CleanUpSystemEditorContextMenuCommands()
        ' Clean up all the commands to make sure we do not have too many event handlers (that would be executed many times)

        biSystemEditorCut.Command = Nothing
        biSystemEditorCopy.Command = Nothing
        biSystemEditorPaste.Command = Nothing

        biSystemEditorParkClause.Command = Nothing
        biSystemEditorUnParkClause.Command = Nothing
        biSystemEditorDeleteClause.Command = Nothing

        biSystemEditorClauseKeywords.Command = Nothing
        biSystemEditorClauseGuidance.Command = Nothing

        biSystemEditorClauseGuidanceAddUserNote.Command = Nothing
        biSystemEditorClauseGuidanceEditUserNote.Command = Nothing
        biSystemEditorClauseGuidanceDeleteUserNote.Command = Nothing
        biSystemEditorUnscheduleEntity.Command = Nothing
        biSystemEditorCreateNewSchedule.Command = Nothing

        biSystemEditorAddToOfficeMaster.Command = Nothing

        biSystemEditorNewKeyword.Command = Nothing
        biSystemEditorParkKeyword.Command = Nothing
        biSystemEditorUnParkKeyword.Command = Nothing
        biSystemEditorDeleteKeyword.Command = Nothing
        biSystemEditorKeywordMoveUp.Command = Nothing
        biSystemEditorKeywordMoveDown.Command = Nothing
        biSystemEditorKeywordDecreaseListLevel.Command = Nothing
        biSystemEditorKeywordIncreaseListLevel.Command = Nothing
        biSystemEditorKeywordGuidance.Command = Nothing
        biSystemEditorKeywordGuidanceAddUserNote.Command = Nothing
        biSystemEditorKeywordGuidanceEditUserNote.Command = Nothing
        biSystemEditorKeywordGuidanceDeleteUserNote.Command = Nothing
        biSystemEditorKeywordSetIdentifier.Command = Nothing

        RemoveHandler m_objNewClauseCommand.Executed, AddressOf Me.NewClause
        m_objNewClauseCommand.Dispose()
        m_objNewClauseCommand = Nothing

        RemoveHandler m_objParkClauseCommand.Executed, AddressOf Me.ParkClause
        m_objParkClauseCommand.Dispose()
        m_objParkClauseCommand = Nothing

        RemoveHandler m_objUnParkClauseCommand.Executed, AddressOf Me.UnParkClause
        m_objUnParkClauseCommand.Dispose()
        m_objUnParkClauseCommand = Nothing

        RemoveHandler m_objDeleteClauseCommand.Executed, AddressOf Me.DeleteClause
        m_objDeleteClauseCommand.Dispose()
        m_objDeleteClauseCommand = Nothing

        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing

        m_objClauseGuidanceCommand.Dispose()
        m_objClauseGuidanceCommand = Nothing

        RemoveHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Dispose()
        m_objClauseGuidanceAddUserNoteCommand = Nothing

        RemoveHandler m_objClauseGuidanceEditUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceEditUserNote
        m_objClauseGuidanceEditUserNoteCommand.Dispose()
        m_objClauseGuidanceEditUserNoteCommand = Nothing

        RemoveHandler m_objClauseGuidanceDeleteUserNoteCommand.Executed, AddressOf Me.ClauseGuidanceDeleteUserNote
        m_objClauseGuidanceDeleteUserNoteCommand.Dispose()
        m_objClauseGuidanceDeleteUserNoteCommand = Nothing

        RemoveHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf Me.ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Dispose()
        m_objClauseKeywordsAddSpecialKeywordCommand = Nothing

        RemoveHandler m_objScheduleUnscheduleCommand.Executed, AddressOf Me.ScheduleUnScheduleEntity
        m_objScheduleUnscheduleCommand.Dispose()
        m_objScheduleUnscheduleCommand = Nothing

        RemoveHandler m_objClauseCreateScheduleCommand.Executed, AddressOf Me.ClauseCreateSchedule
        m_objClauseCreateScheduleCommand.Dispose()
        m_objClauseCreateScheduleCommand = Nothing

        RemoveHandler m_objClauseResetToQUAVOVEXCommand.Executed, AddressOf Me.ClauseResetToQUAVOVEX
        m_objClauseResetToQUAVOVEXCommand.Dispose()
        m_objClauseResetToQUAVOVEXCommand = Nothing

        RemoveHandler m_objAddToOfficeMasterSystemCommand.Executed, AddressOf m_objAddToOfficeMasterSystemCommand_Completed
        m_objAddToOfficeMasterSystemCommand.Dispose()
        m_objAddToOfficeMasterSystemCommand = Nothing

        RemoveHandler m_objNewKeywordCommand.Executed, AddressOf Me.NewKeyword
        m_objNewKeywordCommand.Dispose()
        m_objNewKeywordCommand = Nothing

        RemoveHandler m_objParkKeywordCommand.Executed, AddressOf Me.ParkKeyword
        m_objParkKeywordCommand.Dispose()
        m_objParkKeywordCommand = Nothing

        RemoveHandler m_objUnParkKeywordCommand.Executed, AddressOf Me.MakeKeywordVisible
        m_objUnParkKeywordCommand.Dispose()
        m_objUnParkKeywordCommand = Nothing

        RemoveHandler m_objDeleteKeywordCommand.Executed, AddressOf Me.DeleteKeyword
        m_objDeleteKeywordCommand.Dispose()
        m_objDeleteKeywordCommand = Nothing

        RemoveHandler m_objMoveKeywordDownCommand.Executed, AddressOf Me.MoveKeywordDown
        m_objMoveKeywordDownCommand.Dispose()
        m_objMoveKeywordDownCommand = Nothing

        RemoveHandler m_objMoveKeywordUpCommand.Executed, AddressOf Me.MoveKeywordUp
        m_objMoveKeywordUpCommand.Dispose()
        m_objMoveKeywordUpCommand = Nothing

        RemoveHandler m_objIndentKeywordCommand.Executed, AddressOf Me.IndentKeyword
        m_objIndentKeywordCommand.Dispose()
        m_objIndentKeywordCommand = Nothing

        RemoveHandler m_objOutdentKeywordCommand.Executed, AddressOf Me.OutdentKeyword
        m_objOutdentKeywordCommand.Dispose()
        m_objOutdentKeywordCommand = Nothing

        m_objKeywordGuidanceCommand.Dispose()
        m_objKeywordGuidanceCommand = Nothing

        RemoveHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Dispose()
        m_objKeywordGuidanceAddUserNoteCommand = Nothing

        RemoveHandler m_objKeywordGuidanceEditUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceEditUserNote
        m_objKeywordGuidanceEditUserNoteCommand.Dispose()
        m_objKeywordGuidanceEditUserNoteCommand = Nothing

        RemoveHandler m_objKeywordGuidanceDeleteUserNoteCommand.Executed, AddressOf Me.KeywordGuidanceDeleteUserNote
        m_objKeywordGuidanceDeleteUserNoteCommand.Dispose()
        m_objKeywordGuidanceDeleteUserNoteCommand = Nothing

        RemoveHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf Me.KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Dispose()
        m_objKeywordSetAsIdentifierCommand = Nothing

        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf Me.GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing

        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf Me.ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing

        RemoveHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf Me.DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Dispose()
        m_objDeleteSystemRibbonCommand = Nothing

        RemoveHandler m_objDeleteClauseRibbonCommand.Executed, AddressOf Me.DeleteSelectedItem
        m_objDeleteClauseRibbonCommand.Dispose()
        m_objDeleteClauseRibbonCommand = Nothing

        RemoveHandler m_objDeleteKeywordRibbonCommand.Executed, AddressOf Me.DeleteKeyword
        m_objDeleteKeywordRibbonCommand.Dispose()
        m_objDeleteKeywordRibbonCommand = Nothing

        RemoveHandler m_objNewKeywordRibbonCommand.Executed, AddressOf Me.NewKeyword
        m_objNewKeywordRibbonCommand.Dispose()
        m_objNewKeywordRibbonCommand = Nothing

        RemoveHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf Me.KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Dispose()
        m_objSetClauseSuffixRibbonCommand = Nothing

        RemoveHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf Me.ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Dispose()
        m_objResetToQUAVOVEXCommand = Nothing

        RemoveHandler m_objScheduleClauseRibbonCommand.Executed, AddressOf Me.ClauseCreateSchedule
        m_objScheduleClauseRibbonCommand.Dispose()
        m_objScheduleClauseRibbonCommand = Nothing

    End Sub
End Class
