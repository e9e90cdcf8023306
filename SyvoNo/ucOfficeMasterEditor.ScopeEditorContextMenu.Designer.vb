Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

    Private Sub InitialiseScopeEditorContextMenuCommands()
        'Set up the Scope Editor commands
        'Clause
        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False

        m_objClauseGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objClauseGuidanceCommand.Enabled = False

        m_objClauseGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        m_objClauseKeywordsAddSpecialKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False

        'Keyword
        m_objParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        m_objParkKeywordCommand.Enabled = False

        m_objUnParkKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        m_objUnParkKeywordCommand.Enabled = False

        m_objDeleteKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        m_objDeleteKeywordCommand.Enabled = False

        m_objKeywordGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objKeywordGuidanceCommand.Enabled = False

        m_objKeywordGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

        m_objKeywordSetAsIdentifierCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objKeywordSetAsIdentifierCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objKeywordSetAsIdentifierCommand.Enabled = False

        m_objClassificationItemKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClassificationItemKeywordsCommand.Enabled = False

        m_objClassificationItemKeywordsAddIdentifierCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClassificationItemKeywordsAddIdentifierCommand.Executed, AddressOf ClassificationItemAddIdentifier
        m_objClassificationItemKeywordsAddIdentifierCommand.Enabled = False

        'Ribbon groups with associated commands
        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        m_objAddGuidanceNoteRibbonCommand.Enabled = False

        m_objParkRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Enabled = False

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

        m_objSetClauseSuffixRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        biScopeEditorCut.Command = m_objCutCommand
        biScopeEditorCopy.Command = m_objCopyCommand
        biScopeEditorPaste.Command = m_objPasteCommand

        'Clause
        biScopeEditorClauseKeywords.Command = m_objClauseKeywordsCommand
        biScopeEditorClauseGuidance.Command = m_objClauseGuidanceCommand
        biScopeEditorClauseGuidanceAddUserNote.Command = m_objClauseGuidanceAddUserNoteCommand

        'Keyword
        biScopeEditorKeywordParkKeyword.Command = m_objParkKeywordCommand
        biScopeEditorKeywordUnParkKeyword.Command = m_objUnParkKeywordCommand
        biScopeEditorKeywordDeleteKeyword.Command = m_objDeleteKeywordCommand
        biScopeEditorKeywordGuidance.Command = m_objKeywordGuidanceCommand
        biScopeEditorKeywordGuidanceAddUserNote.Command = m_objKeywordGuidanceAddUserNoteCommand
        biScopeEditorKeywordSetIdentifier.Command = m_objKeywordSetAsIdentifierCommand

        biScopeEditorClassificationItemKeywords.Command = m_objClassificationItemKeywordsCommand

    End Sub

End Class
