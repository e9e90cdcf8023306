' Builds and runs the command handlers behind the specification editor's menus, context menus and
' schedule editor toolbar. Most handlers read the shared selection fields (m_objSelectedEntity,
' m_objSelectedKeyword, m_selectedEntityGUID, CurrentlySelectedType) and then call the object
' model in m_objOM, the UI manager _uiManager, or raise an event for the host to handle.
' ScheduleEditorClauseKeywords rebuilds the universal-keyword submenu, and each button it creates
' carries a list of keywords as its CommandParameter. ScheduleAddUniversalKeyword reads a list of
' that shape back out and makes each keyword visible. The combined Park and Delete handlers pick
' the clause or keyword action by checking which command is currently enabled, so those commands'
' Enabled flags must be kept in step with the selection.
Option Explicit On

Imports DorvaBex
Imports QUAVOVEXSpecificationBuilder.Common
Imports ElteNex.QUAVOVEXCustomService
Imports ElteNex.QUAVOVEXOnlineService
Imports QUAVOVEXValidate
Imports ElteNex
Imports ElteNex.UI
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXLogging
Imports DevComponents.DotNetBar
Imports Microsoft.Win32

Partial Public Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar

#Region " Private Methods "

    ''' <summary>
    ''' Rebuilds the submenu of universal keywords offered in the schedule editor and then enables
    ''' or hides the related commands, depending on whether any button was added.
    ''' </summary>
    Private Sub ScheduleEditorClauseKeywords()

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' The two marker items bound the block of generated buttons, and new buttons are inserted
        ' just after the first marker.
        Dim intIDsIndex As Integer = biScheduleEditorClauseKeywords.SubItems.IndexOf(liScheduleEditorClauseKeywordsIdentifierKeywords)
        Dim intQuestionDescEndIndex As Integer = biScheduleEditorClauseKeywords.SubItems.IndexOf(liScheduleEditorClauseKeywordsIdentifierKeywordsEnd)

        ''Remove all child items except the Inclusive/Exclusive navigation arrows
        Dim intQuestionStartIndex As Integer = intIDsIndex + 1
        ' Walks backward so that each RemoveAt does not shift the indexes still to be visited;
        ' stopping at index 0 keeps the first subitem in every case.
        For intIndex As Integer = intQuestionDescEndIndex - 1 To intIDsIndex Step -1
            If intIndex = 0 Then
                Exit For
            End If

            Dim biItem As BaseItem = biScheduleEditorClauseKeywords.SubItems(intIndex)
            biScheduleEditorClauseKeywords.SubItems.RemoveAt(intIndex)
            ' The command binding and the keyword list are cleared before disposal, so the removed
            ' button no longer references the shared command or its parameter.
            biItem.Command = Nothing
            biItem.CommandParameter = Nothing
            biItem.Dispose()
        Next


        ''Get all the clause entities that are relevant to this schedule.
        Dim lstEnts As New List(Of Entity)
        ' Only links that are not excluded count, so excluded clauses give no keywords to the
        ' submenu.
        Dim objLinks As ScheduleLinkInfo() = m_objSchedule.GetScheduleLinks()
        For Each objScheduleLinkInfo As ScheduleLinkInfo In objLinks
            If Not objScheduleLinkInfo.IsExcluded Then
                lstEnts.Add(objScheduleLinkInfo.EntityLink)
            End If
        Next

        If m_EditorType = EditorTypes.Schedule Then
            If lstEnts.Any Then
                'Only the First level Universal Keywords are Relevant for the Schedule Editor
                Dim objKeywords As Keyword() = lstEnts(0).GetFirstLevelKeywords
                For Each objKeyword As Keyword In objKeywords
                    ' Keywords with the GuidanceID "U_Tpe" are skipped and never get a button.
                    If objKeyword.KeywordType = Keyword.KeywordTypes.Universal AndAlso objKeyword.GuidanceID <> "U_Tpe" Then
                        Dim relevantUniKeywords As List(Of Keyword) = GetListOfReleventUniversalKw(objKeyword.GuidanceID, lstEnts)
                        ''Add only if there are any relevant universal keywords.
                        If relevantUniKeywords.Any Then
                            ' The running insert index is appended to the name so each generated
                            ' button gets a distinct name.
                            Dim bi As New ButtonItem("biScheduleEditorClauseKeywordsIdentifierKeywords_" & intQuestionStartIndex, objKeyword.KeywordName)
                            bi.Tag = objKeyword
                            bi.Command = m_objScheduleKeywordsAddUniKeywordCommand
                            ' The button carries the hidden matches from every included entity, in
                            ' the List(Of Keyword) shape that ScheduleAddUniversalKeyword expects
                            ' in CommandParameter.
                            bi.CommandParameter = relevantUniKeywords
                            biScheduleEditorClauseKeywords.SubItems.Add(bi, intQuestionStartIndex)
                            intQuestionStartIndex = intQuestionStartIndex + 1
                        End If
                    End If
                Next
            End If
        End If

        ' When the identifier marker sits at index 0, a value of 1 means no button was inserted;
        ' for example, two added buttons leave the index at 3, and both commands are then enabled
        ' and shown.
        If intQuestionStartIndex = 1 Then
            'no identifiers exist...
            m_objClauseKeywordsCommand.Enabled = False
            m_objClauseKeywordsCommand.Visible = True

            m_objScheduleKeywordsAddUniKeywordCommand.Enabled = False
            m_objScheduleKeywordsAddUniKeywordCommand.Visible = False
        Else
            m_objClauseKeywordsCommand.Enabled = True
            m_objClauseKeywordsCommand.Visible = True

            m_objScheduleKeywordsAddUniKeywordCommand.Enabled = True
            m_objScheduleKeywordsAddUniKeywordCommand.Visible = True
        End If
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns, for each entity in order, the first of its first-level keywords that has the given
    ''' guidance ID and is not visible. Exit For leaves only the inner loop, so each entity adds at
    ''' most one keyword. Example: with three entities where two hold a hidden match, the list has
    ''' two items; if every match is visible, the list is empty and no button is made.
    ''' </summary>
    Private Function GetListOfReleventUniversalKw(ByVal strGuidID As String, ByVal lstEnts As List(Of Entity)) As List(Of Keyword)
        Dim result As New List(Of Keyword)
        For Each clauseEnt In lstEnts
            Dim objKeywords As Keyword() = clauseEnt.GetFirstLevelKeywords
            For Each objKeyword As Keyword In objKeywords
                If objKeyword.GuidanceID = strGuidID AndAlso Not objKeyword.IsVisible Then
                    result.Add(objKeyword)
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Binds the park, unpark and delete buttons of the park popup to the shared commands;
    ''' CleanUpPopupButtonContextMenuCommands undoes exactly these six bindings.
    ''' </summary>
    Private Sub InitialisePopupButtonContextMenuCommands()
        biParkButtonParkClause.Command = m_objParkClauseCommand
        biParkButtonUnParkClause.Command = m_objUnParkClauseCommand
        biParkButtonDeleteClause.Command = m_objDeleteClauseCommand

        biParkButtonParkKeyword.Command = m_objParkKeywordCommand
        biParkButtonUnParkKeyword.Command = m_objUnParkKeywordCommand
        biParkButtonDeleteKeyword.Command = m_objDeleteKeywordCommand
    End Sub

    ''' <summary>
    ''' Sets the same six buttons' commands to Nothing, so the buttons stop referencing the command
    ''' objects.
    ''' </summary>
    Private Sub CleanUpPopupButtonContextMenuCommands()
        biParkButtonParkClause.Command = Nothing
        biParkButtonUnParkClause.Command = Nothing
        biParkButtonDeleteClause.Command = Nothing

        biParkButtonParkKeyword.Command = Nothing
        biParkButtonUnParkKeyword.Command = Nothing
        biParkButtonDeleteKeyword.Command = Nothing
    End Sub

    ''' <summary>
    ''' Lets the UI manager know that the unpark popup has closed.
    ''' </summary>
    Private Sub biParkButtonContextMenu_PopupClose(sender As Object, e As EventArgs) Handles biParkButtonContextMenu.PopupClose
        _uiManager.UnParkMenuClosed()
    End Sub

    ''' <summary>
    ''' Returns False when nothing is selected, so callers need no null check of their own.
    ''' </summary>
    Private Function IsUniversalKeywordSelected() As Boolean
        If m_objSelectedKeyword IsNot Nothing AndAlso m_objSelectedKeyword.KeywordType = Keyword.KeywordTypes.Universal Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Does nothing without a selected keyword. When no system is loaded, the system ID is sent as
    ''' Guid.Empty.
    ''' </summary>
    Private Sub NewClause(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            Dim systemEntityId As Guid = Guid.Empty

            If m_objSystem IsNot Nothing Then
                systemEntityId = m_objSystem.EntityID
            End If

            RaiseEvent AddNewClause(Me, m_objSelectedEntity, m_objSelectedKeyword, Nothing, systemEntityId)
        End If
    End Sub

    ''' <summary>
    ''' Raised only when a classification item is set; the selected entity is passed as it stands.
    ''' </summary>
    Private Sub NewPrelimClause(sender As Object, e As EventArgs)

        If m_objClassificationItem IsNot Nothing Then
            ''Start the process of adding a new prelim clause
            RaiseEvent AddNewPrelimClause(Me, m_objClassificationItem, m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' Only the selected entity is checked here; the classification item is passed as it stands.
    ''' </summary>
    Private Sub DuplicatePrelimClause(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing Then
            ''Start the process of duplicating the existing prelim clause
            RaiseEvent DuplicateExistingPrelimClause(Me, m_objClassificationItem, m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' Changes the selected clause's status through its GUID text, while the null check is done on
    ''' the entity object.
    ''' </summary>
    Private Sub ParkClause(sender As Object, e As EventArgs)
        Dim bResetSelection As Boolean = False

        If m_objSelectedEntity IsNot Nothing Then
            m_objUI_SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.Parked, bResetSelection)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ParkClause, setting the selected clause back to Active.
    ''' </summary>
    Private Sub UnParkClause(sender As Object, e As EventArgs)
        Dim bResetSelection As Boolean = False

        If m_objSelectedEntity IsNot Nothing Then
            m_objUI_SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.Active, bResetSelection)
        End If
    End Sub

    ''' <summary>
    ''' Picks the deletion path by entity type: a system clause raises RemoveSystemClause, a
    ''' preliminary clause runs the confirmation dialog, and any other clause is passed to the host
    ''' as a super box result.
    ''' </summary>
    Private Sub DeleteClause(sender As Object, e As EventArgs)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim removeFromSystemID As Guid = Guid.Empty
        ' If the text does not parse, TryParse leaves Guid.Empty; that value, and text that parses
        ' to the empty GUID, both equal Nothing in the check below.
        Guid.TryParse(m_selectedEntityGUID, removeFromSystemID)

        If removeFromSystemID = Nothing Then
            Throw New Exception("Selected entity ID could not be parsed from string to guid")
        End If

        ' The entity must be found in the specification, or an exception is thrown.
        Dim objEntToDelete As Entity = DorvaBex.Entity.GetEntityByID(_specification, removeFromSystemID)
        If objEntToDelete Is Nothing Then
            Throw New Exception("Entity does not exist in cache")
        End If

        If objEntToDelete.Type = Entity.enumEntityType.SystemClause Then
            RaiseEvent RemoveSystemClause(Me, m_objSystem)
        ElseIf objEntToDelete.Type = Entity.enumEntityType.PreliminaryClause Then
            RemovePreliminaryClause()
        Else
            ' Primes the system and keyword links for the current system before the spidered
            ' lookup below searches them.
            m_objSystem.ParentSpec.CacheAccessor.PrimeSystemAndKeywordLinksForEditor(m_objSystem.EntityID)

            ''Find out if this clause is linked to any universal keywords from this system 
            ''-- note: all links for all classification items will be returned if they are linked.
            Dim lstTargetKeywords As New List(Of Keyword)
            SystemEntity.HasKeywordLinksForTargetEntitySpidered(removeFromSystemID, lstTargetKeywords, Nothing)

            Dim resultArgs As New QUAVOVEXSuperBoxResultEventArgs
            With resultArgs
                ' A clause with more than one distinct parent only loses its link, so it stays
                ' under its other parents; for example, with parents A and B, only
                ' ClauseLinksToRemove is filled, while with A alone the clause itself goes into
                ' ClausesToRemove.
                If objEntToDelete.GetParentEntities().Distinct.Count() > 1 Then
                    .ClauseLinksToRemove = New String() {m_selectedEntityGUID}
                    .ClausesToRemove = New String() {}
                Else
                    .ClausesToRemove = New String() {m_selectedEntityGUID}
                    .ClauseLinksToRemove = New String() {}
                End If
                ' The other list is set to an empty array rather than left unset, so both lists
                ' are always filled.
                .CurrentSystemOrPrelimID = SystemEntity.EntityID
                .TargetKeywords = lstTargetKeywords
                .ProgressBarType = CacheProgressDialogType.Type.RemoveClause
            End With
            ' The host performs the removal from these arguments and shows the RemoveClause
            ' progress type.
            RaiseEvent HandleSuperBoxSelections(Me, resultArgs)
        End If
    End Sub

    ''' <summary>
    ''' Guid.Parse throws if the selected GUID text is not a valid GUID.
    ''' </summary>
    Private Sub RemovePreliminaryClause()
        Dim prelimId As Guid = Guid.Parse(m_selectedEntityGUID)
        Dim preliminaryClause As PreliminaryEntity = _specification.GetEntityByID(prelimId)

        ' This object is passed to the PreliminaryEntity to do the deletion along with all children that may be impacted.
        Dim saveDeleteDlgItem As New ElteNex.SaveDeleteDlgItems(preliminaryClause, CType(Nothing, Entity))

        ' Display the user a dialog with the Delete recommendation.
        Dim deleteHelperFrm As New ElteNex.frmDelete(New List(Of SaveDeleteDlgItems) From {saveDeleteDlgItem}, ElteNex.frmAbstractSaveDelete.ItemType.Clause)

        ' The result is stored before the dialog is disposed, and nothing changes unless the user
        ' confirms with OK.
        Dim deleteResult As Windows.Forms.DialogResult = deleteHelperFrm.ShowDialog(Me)
        deleteHelperFrm.Dispose()
        If deleteResult = Windows.Forms.DialogResult.OK Then
            ' Removal is scoped to the current classification item's ID, and the editor view drops
            ' the entity only after the model removal has returned.
            preliminaryClause.Remove(New List(Of Guid) From {m_objClassificationItem.ClassificationItemID}, False, True, False, True)
            _uiManager.RemoveEntity(m_selectedEntityGUID)
        End If
    End Sub

    Private Sub ClauseGuidanceAddUserNote(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing Then
            AddUserNote(m_objSelectedEntity)
        End If
    End Sub

    Private Sub ClauseGuidanceEditUserNote(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing Then
            ' Only the first user note is edited, so the entity must already have at least one
            ' note.
            EditUserNote(m_objSelectedEntity, m_objSelectedEntity.GetUserGuidance()(0))
        End If
    End Sub

    Private Sub ClauseGuidanceDeleteUserNote(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing Then
            ' As with editing, the first user note is the one deleted.
            DeleteUserNote(m_objSelectedEntity, m_objSelectedEntity.GetUserGuidance()(0))
        End If
    End Sub

    ''' <summary>
    ''' Schedule creation is left to the host through an event.
    ''' </summary>
    Private Sub ClauseCreateSchedule(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing Then
            RaiseEvent CreateScheduleFromEntity(m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens unless the user confirms with OK.
    ''' </summary>
    Private Sub ClauseResetToQUAVOVEX(sender As Object, e As EventArgs)
        Dim confirmationDialog As New frmRestToQUAVOVEX()
        Dim confirmationResult As System.Windows.Forms.DialogResult = confirmationDialog.ShowDialog()
        confirmationDialog.Dispose()
        If confirmationResult = System.Windows.Forms.DialogResult.OK Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Dim resultArgs As New QUAVOVEXSuperBoxResultEventArgs
            Dim newEntityClassificationItem As QUAVOVEXOnlineService.EntityClassificationItem = New QUAVOVEXOnlineService.EntityClassificationItem()
            ' Only ClauseToReset is set on the arguments; the host does the reset.
            resultArgs.ClauseToReset = m_selectedEntityGUID
            ' The selection is cleared before the context menu is refreshed and the event is
            ' raised, so the menu is rebuilt with nothing selected.
            m_objSelectedEntity = Nothing
            m_selectedEntityGUID = Nothing
            Me.UpdateSystemEditorContextMenu(False)
            RaiseEvent HandleSuperBoxSelections(Me, resultArgs)
        End If

    End Sub

    '''<summary>Helper method to add new keywords</summary>
    Public Sub ClauseKeywordAddSpecialKeyword(ByVal sender As Object, ByVal e As EventArgs)

        ' Both guards return silently when the sender is not a command source or carries no
        ' keyword.
        Dim uiSource As DevComponents.DotNetBar.ICommandSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)
        If uiSource Is Nothing OrElse uiSource.CommandParameter Is Nothing Then
            Return
        End If

        Dim objKeyword As Keyword = TryCast(uiSource.CommandParameter, Keyword)
        If objKeyword Is Nothing Then
            Return
        End If

        ' The earlier status is kept so a failed update can be rolled back.
        Dim previousStatus As Keyword.KeywordStatuses = objKeyword.KeywordStatus
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            objKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible
            Dim startKeywordId As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)
            ' The ID list from EditorIdHelper tells Update which editor items to refresh.
            objKeyword.Update(startKeywordId, SaveListItemType.None)

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        Catch ex As Exception
            ' Example: a Parked keyword whose Update throws is set back to Parked, and the error
            ' is logged and shown to the user.
            objKeyword.KeywordStatus = previousStatus
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Windows.Forms.MessageBox.Show(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new keyword directly after the selected one, using the same editor ID list as the
    ''' other updates.
    ''' </summary>
    Private Sub NewKeyword(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Dim startKeywordId As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(m_objSelectedKeyword)
            m_objSelectedKeyword.InsertNewKeywordAfter(startKeywordId, False)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The key depends on the selection type: a plain keyword is addressed by its GUID, and a
    ''' classification item keyword by its notation. Other selection types do nothing.
    ''' </summary>
    Private Sub ParkKeyword(sender As Object, e As EventArgs)
        Dim bResetSelection As Boolean
        If Me.CurrentlySelectedType = enSelectionTypes.Keyword Then
            m_objUI_SetKeywordStatus(Me.m_selectedKeywordGUID, DorvaBex.Keyword.KeywordStatuses.Parked, Me.m_selectedEntityGUID, bResetSelection)
        ElseIf Me.CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then
            m_objUI_SetKeywordStatus(Me.m_selectedClassificationNotation, DorvaBex.Keyword.KeywordStatuses.Parked, Me.m_selectedEntityGUID, bResetSelection)
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch as ParkKeyword, setting the status to Visible.
    ''' </summary>
    Private Sub MakeKeywordVisible(sender As Object, e As EventArgs)
        Dim bResetSelection As Boolean
        If Me.CurrentlySelectedType = enSelectionTypes.Keyword Then
            m_objUI_SetKeywordStatus(Me.m_selectedKeywordGUID, DorvaBex.Keyword.KeywordStatuses.Visible, Me.m_selectedEntityGUID, bResetSelection)
        ElseIf Me.CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then
            m_objUI_SetKeywordStatus(Me.m_selectedClassificationNotation, DorvaBex.Keyword.KeywordStatuses.Visible, Me.m_selectedEntityGUID, bResetSelection)
        End If
    End Sub

    ''' <summary>
    ''' For a plain keyword, any value is cleared first and then the status is set to All; a
    ''' classification item keyword only has its status changed.
    ''' </summary>
    Private Sub DeleteKeyword(sender As Object, e As EventArgs)
        Dim bResetSelection As Boolean
        If Me.CurrentlySelectedType = enSelectionTypes.Keyword Then
            ''delete the value of the keyword
            If Me.m_EditorType <> EditorTypes.None AndAlso Me.m_EditorType <> EditorTypes.WorkSection AndAlso Not String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValue) Then
                ' The attributes name the keyword, its entity and an empty inner text, so the
                ' KeywordValue update writes an empty value.
                Dim objItemAttributes As New System.Collections.Hashtable
                objItemAttributes.Add("GUID", Me.m_selectedKeywordGUID)
                objItemAttributes.Add("EntID", Me.m_selectedEntityGUID)
                objItemAttributes.Add("innerText", "")
                bResetSelection = m_objOM.EditorItemUpdated("KeywordValue", objItemAttributes, False, SaveListItemType.None)
                ' When clearing the value fails, the status is left unchanged.
                If bResetSelection = False Then
                    ''somethings gone wrong, so get out of here
                    Exit Sub
                End If
            End If
            ''then set keyword to hidden
            m_objUI_SetKeywordStatus(Me.m_selectedKeywordGUID, DorvaBex.Keyword.KeywordStatuses.All, Me.m_selectedEntityGUID, bResetSelection)
        ElseIf Me.CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then
            m_objUI_SetKeywordStatus(Me.m_selectedClassificationNotation, DorvaBex.Keyword.KeywordStatuses.All, Me.m_selectedEntityGUID, bResetSelection)
        End If

    End Sub

    ''' <summary>
    ''' Up and down moves go straight to the selected keyword's own methods.
    ''' </summary>
    Private Sub MoveKeywordUp(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            m_objSelectedKeyword.MoveKeywordUp()
        End If
    End Sub

    Private Sub MoveKeywordDown(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            m_objSelectedKeyword.MoveKeywordDown()
        End If
    End Sub

    ''' <summary>
    ''' Indent passes True to PromoteDemoteKeyword and outdent passes False.
    ''' </summary>
    Private Sub IndentKeyword(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            m_objSelectedKeyword.PromoteDemoteKeyword(True)
        End If
    End Sub

    Private Sub OutdentKeyword(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            m_objSelectedKeyword.PromoteDemoteKeyword(False)
        End If
    End Sub

    Private Sub KeywordGuidanceAddUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            AddUserNote(m_objSelectedKeyword)
        End If
    End Sub

    ''' <summary>
    ''' Only the first user note of the keyword is edited, so one must exist.
    ''' </summary>
    Private Sub KeywordGuidanceEditUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            EditUserNote(m_objSelectedKeyword, m_objSelectedKeyword.GetUserGuidance()(0))
        End If
    End Sub

    ''' <summary>
    ''' As with editing, the first user note of the keyword is the one deleted.
    ''' </summary>
    Private Sub KeywordGuidanceDeleteUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            DeleteUserNote(m_objSelectedKeyword, m_objSelectedKeyword.GetUserGuidance()(0))
        End If
    End Sub

    ''' <summary>
    ''' Needs both an entity and a keyword selected.
    ''' </summary>
    Private Sub KeywordSetAsIdentifier(sender As Object, e As EventArgs)
        If m_objSelectedEntity IsNot Nothing AndAlso m_objSelectedKeyword IsNot Nothing Then

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' Forces a save of the selected item before its inner text is read, so the value
            ' passed on reflects the current edit.
            _uiManager.ForceSelectedToSave(False)
            Dim value As String = _uiManager.GetKeywordValueInnerText(m_objSelectedKeyword.KeywordID.ToString(), 255)

            m_objOM.KeywordSetAsIdentifier(m_objSelectedEntity, m_objSelectedKeyword, value, Nothing)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            ' The context menu is refreshed after the change.
            Me.UpdateContextMenu(False)
        End If
    End Sub

    Public Sub UpdateKeywordName(ByVal objKeywordID As System.Guid, ByVal strKeywordName As String) Implements IEditorToolbar.UpdateKeywordName
        _uiManager.UpdateKeywordName(objKeywordID, strKeywordName)
    End Sub

    Public Sub UpdateEntityTitle(entityId As Guid, title As String, suffix As String) Implements IEditorToolbar.UpdateEntityTitle
        ' The entity ID is passed as its lowercase string form.
        _uiManager.UpdatedEntityTitle(entityId.ToString().ToLowerInvariant(), title, suffix)
    End Sub

    ''' <summary>
    ''' Shows the identifier keyword of the classification item carried in the sender's
    ''' CommandParameter; without one, it returns silently.
    ''' </summary>
    Private Sub ClassificationItemAddIdentifier(sender As Object, e As EventArgs)

        Dim uiSource As DevComponents.DotNetBar.ICommandSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)
        If uiSource Is Nothing OrElse uiSource.CommandParameter Is Nothing Then
            Return
        End If

        Dim objClassificationItem As DorvaBex.ClassificationItem = TryCast(uiSource.CommandParameter, DorvaBex.ClassificationItem)
        If objClassificationItem Is Nothing Then
            Return
        End If

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' The model status is set first, keyed by the item's notation.
            m_objOM.SetKeywordStatus(objClassificationItem.Notation, Keyword.KeywordStatuses.Visible, "", False)

            ' Example: a notation of "Ss_25" gives the guidance ID "CLA_Ss_25_U_Des", which is the
            ' key used for the UI visibility.
            Dim keywordGuidanceId As String = String.Format("CLA_{0}_U_Des", objClassificationItem.Notation)
            _uiManager.SetKeywordVisibility(keywordGuidanceId, Keyword.KeywordStatuses.Visible)

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        Catch ex As Exception
            ' Errors are only logged here, not shown to the user.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>performs the operation of the relavent schedule editor item as 
    ''' </summary>
    ''' <param name="sender">The sender is expected to be a DevComponents.DotNetBar.BaseItem </param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ScheduleTranspose(ByVal sender As Object, ByVal e As EventArgs)
        ' The toggle runs only when the sender is a command source.
        If TypeOf (sender) Is DevComponents.DotNetBar.ICommandSource Then
            ''first column in transposed schedule is always the data from the Schedules Bandgroup/Grid 
            Dim objSender As DevComponents.DotNetBar.ICommandSource = CType(sender, DevComponents.DotNetBar.ICommandSource)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            m_objOM.ScheduleTransposeToggle()
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub ScheduleUnScheduleEntity(ByVal sender As Object, ByVal e As EventArgs)
        ' This event is raised when a user right clicks on a clause in the Schedule Editor Grid and selects to remove it.
        ' it will remove it from Schedule Editor Grid and from being linked to the schedule (as a schedule link).  It effectively only Excludes it from the schedule but as the details of the schedule
        ' link are stored in the Schedule itself, there is still information to capture inclusive and exclusive status.  

        If TypeOf (sender) Is DevComponents.DotNetBar.ICommandSource Then
            ' Acts on the selected entity GUID, not on anything carried by the sender.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            m_objOM.ScheduleRemoveEntity(m_selectedEntityGUID)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub ScheduleAddUniversalKeyword(ByVal sender As Object, ByVal e As EventArgs)
        ''Add the Universal Keyword to all clauses being displayed in the schedule editor
        Dim uiSource As DevComponents.DotNetBar.ICommandSource = TryCast(sender, DevComponents.DotNetBar.ICommandSource)
        If uiSource Is Nothing OrElse uiSource.CommandParameter Is Nothing Then
            Return
        End If

        ' Each keyword is made visible and updated one at a time; an exception stops the remaining
        ' keywords, while those already updated stay visible, and the error is logged.
        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Dim lstKw As List(Of Keyword) = TryCast(uiSource.CommandParameter, List(Of Keyword))
            For Each objKeyword In lstKw

                objKeyword.KeywordStatus = Keyword.KeywordStatuses.Visible
                Dim startKeywordId As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)

                objKeyword.Update(startKeywordId, SaveListItemType.None)
            Next
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub ScheduleActivateEntity(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ''use the selectedEntityGUID as a flag that the selected entity is sutable to become active...
            If m_selectedEntityGUID IsNot Nothing Then
                ' The UI is updated only when the status change succeeds, and only for that one
                ' entity, looked up again from the specification.
                If m_objOM.SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.Active) Then
                    _uiManager.SetEntityVisibility(m_selectedEntityGUID, m_objOM.GetSpecification.GetEntityByID(System.Guid.Parse(m_selectedEntityGUID)))
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub ScheduleDeActivateEntity(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ''use the SelectedentityGUID as a flag that the selected entity is sutable to become parked...
            If m_selectedEntityGUID IsNot Nothing Then
                ' On success the whole schedule is refreshed rather than a single entity.
                If m_objOM.SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.Parked) Then
                    m_objOM_RefreshSchedule(Me, Nothing)

                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The clause action wins whenever the park clause command is enabled; the keyword is parked
    ''' only otherwise.
    ''' </summary>
    Private Sub ParkSelectedItem(ByVal sender As Object, ByVal e As EventArgs)
        If (m_objParkClauseCommand IsNot Nothing AndAlso m_objParkClauseCommand.Enabled = True) Then
            ParkClause(sender, e)
            Return
        End If

        If (m_objParkKeywordCommand IsNot Nothing AndAlso m_objParkKeywordCommand.Enabled = True) Then
            ParkKeyword(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Same priority as ParkSelectedItem: the clause is deleted when its command is enabled,
    ''' otherwise the keyword.
    ''' </summary>
    Private Sub DeleteSelectedItem(ByVal sender As Object, ByVal e As EventArgs)
        If (m_objDeleteClauseCommand IsNot Nothing AndAlso m_objDeleteClauseCommand.Enabled = True) Then
            DeleteClause(sender, e)
            Return
        End If

        If (m_objDeleteKeywordCommand IsNot Nothing AndAlso m_objDeleteKeywordCommand.Enabled = True) Then
            DeleteKeyword(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' A selected keyword takes priority over the selected entity as the note's parent.
    ''' </summary>
    Private Sub GuidanceAddUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword IsNot Nothing Then
            AddUserNote(m_objSelectedKeyword)
        ElseIf m_objSelectedEntity IsNot Nothing Then
            AddUserNote(m_objSelectedEntity)
        End If
    End Sub

    ''' <summary>
    ''' These three helpers only raise events; the host performs the note actions.
    ''' </summary>
    Private Sub AddUserNote(objParentObject As QUAVOVEXSpecObject)
        RaiseEvent AddUserGuidanceNote(Me, objParentObject)
    End Sub

    Private Sub EditUserNote(objParentObject As QUAVOVEXSpecObject, objUserGuidance As DorvaBex.UserGuidance)
        RaiseEvent EditUserGuidanceNote(Me, objParentObject, objUserGuidance)
    End Sub

    Private Sub DeleteUserNote(objParentObject As QUAVOVEXSpecObject, objUserGuidance As DorvaBex.UserGuidance)
        RaiseEvent DeleteUserGuidanceNote(Me, objParentObject, objUserGuidance)
    End Sub

    ''' <summary>
    ''' The timer is stopped before the tooltip is shown, so each start of the delay shows the
    ''' tooltip once.
    ''' </summary>
    Private Sub tooltipDisplayDelay_Tick(sender As Object, e As EventArgs) Handles tooltipDisplayDelay.Tick
        Me.tooltipDisplayDelay.Stop()
        Me.m_objToolTipProvider.Show()
    End Sub


#End Region

End Class
