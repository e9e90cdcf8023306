' Adds office master clauses, prompts for unsaved changes before publishing, and opens office
' master editors for the controller. Office master editors are limited to one at a time: each path
' that opens one first checks OfficeMastersManager.IsOfficeMasterEditorOpen. IncrementEditors is
' called when an editor is displayed, and the tab manager's closing event calls DecrementEditors.
' DownloadingOMforEdit is set to True while an open is under way and reset to False when it ends.
' Before publishing, the editors holding unsaved changes are found, reduced to as few as possible,
' and shown to the user with a message chosen to match.
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex
Imports NorleZo
Imports QUAVOVEXSpecificationMultiplayer
Imports FenneTro
Imports SyvoNo
Imports DralaRel
Imports QUAVOVEXSpecificationSpec

Partial Public Class QUAVOVEXFatController
    Implements IDisposable, INBSUIManager


#Region "Member Variables"

#Region "Object variables"

#End Region

#End Region

#Region " Code for QUAVOVEXOfficeMastersManager "

    Private Sub AddClauseToOfficeMasterFromResources(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)

        ' FirstOrDefault gives Nothing for an empty array, so an empty selection does nothing.
        ' Only the first tag is used, even when several are passed.
        Dim firstQUAVOVEXNodeTag As QUAVOVEXNavigatorNodeTag = objClauseNodeInfo.FirstOrDefault

        If firstQUAVOVEXNodeTag IsNot Nothing Then

            ' The add is refused while any office master editor is open. This path passes True to
            ' the message call, while the editor-opening handlers pass False.
            If OfficeMastersManager.IsOfficeMasterEditorOpen Then
                m_objOfficeMastersManager.ShowSingleOfficeMasterEditorMessage(True)
                Exit Sub
            End If

            If Not firstQUAVOVEXNodeTag.IsOfficeMaster Then

                ' A clause that is not itself an office master has any OfficeMasterTags removed
                ' from its ClauseObject before it is copied. An office master keeps its tags.
                If firstQUAVOVEXNodeTag.ClauseObject IsNot Nothing AndAlso
                   firstQUAVOVEXNodeTag.ClauseObject.OfficeMasterTags IsNot Nothing Then

                    firstQUAVOVEXNodeTag.ClauseObject.OfficeMasterTags = Nothing

                End If
            End If

            ' Original Check: Do NOT duplicate Group 00 or Group 05 clauses
            If firstQUAVOVEXNodeTag.Group <> "00" AndAlso firstQUAVOVEXNodeTag.Group <> "05" Then

                ' The clause is wrapped in a one-item array because IsDuplicateOk takes an array
                ' by reference.
                Dim arrECI() As EntityClassificationItem = {firstQUAVOVEXNodeTag.ClauseObject}

                ' IsDuplicateOk also returns False when there is no manager or when the check
                ' throws, so the add stops in those cases too.
                If Not IsDuplicateOk(arrECI, Nothing, True) Then Exit Sub

            End If

            Dim objCacheProgress As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.GetOMModelProgress))

            ' This is the same tag as firstQUAVOVEXNodeTag. The dialog runs
            ' AddOfficeMasterFromResources_Worker as its background work.
            objCacheProgress.AddOfficeMasterFromResources(Me, objClauseNodeInfo.FirstOrDefault)

            ' A cancelled copy is followed by reinitialising the office master specification.
            If objCacheProgress.Cancel Then m_objOfficeMastersManager.InitialiseOfficeMasterSpecification()

        End If

    End Sub

    ' The work of frmCacheProgress.AddOfficeMasterFromResources: the library clause is copied into
    ' the office master specification, as the other clause downloads are made.
    Public Sub AddOfficeMasterFromResources_Worker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' e.Argument carries two items: item 0 goes to the importer with the office spec and
        ' licence info, and item 1 is the clause passed to DownloadSystemClauseSync. This runs on
        ' the worker's thread, not the GUI thread.
        Dim objImporter As New clsClauseImporter(OfficeMastersManager.GetOfficeSpec, e.Argument(0), m_objLicenceInfo)
        objImporter.DownloadSystemClauseSync(e.Argument(1), True, 0, True)
        ' The structure is saved after the import, so the saved office spec includes the new
        ' clause.
        OfficeMastersManager.GetOfficeSpec.SaveListManager.SaveStructure()
    End Sub

