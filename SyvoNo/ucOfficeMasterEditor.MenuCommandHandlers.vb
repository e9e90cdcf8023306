Imports DevComponents.DotNetBar
Imports JalriVik.UI.UserControls
Imports QUAVOVEXLogging.Logging
Imports ElteNex.UI
Imports DorvaBex
Imports ElteNex
Imports QuataLix
Imports NorleZo
Imports QUAVOVEXSpecificationMisc
Imports System.Xml

Partial Public Class ucOfficeMasterEditor
    Inherits UserControl
    Implements IEditorToolbar

#Region "Button Click Handlers"

    Private Sub DeleteClause(sender As Object, e As System.EventArgs)
        Try
            Cursor.Current = Cursors.WaitCursor

            'Don't do it if selected clause not found
            Dim objClauseGuid As Guid = Guid.Empty
            ' TryParse leaves Guid.Empty on failure, so the Empty check below covers both an
            ' unparsable string and an actual empty GUID.
            Guid.TryParse(m_selectedEntityGUID, objClauseGuid)
            If objClauseGuid = Guid.Empty Then
                Throw New Exception("Selected entity ID could not be parsed from string to guid")
            End If
            ' Reading ParentSpec throws if m_objEntity is Nothing. That exception is caught and
            ' logged like the two checks here.
            Dim objClause As Entity = Entity.GetEntityByID(m_objEntity.ParentSpec, objClauseGuid)
            If objClause Is Nothing Then
                Throw New Exception("Entity does not exist in cache")
            End If

            'Spider up the clauses to keywords, just to make sure that
            'UDSOs/TOs which might be Targeted, also get glowed
            Dim lKeywordsToLose As New List(Of Keyword)
            ' lKeywordsToLose is filled by this call with keywords linked up the clause chain to
            ' this target. It must run before the result is built, because TargetKeywords takes
            ' this list.
            m_objEntity.HasKeywordLinksForTargetEntitySpidered(objClauseGuid, lKeywordsToLose, Nothing)

            'Compare this code with the WPFEntityAndClauseInterface.SuperBox control
            'Need to do this stuff as it's all busted elsewhere
            Dim osbResult As New QUAVOVEXSuperBoxResultEventArgs With {
                    .ForOfficeMasterEditor = True
                }
            'M_EC-2709 Fix
            'Stop it from completely mashing the office masters out of memory.
            Dim clausesToRemove() As String = {m_selectedEntityGUID}
            ' A clause with more than one parent is shared, so only this link is removed and the
            ' clause itself survives for the other parents. A clause with a single parent is
            ' removed outright.
            If objClause.GetParentEntities.Count > 1 Then
                osbResult.ClauseLinksToRemove = clausesToRemove
                osbResult.ClausesToRemove = {}
            Else
                osbResult.ClausesToRemove = clausesToRemove
                osbResult.ClauseLinksToRemove = {}
            End If
            'Get the list of keywords from the current system or prelim
            osbResult.CurrentSystemOrPrelimID = m_objEntity.EntityID

            'Need to tell it what keywords to lose so they can be ungoat-mentioned
            osbResult.TargetKeywords = lKeywordsToLose

            RaiseEvent HandleSuperBoxSelections(Me, osbResult)
        Catch ex As Exception
            WriteLogEntry(ex)
        Finally
            ' The selection is cleared and the context menu rebuilt whether the delete succeeded
            ' or failed, so no menu action can run against the removed clause.
            m_selectedType = enSelectionTypes.NothingSelected
            m_selectedEntityGUID = ""
            m_objSelectedEntity = Nothing
            m_selectedClassificationNotation = ""
            m_selectedKeywordGUID = ""
            'update XML selection and UI context menu
            UpdateSystemEditorContextMenu()
        End Try
    End Sub

    Private Sub ClauseGuidanceAddUserNote(sender As Object, e As System.EventArgs)
        If m_objSelectedEntity Is Nothing = False Then
            AddUserNote(m_objSelectedEntity)
        End If
    End Sub

    Private Sub ClauseGuidanceEditUserNote(sender As Object, e As System.EventArgs)
        If m_objSelectedEntity Is Nothing = False Then
            ' Only the first user guidance note is edited. The entity must already have at least
            ' one note, or index 0 fails.
            EditUserNote(m_objSelectedEntity, m_objSelectedEntity.GetUserGuidance()(0))
        End If
    End Sub

    Private Sub ClauseGuidanceDeleteUserNote(sender As Object, e As System.EventArgs)
        If m_objSelectedEntity Is Nothing = False Then
            ' Only the first note is deleted, and at least one must exist.
            DeleteUserNote(m_objSelectedEntity, m_objSelectedEntity.GetUserGuidance()(0))
        End If
    End Sub

    Private Sub ClauseCreateSchedule(sender As Object, e As EventArgs)
        If m_objSelectedEntity Is Nothing = False Then
            RaiseEvent CreateScheduleFromEntity(m_objSelectedEntity)
        End If
    End Sub

    Public Sub ClauseKeywordAddSpecialKeyword(sender As Object, e As EventArgs)
        Dim objCommand As ICommandSource = TryCast(sender, ICommandSource)
        If Not objCommand Is Nothing Then
            If Not objCommand.CommandParameter Is Nothing Then
                Dim objKeyword As Keyword = TryCast(objCommand.CommandParameter, Keyword)
                If Not objKeyword Is Nothing Then
                    Dim previousStatus As Keyword.KeywordStatuses = objKeyword.KeywordStatus
                    Try
                        Cursor.Current = Cursors.WaitCursor
                        ' Setting the status to None makes the keyword shown. The Finally block
                        ' saves the list structure even if the update throws.
                        objKeyword.KeywordStatus = Keyword.KeywordStatuses.None
                        objKeyword.Update(Nothing, SaveListItemType.Updated)
                        Cursor.Current = Cursors.Default
                    Catch ex As Exception
                        objKeyword.KeywordStatus = previousStatus
                        Cursor.Current = Cursors.Default
                        WriteLogEntry(enumItemSeverity.Alert, ex.Message)
                        MessageBox.Show(Me, ex.Message)
                    Finally
                        'save list structure after expand/collapse
                        objKeyword.ParentSpec.SaveListManager.SaveStructure()
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub NewKeyword(sender As Object, e As System.EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            Cursor.Current = Cursors.WaitCursor
            m_objSelectedKeyword.InsertNewKeywordAfter(Nothing, True)
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub ParkKeyword(sender As Object, e As System.EventArgs)
        Dim bOK As Boolean
        If CurrentlySelectedType = enSelectionTypes.Keyword Then
            m_objUI_SetKeywordStatus(m_selectedKeywordGUID, Keyword.KeywordStatuses.Parked, m_selectedEntityGUID, bOK)
        ElseIf CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then
            ' Classification item keywords are identified by their notation, not a GUID, so the
            ' notation is passed as the key.
            m_objUI_SetKeywordStatus(m_selectedClassificationNotation, Keyword.KeywordStatuses.Parked, m_selectedEntityGUID, bOK)
        End If
    End Sub

    Private Sub MakeKeywordVisible(sender As Object, e As System.EventArgs)
        Dim bOK As Boolean
        If CurrentlySelectedType = enSelectionTypes.Keyword Then
            m_objUI_SetKeywordStatus(m_selectedKeywordGUID, Keyword.KeywordStatuses.None, m_selectedEntityGUID, bOK)
        ElseIf CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then
            m_objUI_SetKeywordStatus(m_selectedClassificationNotation, Keyword.KeywordStatuses.None, m_selectedEntityGUID, bOK)
        End If
    End Sub

    Private Sub DeleteKeyword(sender As Object, e As System.EventArgs)
        'check the selected keyword is not a true standard one (ie keep the DataItem part
        Dim bOK As Boolean

        ' This branch reads m_objSelectedKeyword without a null check, so a Keyword selection must
        ' have a selected keyword set.
        If CurrentlySelectedType = enSelectionTypes.Keyword Then
            'reset innerText and store it
            If Not String.IsNullOrEmpty(m_objSelectedKeyword.KeywordValue) Then
                'reset clause text first
                'Lock is requested on DataItemUpdated
                Dim objHash As New Hashtable
                objHash.Add("GUID", m_selectedKeywordGUID)
                objHash.Add("EntID", m_selectedEntityGUID)
                objHash.Add("innerText", "")

                ' The keyword value is blanked through the editor update path before the status
                ' changes. If that returns False because the switch to authoring was cancelled,
                ' the method exits and the keyword is not marked deleted.
                bOK = m_objOM.EditorItemUpdated("KeywordValue", objHash, False)
                'cancel operation if the switch to authoring was cancelled 
                If Not bOK Then
                    Exit Sub
                End If
            End If

            m_objUI_SetKeywordStatus(m_selectedKeywordGUID, Keyword.KeywordStatuses.Deleted, m_selectedEntityGUID, bOK)

        ElseIf CurrentlySelectedType = enSelectionTypes.ClassificationItemKeyword Then

            m_objUI_SetKeywordStatus(m_selectedClassificationNotation, Keyword.KeywordStatuses.Deleted, m_selectedEntityGUID, bOK)

        End If

    End Sub

    Private Sub MoveKeywordUp(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            Dim coaHandled As Boolean = False

            Try
                ' Begin and End notifications are posted only when the parent entity is not an
                ' office master. coaHandled records whether Begin was sent, so the Finally block
                ' posts a matching End even if the move throws.
                If Not m_objSelectedKeyword.ParentEntity.IsOfficeMaster Then
                    coaHandled = True
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objTempHash)
                End If

                m_objSelectedKeyword.MoveKeywordUp()
            Catch ex As Exception
                Throw
            Finally
                If coaHandled Then
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objTempHash)
                End If
            End Try
        End If
    End Sub

    Private Sub MoveKeywordDown(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            Dim coaHandled As Boolean = False

            Try
                If Not m_objSelectedKeyword.ParentEntity.IsOfficeMaster Then
                    coaHandled = True
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objTempHash)
                End If

                m_objSelectedKeyword.MoveKeywordDown()
            Catch ex As Exception
                Throw
            Finally
                If coaHandled Then
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objTempHash)
                End If
            End Try
        End If
    End Sub

    Private Sub IndentKeyword(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            Dim coaHandled As Boolean = False

            Try
                If Not m_objSelectedKeyword.ParentEntity.IsOfficeMaster Then
                    coaHandled = True
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objTempHash)
                End If

                m_objSelectedKeyword.PromoteDemoteKeyword(True)
            Catch ex As Exception
                Throw
            Finally
                If coaHandled Then
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objTempHash)
                End If
            End Try
        End If
    End Sub

    Private Sub OutdentKeyword(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            Dim coaHandled As Boolean = False

            Try
                If Not m_objSelectedKeyword.ParentEntity.IsOfficeMaster Then
                    coaHandled = True
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objTempHash)
                End If

                m_objSelectedKeyword.PromoteDemoteKeyword(False)
            Catch ex As Exception
                Throw
            Finally
                If coaHandled Then
                    Dim objTempHash = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objTempHash)
                End If
            End Try
        End If
    End Sub

    Private Sub KeywordGuidanceAddUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            AddUserNote(m_objSelectedKeyword)
        End If
    End Sub

    Private Sub KeywordGuidanceEditUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            ' Only the first user guidance note is edited. The keyword must already have at least
            ' one note, or index 0 fails.
            EditUserNote(m_objSelectedKeyword, m_objSelectedKeyword.GetUserGuidance()(0))
        End If
    End Sub

    Private Sub KeywordGuidanceDeleteUserNote(sender As Object, e As EventArgs)
        If m_objSelectedKeyword Is Nothing = False Then
            ' Only the first note is deleted, and at least one must exist.
            DeleteUserNote(m_objSelectedKeyword, m_objSelectedKeyword.GetUserGuidance()(0))
        End If
    End Sub

    Private Sub KeywordSetAsIdentifier(sender As Object, e As EventArgs)
        'This is really 'set 'this instance' of an identifying keyword as the keyword value
        If m_objSelectedEntity Is Nothing = False AndAlso m_objSelectedKeyword Is Nothing = False Then

            'Lock is requested on DataItemUpdated
            Cursor.Current = Cursors.WaitCursor
            ' Pending edits in the selected item are forced to save first, so the inner text read
            ' next reflects what is on screen and not the last stored value.
            m_objUI.ForceSelectedToSave(False)

            ' Grab the current inner text from the UI (this will force Innertext to be saved)
            Dim strInnerText As String = m_objUI.GetKeywordValueInnerText(m_objSelectedKeyword.KeywordID.ToString, 255)
            m_objOM.KeywordSetAsIdentifier(m_objSelectedEntity, m_objSelectedKeyword, strInnerText)
            Cursor.Current = Cursors.Default
        End If

    End Sub

    Public Sub UpdateKeywordName(objKeywordID As Guid, strKeywordName As String) Implements ElteNex.UI.IEditorToolbar.UpdateKeywordName
        m_objUI.UpdateKeywordName(objKeywordID, strKeywordName)
    End Sub

    Private Sub ClassificationItemAddIdentifier(sender As Object, e As EventArgs)
        Dim objCommand As ICommandSource = TryCast(sender, ICommandSource)
        If Not objCommand Is Nothing Then
            If Not objCommand.CommandParameter Is Nothing Then
                Dim objClassificationItem As ClassificationItem = TryCast(objCommand.CommandParameter, ClassificationItem)
                If Not objClassificationItem Is Nothing Then
                    Try
                        Cursor.Current = Cursors.WaitCursor
                        'Set initial values of the keyword
                        ''set status to shown
                        m_objOM.SetKeywordStatus(objClassificationItem.Notation, Keyword.KeywordStatuses.None, "")

                        ''set visibility at UI to shown
                        Dim strKeywordId As String = $"CLA_{objClassificationItem.Notation}_U_Des"
                        m_objUI.SetKeywordVisibility(strKeywordId, Keyword.KeywordStatuses.None)

                        Cursor.Current = Cursors.Default
                    Catch ex As Exception
                        WriteLogEntry(enumItemSeverity.Alert, ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub ScheduleTranspose(sender As Object, e As EventArgs)
        If TypeOf (sender) Is ICommandSource Then
            Cursor.Current = Cursors.WaitCursor
            m_objOM.ScheduleTransposeToggle()
            Cursor.Current = Cursors.Default
        End If
    End Sub


    Private Sub ScheduleUnScheduleEntity(sender As Object, e As EventArgs)
        If TypeOf (sender) Is ICommandSource Then
            Cursor.Current = Cursors.WaitCursor
            m_objOM.ScheduleRemoveEntity(m_selectedEntityGUID)
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub ScheduleAddUniversalKeyword(sender As Object, e As EventArgs)
        Dim objCommand As ICommandSource = TryCast(sender, ICommandSource)

        If Not objCommand Is Nothing Then
            If Not objCommand.CommandParameter Is Nothing Then
                Try
                    Cursor.Current = Cursors.WaitCursor

                    ' A parameter that is not a List(Of Keyword) casts to Nothing. The loop then
                    ' throws and the exception is logged by the Catch below.
                    Dim objKeywordList As List(Of Keyword) = TryCast(objCommand.CommandParameter, List(Of Keyword))

                    For Each objKeyword As Keyword In objKeywordList
                        objKeyword.KeywordStatus = Keyword.KeywordStatuses.None
                        objKeyword.Update(Nothing, SaveListItemType.Updated)
                    Next objKeyword

                    ' The list structure is saved once after all updates, using the first
                    ' keyword's specification. An empty list skips the save.
                    If Not objKeywordList.FirstOrDefault Is Nothing _
                                                    AndAlso Not objKeywordList.FirstOrDefault.ParentSpec Is Nothing Then

                        'save list structure after expand/collapse
                        objKeywordList.FirstOrDefault.ParentSpec.SaveListManager.SaveStructure()
                    End If

                    Cursor.Current = Cursors.Default
                Catch ex As Exception
                    WriteLogEntry(enumItemSeverity.Alert, ex.Message)
                End Try
            End If
        End If


    End Sub

    Private Sub ScheduleActivateEntity(sender As Object, e As EventArgs)
        Try
            If (m_selectedEntityGUID IsNot Nothing) Then
                ' The UI entity is updated only when the model reports that the status change
                ' succeeded. A malformed GUID throws in Guid.Parse and is logged.
                If m_objOM.SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.Current) = True Then
                    m_objUI.SetEntityVisibility(m_selectedEntityGUID, m_objOM.GetSpecification.GetEntityByID(Guid.Parse(m_selectedEntityGUID)))
                End If
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Alert, ex.Message)
        End Try
    End Sub

    Private Sub ScheduleDeActivateEntity(sender As Object, e As EventArgs)
        Try
            If (m_selectedEntityGUID IsNot Nothing) Then
                ' Deactivation refreshes the whole schedule rather than a single entity's
                ' visibility.
                If m_objOM.SetEntityStatus(m_selectedEntityGUID, Entity.EntityStatus.NotCurrent) = True Then
                    m_objOM_RefreshSchedule(Me, Nothing)
                End If
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Alert, ex.Message)
        End Try
    End Sub

    Private Sub ParkSelectedItem(sender As Object, e As EventArgs)
        ' The clause command takes priority. The enabled state of each command decides whether a
        ' clause or a keyword is parked.
        If Not m_objParkClauseCommand Is Nothing AndAlso m_objParkClauseCommand.Enabled Then
            Me.ParkClause(sender, e)
        ElseIf Not m_objParkKeywordCommand Is Nothing AndAlso m_objParkKeywordCommand.Enabled Then
            Me.ParkKeyword(sender, e)
        End If
    End Sub

    Private Sub DeleteSelectedItem(sender As Object, e As EventArgs)
        ' The clause command is checked first, so a clause delete wins over a keyword delete when
        ' both are enabled.
        If Not m_objDeleteClauseCommand Is Nothing AndAlso m_objDeleteClauseCommand.Enabled Then
            Me.DeleteClause(sender, e)
        ElseIf Not m_objDeleteKeywordCommand Is Nothing AndAlso m_objDeleteKeywordCommand.Enabled Then
            Me.DeleteKeyword(sender, e)
        End If
    End Sub

    Private Sub GuidanceAddUserNote(sender As Object, e As EventArgs)
        ' A selected keyword takes precedence over the selected entity as the note's parent.
        If m_objSelectedKeyword Is Nothing = False Then
            Me.AddUserNote(m_objSelectedKeyword)
        ElseIf m_objSelectedEntity Is Nothing = False Then
            Me.AddUserNote(m_objSelectedEntity)
        End If
    End Sub

    Private Sub AddUserNote(objParentObject As QUAVOVEXSpecObject)
        RaiseEvent AddUserGuidanceNote(Me, objParentObject)
    End Sub

    Private Sub EditUserNote(objParentObject As QUAVOVEXSpecObject, objUserGuidance As UserGuidance)
        RaiseEvent EditUserGuidanceNote(Me, objParentObject, objUserGuidance)
    End Sub

    Private Sub DeleteUserNote(objParentObject As QUAVOVEXSpecObject, objUserGuidance As UserGuidance)
        RaiseEvent DeleteUserGuidanceNote(Me, objParentObject, objUserGuidance)
    End Sub

    ''' <summary>
    ''' Set up delay timer for tooltip
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub tooltipDisplayDelay_Tick(sender As Object,
                                             e As EventArgs) Handles tooltipDisplayDelay.Tick
        ' The timer is stopped first so the tooltip is shown once per start rather than on every
        ' tick.
        tooltipDisplayDelay.Stop()
        m_objToolTipProvider.Show()
    End Sub
