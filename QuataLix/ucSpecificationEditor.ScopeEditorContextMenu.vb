' Builds, refreshes and tears down the commands behind the scope editor's context menu and the
' related ribbon buttons of the specification editor. InitialiseScopeEditorContextMenuCommands
' creates each command disabled, wires its Executed handler and binds it to menu items.
' CleanUpScopeEditorContextMenuCommands reverses that work and dereferences every field without
' checks, so it must run only after initialisation, and only once. UpdateScopeEditorContextMenu
' sets Enabled and Visible from CurrentlySelectedType and the selected object's status. The popup
' handler adjusts the guidance-note commands and rebuilds keyword submenus just before the menu
' opens, while SystemEditorClauseSpecialKeywords regenerates the hidden-keyword buttons of the
' system editor clause menu.
#Region "Imports"

Imports DorvaBex
Imports DorvaBex.DbInterface
Imports ElteNex
Imports ElteNex.UI
Imports ElteNex.UI.ScopeEditor
Imports QuataLix.Dialogs
Imports QuataLix.CommandPatternClassesGeneral
Imports QuataLix.CommandPatternClassesScopeEditor
Imports QuataLix.CommandPatternClassesValueEditor
Imports QuataLix.CommandPatternClassesClassificationItem
Imports QuataLix.CommandPatternClassesClassificationItemKeyword
Imports QuataLix.CommandPatternClassesReferenceEditor
Imports QuataLix.ApplicationSettings
Imports QuataLix.ReferencePanels
Imports SelmeLia.QUAVOVEXMultiplayerApp
Imports QUAVOVEXSpecificationUtil

#End Region