#End Region

#Region " Code for OM Publish "

    ''' <summary>
    ''' Prompt to save the models, if there are unsaved changes, before publishing
    ''' </summary>
    Private Sub m_objOfficeMastersManager_PromptToSaveInJob(ByVal specification As Specification, ByVal entities As List(Of Entity), ByVal primaryEntity As Entity, ByVal parentSystemId As Guid) Handles m_objOfficeMastersManager.PromptToSaveInJob

        ' With no unsaved entities there is nothing to prompt about, and no dialog appears.
        If entities Is Nothing OrElse Not entities.Any Then Exit Sub

        ' A single related entity skips the editor analysis. The dialog gets no save items, and
        ' the message is built as if one editor held the changes.
        If entities.Count = 1 AndAlso entities.First.Type = Entity.enumEntityType.RelatedEntity Then
            ShowPromptToSaveForAddToOfficeMasterFromJob(primaryEntity, Nothing,
                GenerateUnsavedChangesMessage(entities, 1, primaryEntity, parentSystemId))
            Exit Sub
        End If

        Dim saveitems As New List(Of clsDTOSaveOM)
        Dim dialogMessage As String = "Can't create Office Master because there are unsaved changes"

        Try

            Dim parentEntity As Entity = specification.GetEntityByID(parentSystemId)
            ' editorLookup maps each open system editor to the unsaved entity IDs inside it.
            ' CalculateFewestEditorsToSave then picks a small set of those editors that covers all
            ' the IDs.
            Dim editorLookup As Dictionary(Of Guid, List(Of Guid)) = GetEditorsToSave(entities)
            Dim about As List(Of Guid) = entities.Select(Function(e) e.EntityID).ToList
            Dim lookupWithFewestEditors As Dictionary(Of Guid, List(Of Guid)) = CalculateFewestEditorsToSave(about, editorLookup)

            ' If the parent system is itself unsaved or open for edit, every entity is saved
            ' against the parent. Otherwise each entity is saved against the editor chosen for it.
            ' Or evaluates both sides.
            If entities.Where(Function(e) e.EntityID = parentSystemId).Any Or m_objDocumentTabManager.IsSystemOpenForEdit(parentSystemId) Then

                For Each entity As Entity In entities
                    saveitems.Add(New clsDTOSaveOM(entity, parentEntity))
                Next
            Else

                For Each pair In lookupWithFewestEditors
                    Dim systemEntity As Entity = specification.GetEntityByID(pair.Key)
                    For Each id In pair.Value
                        ' IDs in the reduced lookup all come from entities, so First always finds
                        ' a match.
                        Dim myClause As Entity = entities.Where(Function(e) e.EntityID = id).First

                        saveitems.Add(New clsDTOSaveOM(myClause, systemEntity))
                    Next
                Next

            End If

            ' The message uses the count of all open editors holding changes, not the reduced
            ' count.
            dialogMessage = GenerateUnsavedChangesMessage(entities, editorLookup.Count, primaryEntity, parentSystemId)

            ShowPromptToSaveForAddToOfficeMasterFromJob(primaryEntity, saveitems, dialogMessage)

        Catch ex As Exception

            ' The exception is rethrown unchanged, so failures reach the event's raiser rather
            ' than being hidden.
            Throw

        End Try


    End Sub

    ''' <summary>
    ''' Invoke is synchronous, so a background caller waits until the dialog is closed. The method
    ''' calls itself again on the GUI thread and then takes the Else branch.
    ''' </summary>
    Private Sub ShowPromptToSaveForAddToOfficeMasterFromJob(ByVal primaryEntity As Entity,
                                                            ByVal saveItems As List(Of clsDTOSaveOM), ByVal dialogMessage As String)

        ' Must run on the GUI thread.
        If m_objOwner.InvokeRequired Then
            m_objOwner.Invoke(
                Sub() ShowPromptToSaveForAddToOfficeMasterFromJob(primaryEntity, saveItems, dialogMessage))
        Else
            ' Tell the user there are unsaved changes
            Using frm As New frmSaveRequiredForOMPublish(primaryEntity, saveItems, dialogMessage)

                ' The cursor is reset because the paths that get here may have left a wait cursor
                ' showing.
                m_objOwner.Cursor = Cursors.Default
                frm.ShowDialog(m_objOwner)
            End Using
        End If


    End Sub

    ''' <summary>
    ''' The wording is chosen by whether the primary entity is a system or a clause. Any exception,
    ''' such as a null primaryEntity, returns the general default message.
    ''' </summary>
    Private Function GenerateUnsavedChangesMessage(ByVal unsavedEnts As List(Of Entity), ByVal editorsCount As Integer, ByVal primaryEntity As Entity, ByVal parentSystemId As Guid) As String

        Dim dialogMessage As String = "Can't create Office Master because there are unsaved changes"

        Try

            ' For a system that is not open for edit, editorsCount picks the wording: 1 gives
            ' "another system", and any other value, including 0, gives "other systems".
            If primaryEntity.Type = Entity.enumEntityType.System Then

                If m_objDocumentTabManager.IsSystemOpenForEdit(primaryEntity.EntityID) Then
                    dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                                "changes in this system"
                Else
                    If editorsCount = 1 Then
                        dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                                    "changes in another system"
                    Else
                        dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                                    "changes in other systems"
                    End If

                End If

            Else

                ' For a clause, its own unsaved change wins. Otherwise the count decides: for
                ' example, two unsaved entities that do not include the clause give "clauses used
                ' by this clause".
                If unsavedEnts.Any(Function(e) e.EntityID = primaryEntity.EntityID) Then
                    dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                        "changes in this clause"
                Else
                    If unsavedEnts.Count > 1 Then
                        dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                        "changes in clauses used by this clause"
                    Else
                        dialogMessage = "Can't create Office Master because there are unsaved " & vbNewLine &
                        "changes in a clause used by this clause"
                    End If

                End If

            End If

            Return dialogMessage

        Catch ex As Exception

            Return dialogMessage

        End Try

    End Function

    ''' <summary>
    ''' A null list gives Nothing. An entity appears under each of its parent systems that is open
    ''' for edit, and under none if no parent is open.
    ''' </summary>
    Private Function GetEditorsToSave(entitiesWithOutstandingChanges As List(Of Entity)) As Dictionary(Of Guid, List(Of Guid))

        If entitiesWithOutstandingChanges Is Nothing Then Return Nothing

        Dim editorLookup As New Dictionary(Of Guid, List(Of Guid))

        For Each e As Entity In entitiesWithOutstandingChanges

            Dim parentSystemIDs() As Guid = e.GetParentSystemIDs

            For Each id As Guid In parentSystemIDs

                If m_objDocumentTabManager.IsSystemOpenForEdit(id) Then
                    If editorLookup.ContainsKey(id) Then
                        editorLookup(id).Add(e.EntityID)
                    Else
                        editorLookup.Add(id, New List(Of Guid) From {e.EntityID})
                    End If

                End If
            Next

        Next

        Return editorLookup

    End Function

    ''' <summary>
    ''' A greedy cover. Each round takes the editor with the most remaining IDs, preferring the
    ''' selected tab on a tie and otherwise the first tied entry in dictionary order. Its IDs are
    ''' then removed from every other editor. Example with A{1,2}, B{2,3}, C{3} and C selected:
    ''' round one takes A, leaving B{3} and C{3}; round two breaks the tie in favour of C. The
    ''' result is A{1,2} and C{3}. IDs in no open editor are never covered. An error is logged and
    ''' the result so far is returned.
    ''' </summary>
    Private Function CalculateFewestEditorsToSave(idsToSave As List(Of Guid), editorLookup As Dictionary(Of Guid, List(Of Guid))) As Dictionary(Of Guid, List(Of Guid))

        Dim validated As New Dictionary(Of Guid, List(Of Guid))
        Dim selectedTabID As Guid = m_objDocumentTabManager.SelectedTabID

        Try

            'figures out the fewest system editors it can do from editlookup to save everything idsToSave
            Dim catch_count As Integer = editorLookup.Count
            Dim idx As Integer = 0

            ' Each round removes at least the chosen editor, whose own list becomes empty. The
            ' original editor count therefore bounds the loop, and no key is added to validated
            ' twice.
            While (idsToSave.Count > 0 AndAlso editorLookup.Count > 0 AndAlso idx < catch_count)

                Dim editorWithMostIds As KeyValuePair(Of Guid, List(Of Guid)) = editorLookup.OrderByDescending(Function(e) e.Value.Count).First
                Dim matchingEditor As KeyValuePair(Of Guid, List(Of Guid))

                If editorLookup.Where(Function(e) e.Value.Count = editorWithMostIds.Value.Count).Any(Function(e) e.Key = selectedTabID) Then
                    matchingEditor = editorLookup.Where(Function(e) e.Value.Count = editorWithMostIds.Value.Count AndAlso e.Key = selectedTabID).First
                Else
                    matchingEditor = editorLookup.Where(Function(e) e.Value.Count = editorWithMostIds.Value.Count).First
                End If

                ' validated stores the already-reduced list, so each entity ID appears under only
                ' one editor.
                validated.Add(matchingEditor.Key, matchingEditor.Value)

                idsToSave = idsToSave.Except(matchingEditor.Value).ToList

                Dim newLookup As New Dictionary(Of Guid, List(Of Guid))

                For Each pair In editorLookup

                    Dim difference As List(Of Guid) = pair.Value.Except(matchingEditor.Value).ToList

                    If difference.Count > 0 Then
                        newLookup.Add(pair.Key, difference)
                    End If

                Next

                editorLookup = newLookup

                idx += 1

            End While

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString)

        End Try


        Return validated

    End Function

#End Region

#Region "Event handlers"

#Region "QUAVOVEXOfficeMastersManager and OM editor"

#Region "QUAVOVEXOfficeMastersManager class events"

    ''' <summary>
    ''' This is the only place the manager's own request displays an editor. IncrementEditors here
    ''' is balanced by DecrementEditors when the tab closes.
    ''' </summary>
    Private Sub m_objOfficeMastersManager_DisplayOfficeMasterEditor(objEntity As Entity) Handles m_objOfficeMastersManager.DisplayOfficeMasterEditor

        'if PI card editor is open, disply message, and exit
        If OfficeMastersManager.IsOfficeMasterEditorOpen Then
            m_objOfficeMastersManager.ShowSingleOfficeMasterEditorMessage(False)
            m_objOfficeMastersManager.DownloadingOMforEdit = False
        Else
            m_objOfficeMastersManager.IncrementEditors()

            m_objDocumentTabManager.DisplayOfficeMasterEditor(objEntity, False)

        End If

    End Sub

    Private Sub m_objOfficeMastersManager_UpdateProjectIcons() Handles m_objOfficeMastersManager.UpdateProjectIcons

        ' Refresh the navigator.
        m_objProjectNavigatorManager.DoRefreshNavigatorIcons()

    End Sub

    Private Sub m_objOfficeMastersManager_UpdateSpecificProjectIcons(entityId As Guid) Handles m_objOfficeMastersManager.UpdateSpecificProjectIcons

        m_objProjectNavigatorManager.DoRefreshSpecificNavigatorIcons(entityId)

    End Sub

    Private Sub m_objOfficeMastersManager_EnableEditForOfficeMasterEditor(officeMasterId As Guid) Handles m_objOfficeMastersManager.EnableEditForOfficeMasterEditor

        m_objDocumentTabManager.UpdateOfficeMasterEditorAsWritable(officeMasterId)

    End Sub

    ''' <summary>
    ''' Any open editor for this office master is closed first. A navigator tag is then rebuilt from
    ''' the cache item, and the normal open handler is reused.
    ''' </summary>
    Private Sub m_objOfficeMastersManager_ReloadOfficeMasterEditor(cacheItem As OMCacheItem) Handles m_objOfficeMastersManager.ReloadOfficeMasterEditor

        If cacheItem IsNot Nothing Then

            ' Get rid of any existing office master editors in case users have 
            ' changed its format.
            m_objDocumentTabManager.CloseOfficeMasterEditor(cacheItem.OfficeMaster_ID)

            ' Initialize the editor node tag.
            Dim objNodeTagTemp As New QUAVOVEXNavigatorNodeTag()

            With objNodeTagTemp

                If cacheItem.Entity_Type = Entity.enumEntityType.System Then
                    .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.OfficeMastersSystem
                Else
                    .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.OfficeMastersClause
                End If

                ' Classification must have at least three '-'-separated parts, or indexing throws.
                ' For example, "12-34-56" gives Group "12", SubGroup "34" and WorkSection "56".
                .Group = cacheItem.Classification.Split("-"c)(0)
                .SubGroup = cacheItem.Classification.Split("-"c)(1)
                .WorkSection = cacheItem.Classification.Split("-"c)(2)

                .ClauseNumber = cacheItem.Clause_Number
                .ClauseName = cacheItem.Title
                .ClauseID = cacheItem.OfficeMaster_ID
                .IsOfficeMaster = True
                ' A non-draft cache item is marked published, and OpenOfficeMaster then opens it
                ' view-only.
                .IsPublishedOfficeMaster = Not (cacheItem.IsDraft)

            End With

            ' Calling the handler directly applies the same single-editor check and download path
            ' as a navigator request.
            m_objQUAVOVEXNavigatorManager_OpenOfficeMaster(objNodeTagTemp)

        End If

    End Sub

#End Region

#Region "QUAVOVEXDocumentTabManager class events"

    ''' <summary>
    ''' This balances every IncrementEditors call made when an editor was displayed.
    ''' </summary>
    Private Sub m_objDocumentTabManager_OfficeMasterEditorClosing() Handles m_objDocumentTabManager.OfficeMasterEditorClosing

        m_objOfficeMastersManager.DecrementEditors()

    End Sub

    ''' <summary>
    ''' systemID must parse as a Guid, or New Guid throws before any check is made.
    ''' </summary>
    Private Sub m_objDocumentTabManager_ShowOMEditor(systemID As String) Handles m_objDocumentTabManager.ShowOMEditor

        ' Get the system id.
        Dim systemGuid As New Guid(systemID)
        Dim lastOfficeMasterRev As OMCacheItem = OfficeMasterCache.SharedManager.GetOMByID(systemGuid, True)

        If OfficeMastersManager.IsOfficeMasterEditorOpen Then
            m_objOfficeMastersManager.ShowSingleOfficeMasterEditorMessage(False)
            m_objOfficeMastersManager.DownloadingOMforEdit = False
        Else
            m_objOfficeMastersManager.DownloadingOMforEdit = True

            ' With no cached revision the editor stays view-only. Only a draft revision opens as
            ' writable.
            Dim viewOnly As Boolean = True
            If lastOfficeMasterRev IsNot Nothing Then
                viewOnly = Not (lastOfficeMasterRev.IsDraft)
            End If

            ' Does the entity exist in the om spec already?
            Dim objEntity As Entity = m_objOfficeMastersManager.GetOMLocalEntityById(systemGuid)

            If objEntity IsNot Nothing Then
                m_objOfficeMastersManager.IncrementEditors()
                m_objDocumentTabManager.DisplayOfficeMasterEditor(objEntity, viewOnly)
            Else
                ' If there is no local entity and no cached revision, nothing opens and no message
                ' is shown.
                If lastOfficeMasterRev IsNot Nothing Then
                    ' Initialize the editor node tag.
                    Dim objNodeTagTemp As New QUAVOVEXNavigatorNodeTag()

                    With objNodeTagTemp

                        If lastOfficeMasterRev.Entity_Type = Entity.enumEntityType.System Then
                            .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.OfficeMastersSystem
                        Else
                            .NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.OfficeMastersClause
                        End If

                        .Group = lastOfficeMasterRev.Classification.Split("-"c)(0)
                        .SubGroup = lastOfficeMasterRev.Classification.Split("-"c)(1)
                        .WorkSection = lastOfficeMasterRev.Classification.Split("-"c)(2)

                        .ClauseNumber = lastOfficeMasterRev.Clause_Number
                        .ClauseName = lastOfficeMasterRev.Title
                        .ClauseID = lastOfficeMasterRev.OfficeMaster_ID
                        .IsOfficeMaster = True
                        .IsPublishedOfficeMaster = Not (lastOfficeMasterRev.IsDraft)

                    End With

                    ' Download the clause and open for edit.
                    DownloadOfficeMasterClauseForEdit(New QUAVOVEXNavigatorNodeTag() {objNodeTagTemp})

                    ' The spec is checked again after the download, which adds the entity on
                    ' success.
                    objEntity = m_objOfficeMastersManager.GetOMLocalEntityById(systemGuid)

                    If objEntity IsNot Nothing Then
                        m_objOfficeMastersManager.IncrementEditors()
                        m_objDocumentTabManager.DisplayOfficeMasterEditor(objEntity, viewOnly)
                    Else
                        MessageBox.Show("It has not been possible to open this office master.",
                                        "QUAVOVEX Create",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    End If
                End If
            End If

            ' The flag is cleared after both outcomes of the open attempt.
            m_objOfficeMastersManager.DownloadingOMforEdit = False
        End If
    End Sub

#End Region

#Region "QUAVOVEXNavigatorManager class events"

    ''' <summary>
    ''' viewOnly comes from the tag, so a published office master always opens read-only.
    ''' </summary>
    Private Sub m_objQUAVOVEXNavigatorManager_OpenOfficeMaster(objClauseNodeInfo As QUAVOVEXNavigatorNodeTag) Handles m_objQUAVOVEXNavigatorManager.OpenOfficeMaster

        If OfficeMastersManager.IsOfficeMasterEditorOpen Then
            m_objOfficeMastersManager.ShowSingleOfficeMasterEditorMessage(False)
            m_objOfficeMastersManager.DownloadingOMforEdit = False
        Else
            Dim viewOnly As Boolean = objClauseNodeInfo.IsPublishedOfficeMaster
            m_objOfficeMastersManager.DownloadingOMforEdit = True

            ' Does the entity exist in the om spec already?
            Dim objEntity As Entity = m_objOfficeMastersManager.GetOMLocalEntityById(objClauseNodeInfo.ClauseID)

            If objEntity IsNot Nothing Then
                m_objOfficeMastersManager.IncrementEditors()
                m_objDocumentTabManager.DisplayOfficeMasterEditor(objEntity, viewOnly)
            Else
                ' Get the clause from the server.
                DownloadOfficeMasterClauseForEdit(New QUAVOVEXNavigatorNodeTag() {objClauseNodeInfo})
                'Make sure this clause has the correct revision of tag values it needs
                m_objOfficeMastersManager.WriteAllOfficeMasterTagsFromCacheToSpec()

                objEntity = m_objOfficeMastersManager.GetOMLocalEntityById(objClauseNodeInfo.ClauseID)
                If objEntity IsNot Nothing Then
                    m_objOfficeMastersManager.IncrementEditors()
                    m_objDocumentTabManager.DisplayOfficeMasterEditor(objEntity, viewOnly)
                End If

            End If

            m_objOfficeMastersManager.DownloadingOMforEdit = False
        End If

    End Sub

