' Rebuilds two scope-editor dropdown submenus from the current selection, and creates, binds and
' tears down the DotNetBar commands behind the work-section editor's context menus and ribbon.
' Each submenu method deletes the generated buttons that sit after a start marker item and before
' an end marker item, inserts fresh buttons after the start marker, then enables or hides the
' related commands depending on whether any button was added. The initialise method creates every
' command field it owns, attaches its Executed handler and binds context-menu items to it. The
' cleanup method undoes this in reverse: it unbinds the items, removes each handler, disposes each
' command and clears the field. Both submenu methods set Enabled and Visible on command fields, so
' those fields must already hold commands when the submenus are rebuilt.
Imports DevComponents.DotNetBar

Partial Public Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl

    Implements ElteNex.UI.IEditorToolbar

#Region "IEditorToolbar Implementation"

    ''' <summary>
    ''' Finds the two marker items and deletes everything between them, walking from the end marker
    ''' down so each RemoveAt leaves the indexes still to visit unchanged. With the start marker at
    ''' index 0 and the end marker at 4, the loop removes 3, 2 and 1, then stops at 0 and keeps the
    ''' marker. New buttons then go in from index 1, so the end marker moves down as items are
    ''' added.
    ''' </summary>
    Private Sub ScopeEditorClauseKeywordsSubMenu()

        ' Shows the wait cursor while the submenu is rebuilt; it is set back to the default at the
        ' end.
        Cursor.Current = Cursors.WaitCursor

        Dim iFirstClauseIndex As Integer = Me.biScopeEditorClauseKeywords.SubItems.IndexOf(Me.liScopeEditorClauseKeywordsIdentifierKeywords)
        Dim iLastClauseIndex As Integer = Me.biScopeEditorClauseKeywords.SubItems.IndexOf(Me.liScopeEditorClauseKeywordsIdentifierKeywordsEnd)

        Dim iIndex As Integer = iFirstClauseIndex + 1

        ' Delete all keyword menus before adding new ones. 
        For iCounter As Integer = (iLastClauseIndex - 1) To iFirstClauseIndex Step -1

            ' Index 0 is the start marker in the traced case, so the loop stops here instead of
            ' removing it.
            If iCounter = 0 Then
                Exit For
            End If

            Dim biItem As BaseItem = Me.biScopeEditorClauseKeywords.SubItems(iCounter)
            Me.biScopeEditorClauseKeywords.SubItems.RemoveAt(iCounter)
            ' Clears the item's link to the shared command and to its keyword before disposing it,
            ' so the command is not left pointing at a disposed item.
            biItem.Command = Nothing
            biItem.CommandParameter = Nothing
            biItem.Dispose()

        Next

        ' Add identifier keywords first...
        If Not m_objSelectedEntity Is Nothing Then
            ' Only first-level keywords of the selected entity are considered. A keyword gets a
            ' button only if it is a clause identifier, is not visible and has a GuidanceID other
            ' than "U_Tpe". With no selected entity, nothing is added and iIndex stays at its
            ' starting value.
            For Each objKeyword As DorvaBex.Keyword In m_objSelectedEntity.GetFirstLevelKeywords
                If objKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.ClauseIdentifier Then
                    If objKeyword.IsVisible = False Then
                        If Not objKeyword.GuidanceID = "U_Tpe" Then
                            Dim objButtonItem As DevComponents.DotNetBar.ButtonItem
                            ' The button name includes its insert position, so names stay distinct
                            ' within one rebuild, for example "…IdentifierKeywords_1" and
                            ' "…IdentifierKeywords_2".
                            objButtonItem = New ButtonItem("biScopeEditorClauseKeywordsIdentifierKeywords_" & iIndex, objKeyword.KeywordName)
                            objButtonItem.Tag = objKeyword
                            ' Every generated button shares one command, and the CommandParameter
                            ' carries the keyword, so the command's handler can tell which keyword
                            ' was chosen.
                            objButtonItem.Command = m_objClauseKeywordsAddSpecialKeywordCommand
                            objButtonItem.CommandParameter = objKeyword
                            ' Inserting at iIndex and then incrementing it keeps the buttons in
                            ' the order the keywords were enumerated, all ahead of the end marker.
                            Me.biScopeEditorClauseKeywords.SubItems.Add(objButtonItem, iIndex)
                            iIndex += 1
                        End If
                    End If
                End If

            Next
        End If

        ' An iIndex of 1 means no button was inserted after a start marker at index 0. The parent
        ' command then stays visible but disabled, and the add command is both disabled and
        ' hidden. Otherwise both are enabled and shown.
        If iIndex = 1 Then
            m_objClauseKeywordsCommand.Enabled = False
            m_objClauseKeywordsCommand.Visible = True
            m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False
            m_objClauseKeywordsAddSpecialKeywordCommand.Visible = False
        Else
            m_objClauseKeywordsCommand.Enabled = True
            m_objClauseKeywordsCommand.Visible = True
            m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = True
            m_objClauseKeywordsAddSpecialKeywordCommand.Visible = True
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Uses the same marker-bounded delete-and-rebuild as the clause submenu, but for the selected
    ''' classification item. It can add at most one button, so iIndex ends at either its start value
    ''' or one more.
    ''' </summary>
    Private Sub ScopeEditorClassificationItemKeywordsSubMenu()

        Cursor.Current = Cursors.WaitCursor

        Dim iFirstClauseIndex As Integer = Me.biScopeEditorClassificationItemKeywords.SubItems.IndexOf(Me.liScopeEditorClassificationItemKeywordsIdentifierKeywords)
        Dim iLastClauseIndex As Integer = Me.biScopeEditorClassificationItemKeywords.SubItems.IndexOf(Me.liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd)

        Dim iIndex As Integer = iFirstClauseIndex + 1

        ' Delete all keyword menus before adding new ones. 
        For iCounter As Integer = (iLastClauseIndex - 1) To iFirstClauseIndex Step -1

            ' Stops before index 0 so that a start marker at the top of the list is kept.
            If iCounter = 0 Then
                Exit For
            End If

            Dim biItem As BaseItem = Me.biScopeEditorClassificationItemKeywords.SubItems(iCounter)
            Me.biScopeEditorClassificationItemKeywords.SubItems.RemoveAt(iCounter)
            ' Detaches the item from the shared command and from the classification item before
            ' disposing it.
            biItem.Command = Nothing
            biItem.CommandParameter = Nothing
            biItem.Dispose()

        Next

        ' Add identifier keywords first...
        If Not m_objSelectedClassificationItem Is Nothing Then
            ' A "Description" entry is offered only when the item's description status is Hidden
            ' or Parked. Any other status, or no selected item, leaves the submenu empty.
            If m_objSelectedClassificationItem.DescriptionStatus = DorvaBex.Keyword.KeywordStatuses.Hidden OrElse _
                    m_objSelectedClassificationItem.DescriptionStatus = DorvaBex.Keyword.KeywordStatuses.Parked Then
                Dim objButtonItem As DevComponents.DotNetBar.ButtonItem
                objButtonItem = New ButtonItem("biScopeEditorClassificationItemKeywordsIdentifierKeywords_" & iIndex, "Description")
                ' Tag and CommandParameter both hold the selected classification item, so the
                ' shared identifier command acts on the item that was selected when the menu was
                ' built.
                objButtonItem.Tag = m_objSelectedClassificationItem
                objButtonItem.Command = m_objClassificationItemKeywordsAddIdentifierCommand
                objButtonItem.CommandParameter = m_objSelectedClassificationItem
                Me.biScopeEditorClassificationItemKeywords.SubItems.Add(objButtonItem, iIndex)
                iIndex += 1
            End If
        End If

        ' No inserted button leaves the parent command visible but disabled and hides the
        ' add-identifier command. One inserted button enables and shows both.
        If iIndex = 1 Then
            m_objClassificationItemKeywordsCommand.Enabled = False
            m_objClassificationItemKeywordsCommand.Visible = True
            m_objClassificationItemKeywordsAddIdentifierCommand.Enabled = False
            m_objClassificationItemKeywordsAddIdentifierCommand.Visible = False
        Else
            m_objClassificationItemKeywordsCommand.Enabled = True
            m_objClassificationItemKeywordsCommand.Visible = True
            m_objClassificationItemKeywordsAddIdentifierCommand.Enabled = True
            m_objClassificationItemKeywordsAddIdentifierCommand.Visible = True
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Creates a new Command object for each context-menu and ribbon action this class owns, and
    ''' binds the context-menu items to them. Every command starts disabled except the new-clause
    ''' command. Each AddHandler here is paired with a RemoveHandler in
    ''' CleanUpWorkSectionEditorContextMenuCommands, so adding a command means changing both
    ''' methods.
    ''' </summary>
    Private Sub InitialiseWorkSectionEditorContextMenuCommands()

        ' The clause-keywords, clause-guidance and keyword-guidance commands get no Executed
        ' handler here, so only their Enabled and Visible state is driven from this code.
        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False

        m_objClauseGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objClauseGuidanceCommand.Enabled = False

        m_objDeleteClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDeleteClauseCommand.Executed, AddressOf DeleteClause
        m_objDeleteClauseCommand.Enabled = False

        m_objClauseGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        m_objNewClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewClauseCommand.Executed, AddressOf NewPrelimClause
        ' New clause is the only command created enabled, so it can be used before anything is
        ' selected.
        m_objNewClauseCommand.Enabled = True

        m_objDuplicateClauseCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objDuplicateClauseCommand.Executed, AddressOf DuplicatePrelimClause
        m_objDuplicateClauseCommand.Enabled = False

        m_objAddToOfficeMasterWSCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objAddToOfficeMasterWSCommand.Executed, AddressOf m_objAddToOfficeMasterWSCommand_Completed
        m_objAddToOfficeMasterWSCommand.Enabled = False

        m_objNewKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        m_objNewKeywordCommand.Enabled = False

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

        ' Ribbon Items Commands

        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        ' The ribbon commands are created here but are not bound to any item in this method.
        ' Several share handlers with other commands: both ribbon delete commands use
        ' DeleteSelectedItem, and the ribbon delete-keyword and new-keyword commands use the same
        ' handlers as their context-menu counterparts.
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

        m_objResetToQUAVOVEXCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Enabled = False

        ' ---------------------------------------------------------------------------------------------------
        '
        ' Cut/Copy/paste is for Work section editor only
        Me.biWorkSectionEditorCut.Command = Me.m_objCutCommand
        ' Cut, copy and paste are bound from command fields that are not created here, so those
        ' fields must be set before this runs. The cleanup method only unbinds them and does not
        ' dispose them.
        Me.biWorkSectionEditorCopy.Command = Me.m_objCopyCommand
        Me.biWorkSectionEditorPaste.Command = Me.m_objPasteCommand

        ' Clause Guidance context menu
        Me.biWorkSectionEditorClauseGuidance.Command = Me.m_objClauseGuidanceCommand
        Me.biWorkSectionEditorClauseGuidanceAddUserNote.Command = Me.m_objClauseGuidanceAddUserNoteCommand

        ' Clause context menu
        Me.biWorkSectionEditorNewClause.Command = Me.m_objNewClauseCommand
        Me.biWorkSectionEditorDuplicateClause.Command = Me.m_objDuplicateClauseCommand
        ' The add-to-office-master command's Executed event is handled by a method named as a
        ' completion handler. The cleanup method removes that same handler.
        Me.biWorkSectionEditorAddToOfficeMaster.Command = Me.m_objAddToOfficeMasterWSCommand
        Me.biWorkSectionEditorDeleteClause.Command = Me.m_objDeleteClauseCommand

        ' Keyword context menu
        Me.biWorkSectionEditorNewKeyword.Command = Me.m_objNewKeywordCommand
        Me.biWorkSectionEditorParkKeyword.Command = Me.m_objParkKeywordCommand
        Me.biWorkSectionEditorUnParkKeyword.Command = Me.m_objUnParkKeywordCommand
        Me.biWorkSectionEditorDeleteKeyword.Command = Me.m_objDeleteKeywordCommand

        ' Keyword Guidance context menu
        Me.biWorkSectionEditorParkKeyword.Command = Me.m_objParkKeywordCommand
        Me.biWorkSectionEditorUnParkKeyword.Command = Me.m_objUnParkKeywordCommand
        Me.biWorkSectionEditorDeleteKeyword.Command = Me.m_objDeleteKeywordCommand
        Me.biWorksectionEditorKeywordMoveUp.Command = Me.m_objMoveKeywordUpCommand
        Me.biWorkSectionEditorKeywordMoveDown.Command = Me.m_objMoveKeywordDownCommand
        ' Decrease list level is bound to the outdent command, and increase list level to the
        ' indent command.
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Command = Me.m_objOutdentKeywordCommand
        Me.biWorksectionEditorKeywordIncreaseListLevel.Command = Me.m_objIndentKeywordCommand
        Me.biWorkSectionEditorKeywordGuidance.Command = Me.m_objKeywordGuidanceCommand
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote.Command = Me.m_objKeywordGuidanceAddUserNoteCommand

    End Sub

    ''' <summary>
    ''' Tears down what InitialiseWorkSectionEditorContextMenuCommands set up. It first unbinds the
    ''' menu items so no item keeps a disposed command, then removes each handler, disposes the
    ''' command and sets its field to Nothing. Every command field is dereferenced without a check,
    ''' so calling this before initialisation, or a second time, raises a NullReferenceException.
    ''' </summary>
    Private Sub CleanUpWorkSectionEditorContextMenuCommands()

        ' Clear down Ribbon Commands
        Me.biWorkSectionEditorCut.Command = Nothing
        Me.biWorkSectionEditorCopy.Command = Nothing
        Me.biWorkSectionEditorPaste.Command = Nothing

        Me.biWorkSectionEditorClauseGuidance.Command = Nothing
        Me.biWorkSectionEditorClauseGuidanceAddUserNote.Command = Nothing
        ' The edit-note and delete-note items are cleared here even though the initialise method
        ' never binds them; setting Nothing removes whatever command was given to them elsewhere.
        Me.biWorkSectionEditorClauseGuidanceEditUserNote.Command = Nothing
        Me.biWorkSectionEditorClauseGuidanceDeleteUserNote.Command = Nothing

        Me.biWorkSectionEditorNewClause.Command = Nothing
        Me.biWorkSectionEditorDeleteClause.Command = Nothing
        Me.biWorkSectionEditorNewKeyword.Command = Nothing
        Me.biWorkSectionEditorDeleteKeyword.Command = Nothing
        Me.biWorkSectionEditorParkKeyword.Command = Nothing
        Me.biWorkSectionEditorUnParkKeyword.Command = Nothing
        Me.biWorkSectionEditorDeleteKeyword.Command = Nothing

        Me.biWorkSectionEditorKeywordGuidance.Command = Nothing
        Me.biWorksectionEditorKeywordMoveUp.Command = Nothing
        Me.biWorkSectionEditorKeywordMoveDown.Command = Nothing
        Me.biWorkSectionEditorKeywordDecreaseListLevel.Command = Nothing
        Me.biWorksectionEditorKeywordIncreaseListLevel.Command = Nothing
        Me.biWorkSectionEditorKeywordGuidanceAddUserNote.Command = Nothing
        Me.biWorkSectionEditorKeywordGuidanceEditUserNote.Command = Nothing
        Me.biWorkSectionEditorKeywordGuidanceDeleteUserNote.Command = Nothing

        ' Commands created without a handler are only disposed and cleared.
        Me.m_objClauseKeywordsCommand.Dispose()
        Me.m_objClauseKeywordsCommand = Nothing

        Me.m_objClauseGuidanceCommand.Dispose()
        Me.m_objClauseGuidanceCommand = Nothing

        ' RemoveHandler must name the same method that AddHandler used, or the subscription stays
        ' in place.
        RemoveHandler Me.m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        Me.m_objClauseGuidanceAddUserNoteCommand.Dispose()
        Me.m_objClauseGuidanceAddUserNoteCommand = Nothing

        RemoveHandler Me.m_objNewClauseCommand.Executed, AddressOf NewPrelimClause
        Me.m_objNewClauseCommand.Dispose()
        Me.m_objNewClauseCommand = Nothing

        RemoveHandler Me.m_objDuplicateClauseCommand.Executed, AddressOf DuplicatePrelimClause
        Me.m_objDuplicateClauseCommand.Dispose()
        Me.m_objDuplicateClauseCommand = Nothing

        RemoveHandler Me.m_objAddToOfficeMasterWSCommand.Executed, AddressOf m_objAddToOfficeMasterWSCommand_Completed
        Me.m_objAddToOfficeMasterWSCommand.Dispose()
        Me.m_objAddToOfficeMasterWSCommand = Nothing

        RemoveHandler Me.m_objDeleteClauseCommand.Executed, AddressOf DeleteClause
        Me.m_objDeleteClauseCommand.Dispose()
        Me.m_objDeleteClauseCommand = Nothing

        RemoveHandler Me.m_objParkKeywordCommand.Executed, AddressOf ParkKeyword
        Me.m_objParkKeywordCommand.Dispose()
        Me.m_objParkKeywordCommand = Nothing

        RemoveHandler Me.m_objUnParkKeywordCommand.Executed, AddressOf MakeKeywordVisible
        Me.m_objUnParkKeywordCommand.Dispose()
        Me.m_objUnParkKeywordCommand = Nothing

        RemoveHandler Me.m_objDeleteKeywordCommand.Executed, AddressOf DeleteKeyword
        Me.m_objDeleteKeywordCommand.Dispose()
        Me.m_objDeleteKeywordCommand = Nothing

        Me.m_objKeywordGuidanceCommand.Dispose()
        Me.m_objKeywordGuidanceCommand = Nothing

        RemoveHandler Me.m_objKeywordGuidanceAddUserNoteCommand.Executed, AddressOf KeywordGuidanceAddUserNote
        Me.m_objKeywordGuidanceAddUserNoteCommand.Dispose()
        Me.m_objKeywordGuidanceAddUserNoteCommand = Nothing

        ' The NewKeyword handler is removed from the context-menu command here and from the ribbon
        ' command further down, because each command holds its own subscription.
        RemoveHandler Me.m_objNewKeywordCommand.Executed, AddressOf NewKeyword
        Me.m_objNewKeywordCommand.Dispose()
        Me.m_objNewKeywordCommand = Nothing

        RemoveHandler Me.m_objMoveKeywordDownCommand.Executed, AddressOf MoveKeywordDown
        Me.m_objMoveKeywordDownCommand.Dispose()
        Me.m_objMoveKeywordDownCommand = Nothing

        RemoveHandler Me.m_objMoveKeywordUpCommand.Executed, AddressOf MoveKeywordUp
        Me.m_objMoveKeywordUpCommand.Dispose()
        Me.m_objMoveKeywordUpCommand = Nothing

        RemoveHandler Me.m_objIndentKeywordCommand.Executed, AddressOf IndentKeyword
        Me.m_objIndentKeywordCommand.Dispose()
        Me.m_objIndentKeywordCommand = Nothing

        RemoveHandler Me.m_objOutdentKeywordCommand.Executed, AddressOf OutdentKeyword
        Me.m_objOutdentKeywordCommand.Dispose()
        Me.m_objOutdentKeywordCommand = Nothing

        ' Ribbon Items Commands

        RemoveHandler Me.m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        ' Ribbon commands are torn down the same way as the context-menu commands, even though
        ' this class binds them to no items.
        Me.m_objAddGuidanceNoteRibbonCommand.Dispose()
        Me.m_objAddGuidanceNoteRibbonCommand = Nothing

        RemoveHandler Me.m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        Me.m_objParkRibbonCommand.Dispose()
        Me.m_objParkRibbonCommand = Nothing

        RemoveHandler Me.m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        Me.m_objDeleteSystemRibbonCommand.Dispose()
        Me.m_objDeleteSystemRibbonCommand = Nothing

        ' The system and clause ribbon delete commands each subscribed DeleteSelectedItem
        ' separately, so each removes it separately.
        RemoveHandler Me.m_objDeleteClauseRibbonCommand.Executed, AddressOf DeleteSelectedItem
        Me.m_objDeleteClauseRibbonCommand.Dispose()
        Me.m_objDeleteClauseRibbonCommand = Nothing

        RemoveHandler Me.m_objDeleteKeywordRibbonCommand.Executed, AddressOf DeleteKeyword
        Me.m_objDeleteKeywordRibbonCommand.Dispose()
        Me.m_objDeleteKeywordRibbonCommand = Nothing

        RemoveHandler Me.m_objNewKeywordRibbonCommand.Executed, AddressOf NewKeyword
        Me.m_objNewKeywordRibbonCommand.Dispose()
        Me.m_objNewKeywordRibbonCommand = Nothing

        RemoveHandler Me.m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        Me.m_objSetClauseSuffixRibbonCommand.Dispose()
        Me.m_objSetClauseSuffixRibbonCommand = Nothing

        ' This is the last command the initialise method creates, so after this every command
        ' field it created is Nothing.
        RemoveHandler Me.m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        Me.m_objResetToQUAVOVEXCommand.Dispose()
        Me.m_objResetToQUAVOVEXCommand = Nothing

    End Sub

#End Region

End Class