Public Partial Class ucSpecificationEditor
    Inherits UserControl
    Implements ElteNex.UI.IEditorToolbar

    ''' <summary>
    ''' Rebuilds two generated regions inside biSystemEditorClauseKeywords: identifier keywords
    ''' between liSystemEditorClauseKeywordsIdentifierKeywords and its End label, and relational
    ''' keywords between liSystemEditorClauseKeywordsRelationalKeywords and its End label. Each
    ''' region is emptied and then refilled with one button per hidden keyword of the selected
    ''' entity. The marker labels are never removed, so the method can be called repeatedly. The
    ''' enabled state it leaves on the clause keyword commands overrides whatever
    ''' UpdateScopeEditorContextMenu set earlier.
    ''' </summary>
    Private Sub SystemEditorClauseSpecialKeywords()

        Dim iStartIndex As Integer
        Dim iEndIndex As Integer
        Dim iNextIndex As Integer
        Dim bIKVisible As Boolean = False
        Dim bRKVisible As Boolean = False
        Dim objUniversalKeywords() As DorvaBex.Keyword
        Dim objRelationalKeywords() As DorvaBex.Keyword
        Dim objButtonItem As DevComponents.DotNetBar.ButtonItem

        ' The wait cursor stays in effect only until the reset to Cursors.Default at the end of
        ' this method.
        Cursor.Current = Cursors.WaitCursor

        ' Both marker labels are expected to be in SubItems; their positions bound the region to
        ' clear. iNextIndex only feeds the generated item names, never the insert position.
        iStartIndex = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywords)
        iEndIndex = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywordsEnd)
        iNextIndex = iStartIndex + 1

        ' Remove all entries between linklabel and end label
        If iEndIndex - 1 <> iStartIndex Then
            ' Removal runs backwards so that RemoveAt never shifts an index the loop has yet to
            ' visit. For example, with the start label at 3 and the end label at 6, items 5 and
            ' then 4 are removed. When the end label sits right after the start label, the guard
            ' above skips the loop. Command and CommandParameter are cleared before Dispose so the
            ' discarded items stop referencing the shared command, which outlives each rebuild.
            For n As Integer = iEndIndex - 1 To iStartIndex + 1 Step -1
                Dim objBaseItem As DevComponents.DotNetBar.BaseItem = biSystemEditorClauseKeywords.SubItems(n)
                biSystemEditorClauseKeywords.SubItems.RemoveAt(n)
                objBaseItem.Command = Nothing
                objBaseItem.CommandParameter = Nothing
                objBaseItem.Dispose()
            Next
        End If

        ' Entries are generated only in the System editor with an entity selected; otherwise the
        ' region stays empty and bIKVisible stays False, hiding the header label.
        If m_EditorType = EditorTypes.System AndAlso Not m_objSelectedEntity Is Nothing Then

            objUniversalKeywords = m_objSelectedEntity.GetUniversalKeywords

            For Each objKeyword As DorvaBex.Keyword In objUniversalKeywords

                ' Only keywords that are not currently visible are offered, and a keyword whose
                ' GuidanceID is "U_Tpe" is left out of this identifier list even when hidden.
                If Not objKeyword.IsVisible AndAlso objKeyword.GuidanceID <> "U_Tpe" Then

                    ' Names carry a running suffix: with the start label at index 3, the first
                    ' button is named ..._4 and the next ..._5.
                    objButtonItem = New DevComponents.DotNetBar.ButtonItem("biSystemEditorClauseKeywordsIdentifierKeywords_" & iNextIndex, objKeyword.KeywordName)

                    objButtonItem.Tag = objKeyword
                    ' Every generated button shares one command, so ClauseKeywordAddSpecialKeyword
                    ' learns which keyword was chosen only through CommandParameter. Tag holds the
                    ' same keyword.
                    objButtonItem.Command = m_objClauseKeywordsAddSpecialKeywordCommand
                    objButtonItem.CommandParameter = objKeyword

                    ' The End label's index is looked up again for each insert because each
                    ' insertion pushes it down by one. Inserting just before it keeps the buttons
                    ' in the order GetUniversalKeywords returned them.
                    biSystemEditorClauseKeywords.SubItems.Insert(biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywordsEnd), objButtonItem)

                    iNextIndex += 1

                    bIKVisible = True

                End If

            Next

        End If

        ' The section header is shown only when at least one button was generated for it.
        liSystemEditorClauseKeywordsIdentifierKeywords.Visible = bIKVisible

        ' Positions are read afresh because the identifier pass may have added or removed items
        ' above the relational markers.
        iStartIndex = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywords)
        iEndIndex = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywordsEnd)
        iNextIndex = iStartIndex + 1

        ' Remove all entries between linklabel and end label
        If iEndIndex - 1 <> iStartIndex Then
            For n As Integer = iEndIndex - 1 To iStartIndex + 1 Step -1
                Dim objBaseItem As DevComponents.DotNetBar.BaseItem = biSystemEditorClauseKeywords.SubItems(n)
                biSystemEditorClauseKeywords.SubItems.RemoveAt(n)
                objBaseItem.Command = Nothing
                objBaseItem.CommandParameter = Nothing
                objBaseItem.Dispose()
            Next
        End If

        If m_EditorType = EditorTypes.System AndAlso Not m_objSelectedEntity Is Nothing Then

            objRelationalKeywords = m_objSelectedEntity.GetRelationalKeywords

            For Each objKeyword As DorvaBex.Keyword In objRelationalKeywords

                ' Unlike the identifier pass, no GuidanceID is excluded here; every hidden
                ' relational keyword becomes a button.
                If Not objKeyword.IsVisible Then

                    objButtonItem = New DevComponents.DotNetBar.ButtonItem("biSystemEditorClauseKeywordsRelationalKeywords_" & iNextIndex, objKeyword.KeywordName)

                    objButtonItem.Tag = objKeyword
                    objButtonItem.Command = m_objClauseKeywordsAddSpecialKeywordCommand
                    objButtonItem.CommandParameter = objKeyword

                    biSystemEditorClauseKeywords.SubItems.Insert(biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywordsEnd), objButtonItem)

                    iNextIndex += 1

                    bRKVisible = True

                End If

            Next

        End If

        liSystemEditorClauseKeywordsRelationalKeywords.Visible = bRKVisible

        ' With no generated entries in either section, the parent clause keywords command stays
        ' visible but greyed out, and the add-special-keyword command is disabled and hidden. Any
        ' generated entry in either section enables both commands.
        If Not bIKVisible AndAlso Not bRKVisible Then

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
    ''' Creates each command in the disabled state; UpdateScopeEditorContextMenu and the popup
    ''' handler enable them later. The keywords, guidance and classification item keywords commands
    ''' get no Executed handler because they only drive the enabled and visible state of their bound
    ''' items. Some handlers are shared: DeleteKeyword backs both the context and ribbon delete, and
    ''' DeleteSelectedItem backs both the system and clause ribbon deletes.
    ''' </summary>
    Private Sub InitialiseScopeEditorContextMenuCommands()

        m_objClauseKeywordsCommand = New DevComponents.DotNetBar.Command
        m_objClauseKeywordsCommand.Enabled = False

        m_objClauseGuidanceCommand = New DevComponents.DotNetBar.Command
        m_objClauseGuidanceCommand.Enabled = False

        m_objClauseGuidanceAddUserNoteCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseGuidanceAddUserNoteCommand.Executed, AddressOf ClauseGuidanceAddUserNote
        m_objClauseGuidanceAddUserNoteCommand.Enabled = False

        ' This command is bound to no fixed menu item here; SystemEditorClauseSpecialKeywords
        ' attaches it to each button it generates.
        m_objClauseKeywordsAddSpecialKeywordCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClauseKeywordsAddSpecialKeywordCommand.Executed, AddressOf ClauseKeywordAddSpecialKeyword
        m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False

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

        ' This command is created and wired but bound to no button in this method.
        m_objClassificationItemKeywordsAddIdentifierCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objClassificationItemKeywordsAddIdentifierCommand.Executed, AddressOf ClassificationItemAddIdentifier
        m_objClassificationItemKeywordsAddIdentifierCommand.Enabled = False


        ' Ribbon bar commands
        m_objAddGuidanceNoteRibbonCommand = New DevComponents.DotNetBar.Command
        ' The ribbon commands are created and wired here, but no buttons receive them in this
        ' method.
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

        ' The clause suffix ribbon command runs the same KeywordSetAsIdentifier handler as the
        ' context menu's identifier item, and UpdateScopeEditorContextMenu enables both under the
        ' same condition.
        m_objSetClauseSuffixRibbonCommand = New DevComponents.DotNetBar.Command
        AddHandler m_objSetClauseSuffixRibbonCommand.Executed, AddressOf KeywordSetAsIdentifier
        m_objSetClauseSuffixRibbonCommand.Enabled = False

        m_objResetToQUAVOVEXCommand = New DevComponents.DotNetBar.Command
        ' The reset command is created disabled, and UpdateScopeEditorContextMenu only ever sets
        ' it to False.
        AddHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Enabled = False

        ' Add commands to menu buttons in scope view context menu
        biScopeEditorCut.Command = m_objCutCommand
        ' The cut, copy and paste commands are assigned but not created here, so those fields must
        ' already hold commands before this method runs.
        biScopeEditorCopy.Command = m_objCopyCommand
        biScopeEditorPaste.Command = m_objPasteCommand
        biScopeEditorClauseKeywords.Command = m_objClauseKeywordsCommand
        biScopeEditorClauseGuidance.Command = m_objClauseGuidanceCommand
        biScopeEditorClauseGuidanceAddUserNote.Command = m_objClauseGuidanceAddUserNoteCommand
        biScopeEditorKeywordParkKeyword.Command = m_objParkKeywordCommand
        biScopeEditorKeywordUnParkKeyword.Command = m_objUnParkKeywordCommand
        biScopeEditorKeywordDeleteKeyword.Command = m_objDeleteKeywordCommand
        biScopeEditorKeywordGuidance.Command = m_objKeywordGuidanceCommand
        biScopeEditorKeywordGuidanceAddUserNote.Command = m_objKeywordGuidanceAddUserNoteCommand
        biScopeEditorKeywordSetIdentifier.Command = m_objKeywordSetAsIdentifierCommand
        biScopeEditorClassificationItemKeywords.Command = m_objClassificationItemKeywordsCommand

    End Sub

    ''' <summary>
    ''' Detaches the commands from the menu items first, then, for each command, removes the handler
    ''' added during initialisation before disposing it and clearing the field. A second call, or a
    ''' call before initialisation, would dereference Nothing. The edit and delete user note items
    ''' are cleared too, although initialisation does not bind them. The cut, copy and paste
    ''' commands are detached but not disposed here.
    ''' </summary>
    Private Sub CleanUpScopeEditorContextMenuCommands()


        biScopeEditorCut.Command = Nothing
        biScopeEditorCopy.Command = Nothing
        biScopeEditorPaste.Command = Nothing
        biScopeEditorClauseKeywords.Command = Nothing
        biScopeEditorClauseGuidance.Command = Nothing
        biScopeEditorClauseGuidanceAddUserNote.Command = Nothing
        biScopeEditorClauseGuidanceEditUserNote.Command = Nothing
        biScopeEditorClauseGuidanceDeleteUserNote.Command = Nothing
        biScopeEditorKeywordParkKeyword.Command = Nothing
        biScopeEditorKeywordUnParkKeyword.Command = Nothing
        biScopeEditorKeywordDeleteKeyword.Command = Nothing
        biScopeEditorKeywordGuidance.Command = Nothing
        biScopeEditorKeywordGuidanceAddUserNote.Command = Nothing
        biScopeEditorKeywordGuidanceEditUserNote.Command = Nothing
        biScopeEditorKeywordGuidanceDeleteUserNote.Command = Nothing
        biScopeEditorKeywordSetIdentifier.Command = Nothing
        biScopeEditorClassificationItemKeywords.Command = Nothing

        ' Commands created without an Executed handler only need Dispose and clearing.
        m_objClauseKeywordsCommand.Dispose()
        m_objClauseKeywordsCommand = Nothing

        m_objClauseGuidanceCommand.Dispose()
        m_objClauseGuidanceCommand = Nothing

        ' RemoveHandler must name the same method as the matching AddHandler, or the delegate
        ' stays attached.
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

        m_objClassificationItemKeywordsCommand.Dispose()
        m_objClassificationItemKeywordsCommand = Nothing

        RemoveHandler m_objClassificationItemKeywordsAddIdentifierCommand.Executed, AddressOf ClassificationItemAddIdentifier
        m_objClassificationItemKeywordsAddIdentifierCommand.Dispose()
        m_objClassificationItemKeywordsAddIdentifierCommand = Nothing

        ' ribbon bar buttons

        RemoveHandler m_objAddGuidanceNoteRibbonCommand.Executed, AddressOf GuidanceAddUserNote
        ' The ribbon commands are released in the same way, each removing the handler it was
        ' given.
        m_objAddGuidanceNoteRibbonCommand.Dispose()
        m_objAddGuidanceNoteRibbonCommand = Nothing

        RemoveHandler m_objParkRibbonCommand.Executed, AddressOf ParkSelectedItem
        m_objParkRibbonCommand.Dispose()
        m_objParkRibbonCommand = Nothing

        RemoveHandler m_objDeleteSystemRibbonCommand.Executed, AddressOf DeleteSelectedItem
        m_objDeleteSystemRibbonCommand.Dispose()
        m_objDeleteSystemRibbonCommand = Nothing

        ' Both ribbon delete commands were wired to DeleteSelectedItem, so each one removes its
        ' own subscription separately.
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

        RemoveHandler m_objResetToQUAVOVEXCommand.Executed, AddressOf ClauseResetToQUAVOVEX
        m_objResetToQUAVOVEXCommand.Dispose()
        m_objResetToQUAVOVEXCommand = Nothing


    End Sub

    ''' <summary>
    ''' First resets the ribbon delete, new keyword, suffix and reset commands to disabled, then
    ''' sets the context menu and ribbon commands for the current selection type. The new keyword
    ''' and reset commands are never enabled here. If the selection type matches no case, only those
    ''' resets apply and every other command keeps its previous state.
    ''' </summary>
    Private Sub UpdateScopeEditorContextMenu()

        ' Disable everything by default
        m_objDeleteSystemRibbonCommand.Enabled = False
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False
        m_objResetToQUAVOVEXCommand.Enabled = False

        Select Case CurrentlySelectedType

            ' This case reads m_objSelectedKeyword, so a keyword must be selected whenever
            ' CurrentlySelectedType is Keyword.
            Case enSelectionTypes.Keyword

                m_objClauseKeywordsCommand.Enabled = False
                m_objClauseKeywordsCommand.Visible = False

                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False
                m_objAddGuidanceNoteRibbonCommand.Enabled = False

                ' The keyword status picks which of park, unpark and delete are offered. A status
                ' not listed below leaves these three commands as they were.
                Select Case m_objSelectedKeyword.KeywordStatus
                    Case DorvaBex.Keyword.KeywordStatuses.Parked

                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = False
                        m_objUnParkKeywordCommand.Enabled = True
                        m_objUnParkKeywordCommand.Visible = True
                        m_objDeleteKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = True


                    ' Three outcomes follow. An ordinary keyword can be parked or deleted. An
                    ' identifier keyword takes the ElseIf branch even if it is also a type
                    ' keyword. Only a non-identifier type keyword reaches the Else branch.
                    ' GetValueOrDefault treats an unset IsIdentifier as False.
                    Case DorvaBex.Keyword.KeywordStatuses.NoStatus

                        If Not m_objSelectedKeyword.IsTypeKeyword AndAlso Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() Then

                            m_objParkKeywordCommand.Enabled = True
                            m_objParkKeywordCommand.Visible = True
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = True
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = True

                        ElseIf m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() Then

                            ' keywords cant be parked once they have been added as an identifier
                            m_objParkKeywordCommand.Enabled = False
                            ' Park stays visible but greyed out for identifiers, whereas for type
                            ' keywords it is hidden altogether.
                            m_objParkKeywordCommand.Visible = True
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = False

                        Else

                            ' Cant park type keywords
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False

                            ' Cant delete the type keyword
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = False
                            m_objDeleteKeywordRibbonCommand.Enabled = False

                        End If

                    ' For a suppressed keyword, park and delete are shown greyed out and unpark is
                    ' hidden.
                    Case DorvaBex.Keyword.KeywordStatuses.DeletedSuppressed

                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = True
                        m_objUnParkKeywordCommand.Enabled = False
                        m_objUnParkKeywordCommand.Visible = False
                        m_objDeleteKeywordCommand.Enabled = False
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = False

                End Select


                ' The keyword guidance commands are enabled for every selected keyword, whatever
                ' its status.
                m_objKeywordGuidanceCommand.Enabled = True
                m_objKeywordGuidanceCommand.Visible = True
                m_objKeywordGuidanceAddUserNoteCommand.Visible = True
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = True
                m_objAddGuidanceNoteRibbonCommand.Enabled = True

                m_objClassificationItemKeywordsCommand.Enabled = False
                m_objClassificationItemKeywordsCommand.Visible = False

                ' Set-as-identifier is offered only for a Normal keyword that is not already an
                ' identifier, has non-empty KeywordValueInnerText, and has an AuthEnvID other than
                ' "U_Quant" or "U_EC". The comparison ignores case, so "u_ec" is excluded as well.
                ' The suffix ribbon command is enabled only in this branch; otherwise it keeps the
                ' False set at the top.
                If m_objSelectedKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.Normal AndAlso Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() Then

                    If Not String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValueInnerText) AndAlso String.Compare(m_objSelectedKeyword.AuthEnvID, "U_Quant", True) <> 0 AndAlso String.Compare(m_objSelectedKeyword.AuthEnvID, "U_EC", True) <> 0 Then

                        m_objKeywordSetAsIdentifierCommand.Enabled = True
                        m_objKeywordSetAsIdentifierCommand.Visible = True
                        m_objSetClauseSuffixRibbonCommand.Enabled = True

                    Else

                        m_objKeywordSetAsIdentifierCommand.Enabled = False
                        m_objKeywordSetAsIdentifierCommand.Visible = False

                    End If

                Else

                    m_objKeywordSetAsIdentifierCommand.Enabled = False
                    m_objKeywordSetAsIdentifierCommand.Visible = False

                End If

            ' An entity selection shows the clause keywords and clause guidance commands and hides
            ' every keyword-level command. The ribbon keyword delete keeps the False set at the
            ' top.
            Case enSelectionTypes.Entity

                m_objClauseKeywordsCommand.Enabled = True
                m_objClauseKeywordsCommand.Visible = True

                m_objClauseGuidanceCommand.Enabled = True
                m_objClauseGuidanceCommand.Visible = True
                m_objClauseGuidanceAddUserNoteCommand.Visible = True
                m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                m_objAddGuidanceNoteRibbonCommand.Enabled = True

                m_objParkKeywordCommand.Visible = False
                m_objParkKeywordCommand.Enabled = False
                m_objUnParkKeywordCommand.Visible = False
                m_objUnParkKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Visible = False

                m_objKeywordGuidanceCommand.Enabled = False
                m_objKeywordGuidanceCommand.Visible = False
                m_objKeywordGuidanceAddUserNoteCommand.Visible = False
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objKeywordSetAsIdentifierCommand.Enabled = False

                m_objClassificationItemKeywordsCommand.Enabled = False
                m_objClassificationItemKeywordsCommand.Visible = False

            ' A classification item shows only its keywords submenu command; the guidance ribbon
            ' command and every clause and keyword command are disabled.
            Case enSelectionTypes.ClassificationItem

                m_objClauseKeywordsCommand.Enabled = False
                m_objClauseKeywordsCommand.Visible = False
                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False

                m_objParkKeywordCommand.Visible = False
                m_objParkKeywordCommand.Enabled = False
                m_objUnParkKeywordCommand.Visible = False
                m_objUnParkKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Enabled = False
                m_objDeleteKeywordCommand.Visible = False

                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objKeywordSetAsIdentifierCommand.Enabled = False
                m_objKeywordGuidanceCommand.Visible = False
                m_objKeywordGuidanceCommand.Enabled = False
                m_objKeywordGuidanceAddUserNoteCommand.Visible = False
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

                m_objClassificationItemKeywordsCommand.Enabled = True
                m_objClassificationItemKeywordsCommand.Visible = True

                m_objAddGuidanceNoteRibbonCommand.Enabled = False

            ' A classification item keyword takes its park, unpark and delete state from the
            ' selected item's DescriptionStatus, compared against the keyword status values.
            ' Unlike a keyword, NoStatus here allows parking and deleting with no type or
            ' identifier checks.
            Case enSelectionTypes.ClassificationItemKeyword

                m_objClauseKeywordsCommand.Enabled = False
                m_objClauseKeywordsCommand.Visible = False
                m_objClauseGuidanceCommand.Enabled = False
                m_objClauseGuidanceCommand.Visible = False
                m_objClauseGuidanceAddUserNoteCommand.Enabled = False
                m_objClauseGuidanceAddUserNoteCommand.Visible = False

                m_objKeywordSetAsIdentifierCommand.Visible = False
                m_objKeywordSetAsIdentifierCommand.Enabled = False
                m_objKeywordGuidanceCommand.Visible = False
                m_objKeywordGuidanceCommand.Enabled = False
                m_objKeywordGuidanceAddUserNoteCommand.Visible = False
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = False

                m_objClassificationItemKeywordsCommand.Enabled = False
                m_objClassificationItemKeywordsCommand.Visible = False

                Select Case m_objSelectedClassificationItem.DescriptionStatus

                    Case DorvaBex.Keyword.KeywordStatuses.Parked

                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = False
                        m_objUnParkKeywordCommand.Enabled = True
                        m_objUnParkKeywordCommand.Visible = True
                        m_objDeleteKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = True

                    Case DorvaBex.Keyword.KeywordStatuses.DeletedSuppressed

                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = True
                        m_objUnParkKeywordCommand.Enabled = False
                        m_objUnParkKeywordCommand.Visible = False
                        m_objDeleteKeywordCommand.Enabled = False
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = False

                    Case DorvaBex.Keyword.KeywordStatuses.NoStatus

                        m_objParkKeywordCommand.Enabled = True
                        m_objParkKeywordCommand.Visible = True
                        m_objUnParkKeywordCommand.Enabled = False
                        m_objUnParkKeywordCommand.Visible = False
                        m_objDeleteKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = True

                End Select

                m_objAddGuidanceNoteRibbonCommand.Enabled = False

        End Select


    End Sub

    ''' <summary>
    ''' Runs each time the context menu is about to open. It turns the guidance user-note command
    ''' back on for keyword and entity selections, and rebuilds the relevant keywords submenu so it
    ''' matches the current selection. For a ClassificationItemKeyword nothing changes, so the state
    ''' left by UpdateScopeEditorContextMenu applies.
    ''' </summary>
    Private Sub biScopeEditorContextMenu_PopupShowing(sender As Object, e As System.EventArgs) Handles biScopeEditorContextMenu.PopupShowing

        Select Case CurrentlySelectedType

            Case enSelectionTypes.Keyword
                m_objKeywordGuidanceAddUserNoteCommand.Visible = True
                m_objKeywordGuidanceAddUserNoteCommand.Enabled = True

            Case enSelectionTypes.Entity
                m_objClauseGuidanceAddUserNoteCommand.Enabled = True
                m_objClauseGuidanceAddUserNoteCommand.Visible = True
                ' The clause keywords submenu is rebuilt on every popup, not cached, so its
                ' entries always follow the entity currently selected.
                ScopeEditorClauseKeywordsSubMenu()
            Case enSelectionTypes.ClassificationItem
                ScopeEditorClassificationItemKeywordsSubMenu()
            Case enSelectionTypes.ClassificationItemKeyword

        End Select

    End Sub

End Class