#End Region

#End Region

#End Region

#Region "Supporting code"

#Region "Card Clause Editor loading"

    ''' <summary>
    ''' Exactly one tag is accepted. Any other length throws after the progress dialog has been
    ''' created, and the wait cursor is left showing.
    ''' </summary>
    Private Sub DownloadOfficeMasterClauseForEdit(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim objCacheProgress As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.FetchOfficeMasterClauseForEditMessage))

        Dim objSpecification As Specification = OfficeMastersManager.GetOfficeSpec

        If objClauseNodeInfo.Length = 1 Then

            objCacheProgress.OpenOfficeMasterForEdit(objSpecification, m_objLicenceInfo, objClauseNodeInfo.First)

        Else
            ' There is more than one clause selected in the navigator. User is not allowed to
            ' do that so throw an error.
            Throw New NotImplementedException("User cannot select more than one office master to open")

        End If

        ' A lost connection takes precedence, and a licensing problem is only acted on when the
        ' connection was not lost.
        If objCacheProgress.LostConnection Then
            LostConnectionShown()
        ElseIf objCacheProgress.LicencingProblem Then
            m_objLicensingManager.ForceTimedPing()
        End If

    End Sub

#End Region

#End Region

#Region " Duplicate OM Prompt "

    ''' <summary>
    ''' False is returned when there is no manager or the manager's check throws, so callers treat
    ''' failure as "not OK". Note that the manager takes isFromResources before
    ''' objClauseToBeRemoved.
    ''' </summary>
    Friend Function IsDuplicateOk(ByRef arrECI() As EntityClassificationItem, Optional objClauseToBeRemoved() As String = Nothing, Optional isFromResources As Boolean = False) As Boolean

        Try

            If Not m_objOfficeMastersManager Is Nothing Then

                Return m_objOfficeMastersManager.IsDuplicateOk(arrECI, isFromResources, objClauseToBeRemoved)

            Else

                Return False

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return False

        End Try

    End Function

#End Region

End Class
