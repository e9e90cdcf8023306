' Sets which context-menu and ribbon commands of the system editor are visible and enabled, based
' on the current selection, the licence's read-only mode and the selected keyword's or entity's
' type and status. It also rebuilds the hidden-keyword submenu each time the context menu opens on
' an entity. UpdateSystemEditorContextMenu works from the shared selection state:
' CurrentlySelectedType, m_objSelectedKeyword, m_objSelectedEntity and m_objLicenceInfo.
' SystemEditorClauseSpeicalKeywords, called from the popup handler, sets
' m_objClauseKeywordsCommand again, so whichever of the two runs last decides that command's
' state.
Imports System.Collections.Generic
Imports System.Drawing.Printing

Imports DorvaBex
Imports ElteNex.Interop
Imports DevComponents.DotNetBar

Imports JalriVik.UI.Utilities
Imports JalriVik.UI

Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

 
#Region " Interface Implementations "

    ''' <summary>
    ''' Recomputes command states from the current selection. The result comes from three branches:
    ''' a keyword selection, an entity selection with a non-null entity, and a fall-through branch
    ''' for everything else that hides every command.
    ''' </summary>
    Private Sub UpdateSystemEditorContextMenu()

        ' These ribbon commands start disabled on every call, so the branches below only need to
        ' turn on the ones that apply. Ribbon commands not in this list, such as park and add
        ' guidance note, are set inside each branch instead.
        m_objDeleteSystemRibbonCommand.Enabled = False
        m_objDeleteClauseRibbonCommand.Enabled = False
        m_objDeleteKeywordRibbonCommand.Enabled = False
        m_objNewKeywordRibbonCommand.Enabled = False
        m_objSetClauseSuffixRibbonCommand.Enabled = False
        biSystemEditorKeywordMove.Enabled = False
        biSystemEditorKeywordMove.Visible = False

        If CurrentlySelectedType = enSelectionTypes.Keyword Then

            ' With a keyword selection but no keyword object, nothing below runs. Only the ribbon
            ' resets above take effect, and the context-menu commands keep whatever state they had
            ' before.
            If (Not m_objSelectedKeyword Is Nothing) Then

                ' A keyword is selected, so every clause-level command is hidden and disabled,
                ' whatever the licence mode.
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

                ' In read-only mode every keyword command is hidden and the keyword ribbon
                ' commands are disabled. The move submenu also stays hidden from the reset at the
                ' top.
                If m_objLicenceInfo.ReadOnlyMode = True Then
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
                Else

                    ' New Keyword is always shown when editing is allowed, but it is enabled only
                    ' for keywords that are neither Clause nor Heading.
                    m_objNewKeywordCommand.Visible = True
                    If m_objSelectedKeyword.KeywordType <> Keyword.KeywordTypes.Clause And _
                    m_objSelectedKeyword.KeywordType <> Keyword.KeywordTypes.Heading Then
                        ' Inside this Else, ReadOnlyMode is False, so both assignments evaluate to
                        ' True.
                        m_objNewKeywordCommand.Enabled = Not (m_objLicenceInfo.ReadOnlyMode)
                        m_objNewKeywordRibbonCommand.Enabled = Not (m_objLicenceInfo.ReadOnlyMode)
                    Else
                        m_objNewKeywordCommand.Enabled = False
                        m_objNewKeywordRibbonCommand.Enabled = False
                    End If

                    ' The flag starts True and becomes False only for Clause or Tpe keywords. For
                    ' example, a Clause keyword gives False, which hides and disables keyword
                    ' guidance and its add-note command. Any other type leaves both enabled.
                    Dim blnIsGuidanceForNote As Boolean = True
                    If m_objLicenceInfo.ReadOnlyMode = False AndAlso _
                    (m_objSelectedKeyword.KeywordType = Keyword.KeywordTypes.Clause Or _
                        m_objSelectedKeyword.KeywordType = Keyword.KeywordTypes.Tpe) Then

                        blnIsGuidanceForNote = False
                    End If
                    ' Listeners receive the same flag used below, so their add-user-note state
                    ' matches the context menu.
                    RaiseEvent ToggleGuidanceAddUserNote(blnIsGuidanceForNote)
                    m_objKeywordGuidanceCommand.Enabled = blnIsGuidanceForNote
                    m_objKeywordGuidanceCommand.Visible = blnIsGuidanceForNote

                    m_objKeywordGuidanceAddUserNoteCommand.Enabled = blnIsGuidanceForNote
                    m_objKeywordGuidanceAddUserNoteCommand.Visible = blnIsGuidanceForNote

                    ' Park and unpark stay hidden for every status handled here; only delete
                    ' varies. A Potential keyword can be deleted. A Deleted keyword shows delete
                    ' greyed out. A Normal keyword depends on whether it is a type keyword or an
                    ' identifier. Any other status leaves park, unpark and delete as they were.
                    If m_objSelectedKeyword.KeywordStatus = Keyword.KeywordStatuses.Potential Then
                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = False
                        m_objUnParkKeywordCommand.Enabled = False
                        m_objUnParkKeywordCommand.Visible = False
                        m_objDeleteKeywordCommand.Enabled = True
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = True
                    ElseIf m_objSelectedKeyword.KeywordStatus = Keyword.KeywordStatuses.Deleted Then
                        m_objParkKeywordCommand.Enabled = False
                        m_objParkKeywordCommand.Visible = False
                        m_objUnParkKeywordCommand.Enabled = False
                        m_objUnParkKeywordCommand.Visible = False
                        m_objDeleteKeywordCommand.Enabled = False
                        m_objDeleteKeywordCommand.Visible = True
                        m_objDeleteKeywordRibbonCommand.Enabled = False
                    ElseIf m_objSelectedKeyword.KeywordStatus = Keyword.KeywordStatuses.Normal Then
                        ' GetValueOrDefault treats an unset IsIdentifier as False, so a non-type
                        ' keyword with no identifier value can be deleted.
                        If m_objSelectedKeyword.IsTypeKeyword = False AndAlso Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() Then
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = True
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = True
                        ElseIf m_objSelectedKeyword.IsIdentifier = True Then
                            ' An identifier keyword shows delete but keeps it disabled, both in
                            ' the menu and on the ribbon.
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = True
                            m_objDeleteKeywordRibbonCommand.Enabled = False
                        Else
                            ' Reached by type keywords that are not identifiers. Delete is hidden
                            ' completely rather than greyed out.
                            m_objParkKeywordCommand.Enabled = False
                            m_objParkKeywordCommand.Visible = False
                            m_objUnParkKeywordCommand.Enabled = False
                            m_objUnParkKeywordCommand.Visible = False
                            m_objDeleteKeywordCommand.Enabled = False
                            m_objDeleteKeywordCommand.Visible = False
                            m_objDeleteKeywordRibbonCommand.Enabled = False
                        End If

                        ' New Clause is offered for any Normal keyword except a Clause keyword.
                        ' For Potential or Deleted keywords this command is not touched and keeps
                        ' its previous state.
                        If m_objSelectedKeyword.KeywordType <> Keyword.KeywordTypes.Clause Then
                            m_objNewClauseCommand.Visible = True
                            m_objNewClauseCommand.Enabled = True
                        Else
                            m_objNewClauseCommand.Visible = False
                            m_objNewClauseCommand.Enabled = False
                        End If

                    End If

                    ' The move submenu becomes available for any keyword once editing is allowed,
                    ' whatever its status.
                    biSystemEditorKeywordMove.Enabled = True
                    biSystemEditorKeywordMove.Visible = True

                    ' The ribbon park command mirrors the context-menu park command as the status
                    ' branches above left it.
                    If Not m_objParkKeywordCommand.Enabled = True Then
                        m_objParkRibbonCommand.Enabled = False
                    Else
                        m_objParkRibbonCommand.Enabled = True
                    End If

                    'Check for the set as identifier command (a universal keyword not yet the identifier)
                    If m_objSelectedKeyword.KeywordType = Keyword.KeywordTypes.Universal _
                        AndAlso Not m_objSelectedKeyword.IsIdentifier.GetValueOrDefault() Then
                        ' Only the content check below shows and enables Set As Identifier.
                        If m_objSelectedKeyword.KeywordStatus = Keyword.KeywordStatuses.Normal Then
                            ' All four conditions must hold. The value must be non-empty and not
                            ' the literal <Txt />, and AuthEnvID must differ from U_Quant and from
                            ' U_EC. Compare's True argument makes the match case-insensitive, so
                            ' an AuthEnvID of "u_ec" returns 0 and hides the command.
                            If Not (String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValue)) AndAlso _
                                m_objSelectedKeyword.KeywordValue <> "<Txt />" AndAlso _
                                String.Compare(m_objSelectedKeyword.AuthEnvID, "U_Quant", True) <> 0 AndAlso _
                                String.Compare(m_objSelectedKeyword.AuthEnvID, "U_EC", True) <> 0 Then

                                m_objKeywordSetAsIdentifierCommand.Enabled = True
                                m_objKeywordSetAsIdentifierCommand.Visible = True
                                ' The clause-suffix ribbon command is enabled only on this path;
                                ' every other path leaves it disabled from the reset at the top.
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
                        m_objKeywordSetAsIdentifierCommand.Enabled = False
                        m_objKeywordSetAsIdentifierCommand.Visible = False
                    End If

                End If
            End If

        ElseIf CurrentlySelectedType = enSelectionTypes.Entity AndAlso Not m_objSelectedEntity Is Nothing Then

            ' An entity is selected, so New Clause is hidden here, and every keyword command is
            ' hidden further down.
            m_objNewClauseCommand.Visible = False
            m_objNewClauseCommand.Enabled = False

            ' A non-keyword entity's status chooses the delete-clause state. Potential and Normal
            ' both enable delete, and Deleted shows it greyed out. Any other status leaves these
            ' commands unchanged, and the clause-delete ribbon command stays disabled from the
            ' reset.
            If m_objSelectedEntity.Type <> DorvaBex.Entity.enumEntityType.Keyword Then
                If m_objSelectedEntity.Status = Keyword.KeywordStatuses.Potential Then
                    m_objParkClauseCommand.Visible = False
                    m_objParkClauseCommand.Enabled = False
                    m_objUnParkClauseCommand.Visible = False
                    m_objUnParkClauseCommand.Enabled = False
                    m_objDeleteClauseCommand.Visible = True
                    m_objDeleteClauseCommand.Enabled = True
                    m_objDeleteClauseRibbonCommand.Enabled = True
                ElseIf m_objSelectedEntity.Status = Keyword.KeywordStatuses.Deleted Then
                    m_objParkClauseCommand.Visible = False
                    m_objParkClauseCommand.Enabled = False
                    m_objUnParkClauseCommand.Visible = False
                    m_objUnParkClauseCommand.Enabled = False
                    m_objDeleteClauseCommand.Visible = True
                    m_objDeleteClauseCommand.Enabled = False
                    m_objDeleteClauseRibbonCommand.Enabled = False
                ElseIf m_objSelectedEntity.Status = Keyword.KeywordStatuses.Normal Then
                    m_objParkClauseCommand.Visible = False
                    m_objParkClauseCommand.Enabled = False
                    m_objUnParkClauseCommand.Visible = False
                    m_objUnParkClauseCommand.Enabled = False
                    m_objDeleteClauseCommand.Visible = True
                    m_objDeleteClauseCommand.Enabled = True
                    m_objDeleteClauseRibbonCommand.Enabled = True
                End If
            Else
                ' A keyword-type entity can always be deleted from the menu. On the ribbon, the
                ' system delete command is enabled rather than the clause delete command.
                m_objParkClauseCommand.Visible = False
                m_objParkClauseCommand.Enabled = False
                m_objUnParkClauseCommand.Visible = False
                m_objUnParkClauseCommand.Enabled = False
                m_objDeleteClauseCommand.Visible = True
                m_objDeleteClauseCommand.Enabled = True

                m_objDeleteSystemRibbonCommand.Enabled = True
            End If

            ' This is enabled unconditionally here, but SystemEditorClauseSpeicalKeywords disables
            ' it again when the entity offers no hidden keywords to add.
            m_objClauseKeywordsCommand.Enabled = True
            m_objClauseKeywordsCommand.Visible = True

            ' User clauses get no guidance commands. The add-guidance-note ribbon command is set
            ' here because the reset at the top does not cover it.
            If m_objSelectedEntity.IsUserClause = True Then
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
            ' As in the keyword branch, the ribbon park command follows the context-menu
            ' park-clause command. Every entity path above leaves that command disabled.
            If Not m_objParkClauseCommand.Enabled = True Then
                m_objParkRibbonCommand.Enabled = False
            Else
                m_objParkRibbonCommand.Enabled = True
            End If
        Else
            ' Reached when the selection is neither a keyword nor an entity, or is an entity with
            ' no entity object. A keyword selection with no keyword object never gets here.
            m_objNewClauseCommand.Visible = False
            m_objNewClauseCommand.Enabled = False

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

            ' These two ribbon commands are not covered by the reset at the top, so this branch
            ' turns them off explicitly.
            m_objAddGuidanceNoteRibbonCommand.Enabled = False

            m_objParkRibbonCommand.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only an entity selection triggers the submenu rebuild; a keyword selection deliberately does
    ''' nothing when the menu opens.
    ''' </summary>
    Private Sub biSystemEditorContextMenu_PopupShowing(sender As Object, e As EventArgs) Handles biSystemEditorContextMenu.PopupShowing
        If CurrentlySelectedType = enSelectionTypes.Keyword Then

        ElseIf CurrentlySelectedType = enSelectionTypes.Entity Then
            SystemEditorClauseSpeicalKeywords()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds two dynamic sections of the clause-keywords submenu, identifier keywords and
    ''' relational keywords. Each section is bounded by a pair of marker items in SubItems. Both
    ''' markers of each pair must be present, because IndexOf returns -1 for a missing item. Each
    ''' section is emptied, refilled from the selected entity, and has its header hidden when it
    ''' ends up empty.
    ''' </summary>
    Private Sub SystemEditorClauseSpeicalKeywords()
        'Called each time the context menu is displayed, updates the special keyword objects
        Dim intIndexOfStartOfList As Integer
        Dim intIndexOfEndOfList As Integer
        Dim intListIndex As Integer
        ' These counters only supply unique name suffixes for the new buttons; the insert position
        ' comes from the end marker instead.
        Dim intIdentifierKeywordIndex As Integer
        Dim intRelationalKeywordIndex As Integer

        Dim objKeywordButton As DevComponents.DotNetBar.ButtonItem
        Dim objKeyword As Keyword

        Dim blnHasIdentifier As Boolean = False
        Dim blnHasRelational As Boolean = False

        ' The wait cursor lasts for the whole rebuild and is restored to the default at the end.
        Cursor.Current = Cursors.WaitCursor


        ' Identifier keywords section
        intIndexOfStartOfList = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywords)        ' Get the index of leading item, "marking" the start of the list
        intIndexOfEndOfList = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywordsEnd)            ' Get the index of the end item, "marking" the end of the list
        intIdentifierKeywordIndex = intIndexOfStartOfList + 1   ' Will be used to index the "Insert" of buttons (so it's "instertID" and always follows incremental order)

        ' When the end marker directly follows the start marker, the section is already empty.
        ' Otherwise the items between the two markers are removed.
        If intIndexOfEndOfList - 1 <> intIndexOfStartOfList Then
            ' List already populated - remove existing buttons
            For intListIndex = intIndexOfEndOfList - 1 To intIndexOfStartOfList + 1 Step -1
                ' The loop walks backwards so each RemoveAt does not shift items it has yet to
                ' visit. For example, with the start at 3 and the end at 6, it removes index 5,
                ' then index 4. The With block keeps a reference to the removed item, so its
                ' command can be cleared and the item disposed after it leaves the list.
                With biSystemEditorClauseKeywords.SubItems(intListIndex)        ' ButtonItem objects - remove assigned command from each item and dispose of the references
                    biSystemEditorClauseKeywords.SubItems.RemoveAt(intListIndex)
                    .Command = Nothing
                    .CommandParameter = Nothing
                    .Dispose()
                End With
            Next
        End If

        ' Add keyword buttons for special keywords (currently just "identifiers") - In the future (possibly) there will be other "special" keywords
        ' that need to be addable via this menu system, currently: Non visible identifiers
        If Me.m_EditorType = EditorTypes.System AndAlso (Not m_objSelectedEntity Is Nothing) Then
            ' Buttons are only added in the System editor with an entity selected. Otherwise the
            ' section stays empty and its header is hidden below.
            For Each objKeyword In m_objSelectedEntity.GetUniversalKeywords()
                ' Only universal keywords that are not visible are offered, and the one whose
                ' GuidanceID is U_Tpe is always skipped.
                If Not objKeyword.IsVisible AndAlso Not objKeyword.GuidanceID = "U_Tpe" Then
                    ' The name suffix counts up from start+1. For example, with the start marker
                    ' at 2, the buttons are named ..._3, ..._4, and so on.
                    objKeywordButton = New DevComponents.DotNetBar.ButtonItem("biSystemEditorClauseKeywordsIdentifierKeywords_" & intIdentifierKeywordIndex, objKeyword.KeywordName)

                    objKeywordButton.Tag = objKeyword   ' Pointer reference back to keyword object - used in build special keywords sub
                    ' Every button shares one command, and CommandParameter tells its handler
                    ' which keyword was picked.
                    objKeywordButton.Command = m_objClauseKeywordsAddSpecialKeywordCommand
                    objKeywordButton.CommandParameter = objKeyword  ' Pointer reference back to keyword object - used in build special keywords sub
                    ' The end marker's index is looked up again for each insert, so every new
                    ' button lands just before the marker. Buttons therefore appear in the order
                    ' GetUniversalKeywords returns them.
                    biSystemEditorClauseKeywords.SubItems.Insert(biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsIdentifierKeywordsEnd), objKeywordButton)

                    intIdentifierKeywordIndex += 1
                    blnHasIdentifier = True
                End If
            Next
        End If

        ' Hide the "Identifiers" list if there is no identifier to add
        liSystemEditorClauseKeywordsIdentifierKeywords.Visible = blnHasIdentifier


        ' Relational keywords section
        intIndexOfStartOfList = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywords)            ' Get the index of leading item, "marking" the start of the list
        ' The relational section is cleared and refilled the same way as the identifier section,
        ' using its own pair of markers.
        intIndexOfEndOfList = biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywordsEnd)       ' Get the index of the end item, "marking" the end of the list
        intRelationalKeywordIndex = intIndexOfStartOfList + 1       ' Will be used to index the "Insert" of buttons (so it's "instertID" and always follows incremental order)

        If intIndexOfEndOfList - 1 <> intIndexOfStartOfList Then
            ' List already populated - remove existing buttons
            For intListIndex = intIndexOfEndOfList - 1 To intIndexOfStartOfList + 1 Step -1
                With biSystemEditorClauseKeywords.SubItems(intListIndex)        ' ButtonItem objects - remove assigned command from each item and dispose of the references
                    biSystemEditorClauseKeywords.SubItems.RemoveAt(intListIndex)
                    .Command = Nothing
                    .CommandParameter = Nothing
                    .Dispose()
                End With
            Next
        End If

        ' Add keyword buttons for special keywords (currently just "identifiers") - In the future (possibly) there will be other "special" keywords
        ' that need to be addable via this menu system, currently: Non visible identifiers and Definitions
        If Me.m_EditorType = EditorTypes.System AndAlso (Not m_objSelectedEntity Is Nothing) Then
            ' Unlike the identifier section, relational keywords have no GuidanceID exclusion;
            ' every hidden relational keyword is offered.
            For Each objKeyword In m_objSelectedEntity.GetRelationalKeywords()
                If Not objKeyword.IsVisible Then     ' If definitions were to return, this would need an "AndNot objKeyword.IsDefinitionKeyword" (but initially not required)
                    objKeywordButton = New DevComponents.DotNetBar.ButtonItem("biSystemEditorClauseKeywordsRelationalKeywords_" & intRelationalKeywordIndex, objKeyword.KeywordName)

                    objKeywordButton.Tag = objKeyword   ' Pointer reference back to keyword object - used in build special keywords sub
                    objKeywordButton.Command = m_objClauseKeywordsAddSpecialKeywordCommand
                    objKeywordButton.CommandParameter = objKeyword  ' Pointer reference back to keyword object - used in build special keywords sub
                    ' Each new button is inserted just before the relational end marker, which
                    ' keeps the order from GetRelationalKeywords.
                    biSystemEditorClauseKeywords.SubItems.Insert(biSystemEditorClauseKeywords.SubItems.IndexOf(liSystemEditorClauseKeywordsRelationalKeywordsEnd), objKeywordButton)

                    intRelationalKeywordIndex += 1
                    blnHasRelational = True
                End If
            Next
        End If

        ' Hide the "Relational" list if there is no relational keyword to add
        liSystemEditorClauseKeywordsRelationalKeywords.Visible = blnHasRelational

        ' If both special heading lists are no longer required, disable the overall command
        If blnHasIdentifier = False AndAlso blnHasRelational = False Then
            ' No longer require the ability to add identifiers
            m_objClauseKeywordsCommand.Enabled = False
            ' With nothing to add, the clause-keywords command stays visible but greyed out, while
            ' the shared add command is hidden completely.
            m_objClauseKeywordsCommand.Visible = True

            m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = False
            m_objClauseKeywordsAddSpecialKeywordCommand.Visible = False
        Else
            ' If either section has at least one button, both the submenu command and the shared
            ' add command are shown and enabled.
            m_objClauseKeywordsCommand.Enabled = True
            m_objClauseKeywordsCommand.Visible = True

            m_objClauseKeywordsAddSpecialKeywordCommand.Enabled = True
            m_objClauseKeywordsAddSpecialKeywordCommand.Visible = True
        End If


        ' The cursor is restored only here at the end, so an exception anywhere above would leave
        ' the wait cursor showing.
        Cursor.Current = Cursors.Default
    End Sub

#End Region


End Class