#End Region


#Region "Publish and Save office master"
    Private Sub btnSaveDraft_Click(sender As Object, e As EventArgs) Handles btnSaveDraft.Click
        ' m_isActionClicked stops a second click from starting another save while one is running.
        ' SaveDraftOfficeMaster clears it again when done.
        If m_isActionClicked = False Then
            m_isActionClicked = True
            'Disabled the button while save operation is perfoming
            SetButtonStatus(False)
            'M_EC-3244
            'After the save draft process is complete then,
            'the button operation will be re-enabled.
            SaveDraftOfficeMaster()
        End If
    End Sub

    ''' <summary>
    ''' This method call the internal method to save office master
    ''' It is required to preserver existing logic without changing the code.
    ''' Issue: Ribbon bar button can't pass the event. Therefore the existing logic exhangement
    ''' interruptes.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveDraftOfficeMaster(ByVal sender As Object, e As EventArgs) _
                                                        Implements IEditorToolbar.SaveOfficeMaster
        ' Ribbon commands arrive here. The parameterless overload re-enables the buttons and
        ' clears m_isActionClicked, even though this path never set them.
        SaveDraftOfficeMaster()
    End Sub

    ''' <summary>
    ''' Save Draft logic
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveDraftOfficeMaster()
        Dim objNotificationHash As New Hashtable
        ' The entity is looked up again in the current specification by ID, so the notification
        ' carries that specification's instance.
        Dim objSpec As Specification = m_objOM.GetSpecification
        objNotificationHash.Add("Specification", objSpec)
        Dim objEnt As Entity = objSpec.GetEntityByID(m_objEntity.EntityID)
        ' The needs-saving flag is cleared before the SaveDraft notification is posted.
        m_bOfficeMasterNeedsSaving = False

        NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.SaveDraft", objEnt, objNotificationHash)
        'Re-enabled the button operation since the save operation is completed
        SetButtonStatus(True)
        m_isActionClicked = False
    End Sub

    Private Sub btnPublish_Click(sender As Object, e As EventArgs) Handles btnPublish.Click
        If m_isActionClicked = False Then
            m_isActionClicked = True
            'Disabled the button while save operation is perfoming
            SetButtonStatus(False)
            'M_EC-3244
            'After the publish process is complete then,
            'the button operation will be re-enabled.
            PublishOfficeMaster(sender, e)
        End If
    End Sub

    Private Sub PublishOfficeMaster(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'Lock specification when publishing - but we'll block this in the Checkout Drawer
            Dim objNotificationHash As New Hashtable
            Dim objSpec As Specification = m_objOM.GetSpecification
            objNotificationHash.Add("Specification", objSpec)

            Dim objEnt As Entity = objSpec.GetEntityByID(m_objEntity.EntityID)

            ' The office master editor has no knowledge of what entities have been checked out
            ' by the user so check if there are any entities checked out which are not checked out
            ' to us, show the cant check out dialog if true telling user that they need to
            ' check these items in before being able to checkout any of them using checkout operation
            Dim arrEnts As Entity() = objSpec.GetAllEntities
            ' Publishing is blocked if any entity in the specification is not checked out to the
            ' current user. For example, if 1 of 12 entities is held elsewhere, nothing is
            ' published and the dialog lists that one entity.
            Dim lstLockedEntities As List(Of Entity) = arrEnts.Where(Function(x) x.IsCheckedOutToCurrentUser = False).ToList

            If lstLockedEntities.Any Then
                Dim CO As New frmCantCheckoutOM(objEnt, lstLockedEntities, True)
                CO.ShowDialog()
            Else
                'Disabled the spec isn't need slave because it uses the save draft code
                'but does a notification that save draft code does not do
                m_bOfficeMasterNeedsSaving = False
                'It will invoke the spec editor function to publish the data
                NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.Publish_All", objEnt, objNotificationHash)

                'If the user doesn't have a current/valid operational licence
                'then the office masters are published in read only mode
                If m_objLicenceInfo.State = LicenceInfo.LicenceState.Booted Then
                    m_bReadOnly = True

                    pnlPublished.Visible = True
                    m_objPublishOMRibbonCommand.Enabled = False
                    m_objSaveDraftOMRibbonCommand.Enabled = False
                    btnOMUnlock.Tooltip = ""

                    'updated editor in edit mode
                    If m_EditorType = EditorTypes.Clause Then
                        Dim objReader = m_objOM.GetClauseXMLReader(m_bReadOnly)

                        ' Load the Editor
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    ElseIf m_EditorType = EditorTypes.WorkSection Then
                        Dim objReader = m_objOM.GetWorkSectionXMLReader(m_bReadOnly)

                        ' Load the Editor
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    Else
                        Dim objReader = m_objOM.GetSystemXMLReader(m_bReadOnly)

                        ' Load the Editor
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    End If

                    m_objUI.SetReadOnlyStatus(m_bReadOnly)
                End If

                ' The title bar icon is refreshed after any publish that was not blocked, whether
                ' the result is read-only or not.
                TitleTopBar.ChangeTopBarIcon(CType(GetTitleBarIconType(), TopBarControl.IconTypes))

            End If

        Catch ex As Exception
            WriteLogEntry(ex)

        Finally
            ' Selection, context menu and buttons are reset on every path, including a blocked
            ' publish and a logged exception. This also releases the m_isActionClicked guard set
            ' by the click handler.
            m_selectedType = enSelectionTypes.NothingSelected
            m_selectedEntityGUID = ""
            m_selectedClassificationNotation = ""
            m_selectedKeywordGUID = ""
            UpdateContextMenu()
            UpdateCutCopyPaste(False)
            UpdateFormattingItems(False)
            'Re-enabled the button since the operation is completed
            SetButtonStatus(True)
            m_isActionClicked = False
        End Try
    End Sub
#End Region

#Region "Enable Editing (unlock office master)"
    Private Sub btnOMUnlock_Click(sender As Object, e As EventArgs) Handles btnOMUnlock.Click

        ' The same re-entrancy guard as Save Draft and Publish. All three buttons share one flag
        ' and one enable state.
        If m_isActionClicked = False Then
            m_isActionClicked = True
            'Disable button when clicked.
            SetButtonStatus(False)
            'Lock specification when publishing - but we'll block this in the Checkout Drawer
            Dim objNotificationHash As New Hashtable
            ' The notification carries the current specification in the hash under
            ' "Specification", the same key used by Save Draft and Publish.
            Dim objSpec As Specification = m_objOM.GetSpecification
            objNotificationHash.Add("Specification", objSpec)

            'enable editing of the office master
            NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EnableEditing", m_objEntity, objNotificationHash)

            'Enable again
            SetButtonStatus(True)
            m_isActionClicked = False
            TitleTopBar.ChangeTopBarIcon(CType(GetTitleBarIconType(), TopBarControl.IconTypes))
        End If

    End Sub

    ''' <summary>
    ''' Enable or Disable button
    ''' </summary>
    ''' <param name="bUnlock"> Enable or Disable button</param>
    ''' <remarks></remarks>
    Public Sub SetButtonStatus(Optional bUnlock As Boolean = False)
        btnOMUnlock.Enabled = bUnlock
        btnPublish.Enabled = bUnlock
        btnSaveDraft.Enabled = bUnlock
    End Sub

    Public Sub OfficeMasterNowEditable()
        'check it is ok to unlock - publishing whole record will trigger unlocking of editor
        m_bReadOnly = False
        pnlPublished.Visible = False
        ' The ribbon Publish and Save Draft commands are re-enabled together with the editable
        ' reload.
        m_objPublishOMRibbonCommand.Enabled = True
        m_objSaveDraftOMRibbonCommand.Enabled = True

        '  Load it as editable
        If m_EditorType = EditorTypes.Clause Then
            Dim objReader = m_objOM.GetClauseXMLReader(m_bReadOnly)

            ' Load the Editor
            m_objUI.LoadEditor(objReader, m_bReadOnly)
        ElseIf m_EditorType = EditorTypes.WorkSection Then
            Dim objReader = m_objOM.GetWorkSectionXMLReader(m_bReadOnly)

            ' Load the Editor
            m_objUI.LoadEditor(objReader, m_bReadOnly)
        Else
            Dim objReader = m_objOM.GetSystemXMLReader(m_bReadOnly)

            ' Load the Editor
            m_objUI.LoadEditor(objReader, m_bReadOnly)
        End If
        m_objUI.SetReadOnlyStatus(m_bReadOnly)
    End Sub

#End Region


    Public Sub FudgeSaving(ByVal boolNewState As Boolean)
        ' Sets the needs-saving flag directly, without saving anything.
        m_bOfficeMasterNeedsSaving = boolNewState
    End Sub

    Public Function IsPublished() As Boolean
        ' Published is treated as read-only. In this file m_bReadOnly becomes True only in the
        ' unlicensed publish path and False only in OfficeMasterNowEditable.
        Return m_bReadOnly
    End Function


End Class
