' Receives data-mapper notifications, brings each one onto the thread that owns m_objInvokeRef,
' and passes it to a handler chosen by the notification name. Each handler reads its payload from
' the user-info Hashtable, using keys such as "ParentSystems", "EntitiesRemoved" and
' "SimpleUpdate". It then branches on m_objEditorType and changes the editor by calling AddEntity,
' RemoveEntities or the keyword methods, or by raising events such as RefreshSchedule,
' UpdateEntity and AddItem. m_objInvokeRef has to be assigned before anything happens; while it is
' Nothing, every notification is dropped.
Option Strict Off
Option Explicit On
Imports DorvaBex
Imports ElteNex

Partial Public Class clsOMManger
    Implements IDisposable


    'Local variable(s) to hold property value(s)

#Region " Notification methods "

    'Note that datamappers should not be calling these delegates directly as it is highly
    'dangerous with all the invoke calls.

    Private Sub NotificationReceived(ByVal strNotificationName As String, ByVal objSender As Object, ByVal objUserInfo As Hashtable)

        ' With no invoke target, every notification is ignored, so the editor stays unchanged
        ' until m_objInvokeRef is set.
        If (Me.m_objInvokeRef Is Nothing) Then
            Exit Sub
        ElseIf Me.m_objEditorType = ucSpecificationEditor.EditorTypes.ProjectDetails Then
            ' A ProjectDetails editor reacts only to keyword updates. It skips the specification
            ' filter and the logging Try block that the other editor types go through.
            If Me.m_objInvokeRef.InvokeRequired = True Then
                ' Calls this same method again with the same three arguments, this time on the UI
                ' thread. Invoke waits for that call to finish, and Exit Sub then stops the
                ' worker-thread call from handling the notification a second time.
                Dim objInvokeDelegate As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                Me.m_objInvokeRef.Invoke(objInvokeDelegate, New Object() {strNotificationName, objSender, objUserInfo})
                Exit Sub
            Else
                ' String.Compare returns 0 only for an exact, case-sensitive match, so any other
                ' notification name does nothing in this editor type.
                If String.Compare(strNotificationName, "KeywordDataMapper.Update") = 0 Then
                    HandleKeywordUpdated(objSender, objUserInfo)
                End If
            End If
        Else
            ' Any exception from the marshalling or from a handler is caught and logged below, so
            ' a failing handler does not reach the code that sent the notification.
            Try

                'Nasty, but need to ensure we actually dealing with object other classes hook into the same events
                'just before we have encountered problems with code clashing with the instant estimator
                If Me.m_objInvokeRef.InvokeRequired = True Then
                    Dim objInvokeDelegate As New NotificationCentre.NotificationReceivedDelegate(AddressOf NotificationReceived)
                    Me.m_objInvokeRef.Invoke(objInvokeDelegate, New Object() {strNotificationName, objSender, objUserInfo})
                    Exit Sub
                End If

                'Specification is always passed - we need to check im dealing with the right one!
                'exception to this rule is that folder data mapper has no spec reference
                If objUserInfo.ContainsKey("Specification") Then
                    ' A notification for a different specification is dropped, and so is any
                    ' notification carrying a specification when this editor has none. A payload
                    ' with no "Specification" key reaches every editor.
                    If Me.m_objSpec Is Nothing OrElse Not Me.m_objSpec.Equals(objUserInfo.Item("Specification")) Then
                        Exit Sub
                    End If
                End If


                'Got to see which name it is
                Select Case strNotificationName
                    '##################################################################################
                    Case "EntityDataMapper.Add"
                        HandleEntityAdded(objSender, objUserInfo)

                        '##################################################################################
                    Case "EntityDataMapper.Remove", "EntityDataMapper.RemoveRange"
                        HandleEntityRemoved(objSender, objUserInfo)

                        '##################################################################################
                    Case "EntityDataMapper.Update"
                        HandleEntityUpdated(objSender, objUserInfo)


                    Case "EntityDataMapper.CloneSystemEntity"
                        ' With Option Strict Off, objSender is late-bound and enumerated as a
                        ' collection here. Each cloned entity goes through the same add path as a
                        ' single "EntityDataMapper.Add".
                        For Each objentity As DorvaBex.Entity In objSender
                            HandleEntityAdded(objentity, objUserInfo)
                        Next
                        '##################################################################################
                    Case "EntityDataMapper.ClonePrelimEntity"

                        ' The sender here is a single entity, unlike the system-clone case above.
                        HandleEntityAdded(objSender, objUserInfo)

                        '##################################################################################
                    Case "ClassificationItemDataMapper.Remove"
                        HandleClassificationItemRemoved(objSender, objUserInfo)

                    Case "KeywordDataMapper.Add"
                        HandleKeywordAdded(objSender, objUserInfo)

                    Case "KeywordDataMapper.Update"
                        HandleKeywordUpdated(objSender, objUserInfo)

                    Case "KeywordDataMapper.Remove"
                        HandleKeywordDeleted(objSender, objUserInfo)

                    Case "KeywordLinkInfoDataMapper.Add"
                        HandleKeywordEntityLinkAdded(objSender, objUserInfo)

                    Case "KeywordLinkInfoDataMapper.Remove"
                        HandleKeywordEntityLinkRemoved(objSender, objUserInfo)

                    Case "KeywordDataMapper.MoveKeywordUpDown"
                        HandleKeywordMovedUpDown(objSender, objUserInfo)

                    Case "KeywordDataMapper.PromoteDemoteKeyword"
                        HandleKeywordPromoteDemote(objSender, objUserInfo)


                    Case "SpecificationDataMapper.StageChanged"
                        HandleSpecificationStageChanged(objSender, objUserInfo)

                    Case "ScheduleDataMapper.Remove"
                        HandleScheduleRemoved(objSender, objUserInfo)

                    Case "ScheduleDataMapper.Update"
                        HandleScheduleUpdated(objSender, objUserInfo)

                    Case "ScheduleLinkInfoDataMapper.Update", "ScheduleLinkInfoDataMapper.Add"
                        HandleScheduleLinkInfoUpdated(objSender, objUserInfo)

                    Case "DrawingAndDocument.Remove"
                        HandleDrawingAndDocumentDeleted(objSender, objUserInfo)

                    Case "Validate.Changed"
                        ' The third argument is False for an ordinary validate change and True for
                        ' a park-status change; the two cases otherwise share one handler.
                        HandleValidateChanged(objSender, objUserInfo, False)

                    Case "Validate.ParkStatusChanged"

                        HandleValidateChanged(objSender, objUserInfo, True)

                    Case "Validate.Suppressed"
                        HandleValidateSuppressed(objSender, objUserInfo)

                    Case "Validate.Accepted"
                        ' Accepted and rejected notifications use the same handler with the same
                        ' arguments.
                        HandleValidateAcceptReject(objSender, objUserInfo)

                    Case "Validate.Rejected"
                        HandleValidateAcceptReject(objSender, objUserInfo)

                    Case "EntityDataMapper.SwitchToUser"
                        HandleClauseSwitchToUser(objSender, objUserInfo)

                    Case "EntityDataMapper.AcceptClauseChange"
                        HandleClauseAcceptChange(objSender, objUserInfo)

                    Case "KeywordDataMapper.SwitchToUser"
                        HandleKeywordSwitchToUser(objSender, objUserInfo)

                    Case "KeywordDataMapper.AcceptKeywordChange"
                        HandleKeywordAcceptChange(objSender, objUserInfo)

                    Case "ClassificationDataMapper.RejectClauseAdd"
                        HandleClauseRejectAdd(objSender, objUserInfo)

                    Case "EntityDataMapper.RenumberClause"
                        HandleRenumberClause(objSender, objUserInfo)

                    Case "EntityDataMapper.LoadEditorProgress"
                        HandleLoadEditorProgress(objSender, objUserInfo)

                End Select

            Catch ex As Exception
                ' Only the exception message is written; the notification itself is not retried.
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, "Error recieving notification " & ex.Message)
            End Try
        End If

    End Sub

    'CLAUSE##################################################################################
    Private Sub HandleSpecificationStageChanged(ByVal objSender As Object, ByVal objUserInfo As Hashtable)

        'We don't really want to replace the tree in the schedule - learn this the hard way


        Dim objEntities As DorvaBex.Entity() = Nothing
        ' Both arrays start as Nothing, and SpecificationStageChanged is raised with whatever this
        ' Select fills in. An editor type not listed here gets Nothing for both.
        Dim objKeywords As DorvaBex.Keyword() = Nothing

        Select Case Me.m_objEditorType
            Case ucSpecificationEditor.EditorTypes.System
                ' A System editor takes both the entity and keyword arrays from the payload. A
                ' Scope editor takes only the keywords.
                objEntities = CType(objUserInfo.Item("Entities"), DorvaBex.Entity())
                objKeywords = CType(objUserInfo.Item("Keywords"), DorvaBex.Keyword())
                Exit Select
            Case ucSpecificationEditor.EditorTypes.Scope
                objKeywords = CType(objUserInfo.Item("Keywords"), DorvaBex.Keyword())
                Exit Select
            Case ucSpecificationEditor.EditorTypes.Schedule
                ' A Schedule editor refreshes its own schedule with no user info first, and then
                ' still raises SpecificationStageChanged with both arrays Nothing.
                RaiseEvent RefreshSchedule(Me.m_objSchedule, Nothing)
                Exit Select
        End Select

        RaiseEvent SpecificationStageChanged(objEntities, objKeywords)

    End Sub


    'CLAUSE##################################################################################
    Private Sub HandleEntityAdded(ByVal objSender As Object, _
                    ByVal objUserInfo As Hashtable)

        ' The sender is cast to an entity, and the whole payload is passed on so that AddEntity
        ' can apply its own checks.
        Me.AddEntity(CType(objSender, DorvaBex.Entity), objUserInfo, False, True)

    End Sub

    'CLAUSE##################################################################################
    Private Sub HandleEntityRemoved(ByVal objSender As Object, _
                    ByVal objUserInfo As Hashtable)

        ' A Schedule editor rebuilds from the schedule instead of removing single nodes. Every
        ' other editor type removes the Guids listed under "EntitiesRemoved".
        If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
            RaiseEvent RefreshSchedule(objSender, objUserInfo)
        Else
            Dim objGuids() As Guid = CType(objUserInfo.Item("EntitiesRemoved"), Guid())
            Me.RemoveEntities(objGuids, objUserInfo)
        End If


    End Sub

    'CLAUSE##################################################################################

#Region " Specification item NotificationHandlers "


    ''' <summary>
    ''' Decides whether an updated entity is refreshed in place through the UpdateEntity event, or
    ''' re-added through AddEntity.
    ''' </summary>
    Private Sub HandleEntityUpdated(ByVal objSender As Object, _
                    ByVal objUserInfo As Hashtable)

        ''Add entity checks if its a system and only adds it if it contains
        'the current system

        'Also check if it is a system item too... they never get added back in 
        'if they have been reassigned - so check their parent system is the one being
        'displayed in the system editor


        Dim blnSimpleUpdate As Boolean = True
        Dim blnStatusChanged As Boolean = False
        Dim blnSuffixVisible As Boolean = False

        Dim objSysEntity As DorvaBex.Entity = CType(objSender, DorvaBex.Entity)

        ' A non-system entity is ignored only when the payload lists parent systems and the
        ' displayed system is not among them. If either the list or m_objSystem is Nothing, the
        ' update goes ahead.
        If Not TypeOf objSysEntity Is SystemEntity Then

            Dim parentSystems() As Guid = CType(objUserInfo.Item("ParentSystems"), Guid())

            If parentSystems IsNot Nothing Then
                If Me.m_objSystem IsNot Nothing Then
                    If parentSystems.Contains(m_objSystem.EntityID) = False Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Schedule and WorkSection editors read only "SimpleUpdate", so StatusChanged and
        ' SuffixVisible stay False for them.
        If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule OrElse m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
            If objUserInfo.ContainsKey("SimpleUpdate") Then
                blnSimpleUpdate = CBool(objUserInfo.Item("SimpleUpdate"))
            End If


            If blnSimpleUpdate = False Then

                ' A non-simple update triggers a schedule refresh only for an Item or Group entity
                ' that the current schedule contains. Any other case ends here without updating.
                If Not (objSysEntity.Type = Entity.enumEntityType.Item OrElse objSysEntity.Type = Entity.enumEntityType.Group) Then Exit Sub

                'If me.m_objschedule is nothing then do nothing
                If Me.m_objSchedule Is Nothing Then Exit Sub
                If Me.m_objSchedule.ContainsEntity(objSysEntity) = False Then Exit Sub

                RaiseEvent RefreshSchedule(Me.m_objSchedule, objUserInfo)
                Exit Sub

            End If
        Else
            ' Puts a non-system entity into the sorter's list before it is updated or re-added, so
            ' the sorter can find it later.
            If TypeOf objSysEntity IsNot SystemEntity Then
                If Me.m_objSorter.ContainsEntity(objSysEntity.EntityID.ToString) = False Then
                    Me.m_objSorter.AddEntityToList(objSysEntity)
                End If
            End If

            If objUserInfo.ContainsKey("SimpleUpdate") Then
                blnSimpleUpdate = CBool(objUserInfo.Item("SimpleUpdate"))
            End If

            If objUserInfo.ContainsKey("StatusChanged") Then
                blnStatusChanged = CBool(objUserInfo.Item("StatusChanged"))
            End If

            If objUserInfo.ContainsKey("SuffixVisible") Then
                blnSuffixVisible = CBool(objUserInfo.Item("SuffixVisible"))
            End If

            ' For a system entity, a True "SuffixVisible" forces a simple update even if
            ' "SimpleUpdate" was False. For example, SimpleUpdate=False with SuffixVisible=True
            ' leads to UpdateEntity, not AddEntity.
            If TypeOf objSysEntity Is SystemEntity Then

                If blnSuffixVisible = True Then
                    blnSimpleUpdate = True
                End If



            End If

        End If
        ' The office-master event is raised in addition to the update below, not instead of it.
        If objSysEntity.IsOfficeMaster = True Then
            RaiseEvent UpdateEntityAsOfficeMaster(objSysEntity)
        End If
        If blnSimpleUpdate Then
            RaiseEvent UpdateEntity(objSysEntity.EntityID.ToString, objSysEntity, blnStatusChanged)

            ' After the entity update, each keyword Guid in "KeywordsUpdated" is looked up in the
            ' specification. Guids that are not found are skipped, and the rest raise
            ' UpdatedKeyword.
            If objUserInfo.ContainsKey("KeywordsUpdated") Then
                Dim guids() As System.Guid
                guids = CType(objUserInfo.Item("KeywordsUpdated"), System.Guid())

                For count As Integer = 0 To guids.Length - 1
                    Dim objGuid As System.Guid = guids(count)
                    Dim objKeyword As DorvaBex.Keyword = Me.m_objSpec.GetKeywordByID(objGuid)
                    If Not objKeyword Is Nothing Then
                        RaiseEvent UpdatedKeyword(objKeyword, False, False)
                    End If
                Next
                Exit Sub

            End If


        Else
            ' A non-simple update in a System, Scope or ProjectDetails editor re-adds the entity,
            ' so its node is rebuilt rather than patched.
            AddEntity(objSysEntity, objUserInfo, False, True)
        End If

    End Sub

    ''' <summary>
    ''' Only System, WorkSection and Scope editors react to a removed classification item, and each
    ''' of these does something different. Other editor types ignore it.
    ''' </summary>
    Private Sub HandleClassificationItemRemoved(ByVal objSender As Object, _
                        ByVal objUserInfo As Hashtable)

        Dim guids() As System.Guid
        Select Case Me.m_objEditorType

            Case ucSpecificationEditor.EditorTypes.System, ucSpecificationEditor.EditorTypes.WorkSection, ucSpecificationEditor.EditorTypes.Scope

                Select Case Me.m_objEditorType

                    Case ucSpecificationEditor.EditorTypes.System

                        ' The System editor raises SystemDeleted once for each
                        ' "ChildEntitiesRemoved" entry that equals the displayed system's ID.
                        guids = CType(objUserInfo.Item("ChildEntitiesRemoved"), System.Guid())
                        For count As Integer = 0 To guids.Length - 1

                            Dim objGuid As System.Guid = guids(count)
                            If Not Me.m_objSystem Is Nothing Then

                                If Me.m_objSystem.EntityID.Equals(objGuid) Then
                                    RaiseEvent SystemDeleted(Me, Me.m_objSystem)
                                End If

                            End If

                        Next
                        Exit Select

                    Case ucSpecificationEditor.EditorTypes.Scope  'is slave entities really should be done via notification centre
                        'here we do not care

                        'We only want to remove it from the tree view if its a clause
                        guids = CType(objUserInfo.Item("ChildEntitiesRemoved"), System.Guid())
                        For count As Integer = 0 To guids.Length - 1
                            Dim objGuid As System.Guid = guids(count)
                            ' The Scope editor first removes every child entity node by its Guid
                            ' string.
                            RemoveEntityWithGUID(objGuid.ToString, objUserInfo, False)
                        Next


                        Dim cawsnotations As String() = CType(objUserInfo.Item("ChildClassificationItemsRemoved"), String())
                        For count As Integer = 0 To cawsnotations.Length - 1
                            Dim cawsnotation As String = cawsnotations(count)

                            ' Each child notation is converted to the friendly form before
                            ' removal, so it matches how the items are keyed in the editor.
                            cawsnotation = ClassificationItem.NotationToFriendlyCawsNotation(cawsnotation)

                            RemoveClassificationItem(cawsnotation)

                        Next

                        ' The removed item itself is removed last, after its child entities and
                        ' child classification items.
                        Dim objClassificationItem As ClassificationItem = CType(objSender, ClassificationItem)
                        RemoveClassificationItem(objClassificationItem)
                        Exit Select


                    Case ucSpecificationEditor.EditorTypes.WorkSection
                        If Not Me.m_objClassificationItem Is Nothing Then

                            ' objSender is late-bound here. WorkSectionDeleted is raised only when
                            ' the removed item is the one this editor is showing.
                            If Me.m_objClassificationItem.ClassificationItemID.Equals(objSender.ClassificationItemID) Then
                                RaiseEvent WorkSectionDeleted(Me, Me.m_objClassificationItem)
                            End If

                        End If
                        Exit Select

                End Select

        End Select
    End Sub

    'CLAUSE##################################################################################

#End Region 'Entity NotificationHandlers


#Region " Keyword NotificationHandlers "
    Private Sub HandleKeywordAdded(ByVal objSender As Object, _
                        ByVal objUserInfo As Hashtable)

        ' System and WorkSection editors add the keyword directly. A Schedule editor only
        ' refreshes, and other editor types ignore the addition.
        If Me.m_objEditorType = ucSpecificationEditor.EditorTypes.System OrElse Me.m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then

            'We do want to add slave keywords 
            Me.KeywordAdded(CType(objSender, DorvaBex.Keyword), objUserInfo)

        ElseIf Me.m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then

            Try
                ' The schedule is refreshed only when it contains the keyword's parent entity. Any
                ' exception is logged here instead of in the dispatcher's handler.
                If Me.m_objSchedule.ContainsEntity(CType(objSender, Keyword).ParentEntity) Then
                    RaiseEvent RefreshSchedule(Me.m_objSchedule, objUserInfo)
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)

            End Try
        End If

    End Sub

    'CLAUSE##################################################################################
    Private Sub HandleKeywordUpdated(ByVal objSender As Object, _
                        ByVal objUserInfo As Hashtable)

        ' Every editor type that reaches this point passes the update to KeywordChanged with the
        ' full payload.
        Me.KeywordChanged(CType(objSender, DorvaBex.Keyword), objUserInfo)

    End Sub


    'CLAUSE##################################################################################

    Private Sub HandleKeywordDeleted(ByVal objSender As Object, _
                        ByVal objUserInfo As Hashtable)


        ' Removal is keyed on the keyword ID string alone; the payload is not used.
        Me.KeywordRemoved(CType(objSender, Keyword).KeywordID.ToString)

    End Sub

    'CLAUSE##################################################################################

    Private Sub HandleKeywordEntityLinkAdded(ByVal objSender As Object, _
                        ByVal objUserInfo As Hashtable)

        'not sure i need draw or prelim at the moment anyway
        Dim objKeywordLinkInfo As DorvaBex.KeywordLinkInfo = CType(objSender, DorvaBex.KeywordLinkInfo)

        'CLAUSE
        If objKeywordLinkInfo.ChildEntity.Type <> Entity.enumEntityType.System Then

            ' Here a missing "ParentSystems" list or a missing displayed system lets the link be
            ' applied. Removing a link follows the opposite rule.
            Dim parentSystems() As Guid = CType(objUserInfo.Item("ParentSystems"), Guid())

            If parentSystems Is Nothing OrElse Me.m_objSystem Is Nothing OrElse parentSystems.Contains(m_objSystem.EntityID) Then

                'Now we want to get all the child entities - i.e that are above where the keyword is linked
                'if it was a section we need the sections children otherwise we need to add the item
                Dim childEntities() As DorvaBex.Entity = objKeywordLinkInfo.ChildEntity.GetChildEntities(True)
                For Each childEntity As DorvaBex.Entity In childEntities
                    Dim blnDoUpdate As Boolean = True
                    ' Only the last child gets False, so node positions are updated on every add
                    ' except the final one. For example, three children receive True, True, False.
                    If childEntity Is childEntities.Last Then blnDoUpdate = False
                    Me.AddEntity(childEntity, objUserInfo, blnDoUpdate, False)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only a System editor reacts to a removed keyword link; every other editor type leaves its
    ''' tree unchanged.
    ''' </summary>
    Private Sub HandleKeywordEntityLinkRemoved(ByVal objSender As Object, _
                    ByVal objUserInfo As Hashtable)

        'Don't remove slave entities

        If m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
            Dim parentSystems() As Guid = CType(objUserInfo.Item("ParentSystems"), Guid())
            Dim guids() As Guid = CType(objUserInfo.Item("Entities"), Guid())

            ' Every condition must hold for the entities to be re-added. If the list is missing,
            ' the system is missing, or the system is not a listed parent, the entities in
            ' "Entities" are removed instead.
            If parentSystems IsNot Nothing AndAlso Me.m_objSystem IsNot Nothing AndAlso parentSystems.Contains(m_objSystem.EntityID) Then 'equals is important

                For count As Integer = 0 To guids.Length - 1

                    Dim objGuid As System.Guid = guids(count)
                    ' Only entities already in the sorter are rebuilt; other Guids in the list are
                    ' skipped.
                    If Me.m_objSorter.ContainsEntity(objGuid.ToString) Then
                        'Go to data source and get original data 
                        Dim objSysEntity As DorvaBex.Entity = m_objSystem.GetEntityByID(objGuid)

                        If Not objSysEntity Is Nothing Then
                            Dim strInsertionPointID As String = ""
                            Dim intInsertIndex As Integer = -1


                            'Make sure entity is in list
                            intInsertIndex = Me.m_objSorter.AddEntityToList(objSysEntity)

                            Me.m_objSorter.GetEntityInsertionPoint(objSysEntity, intInsertIndex, strInsertionPointID)
                            Dim objXElement As XElement = objSysEntity.GetXML


                            ' The outstanding validate actions for this entity are written into
                            ' its XML before the node is sent, so the rebuilt node shows them.
                            Dim validateActions As Generic.List(Of ValidateAction) = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(Me.m_objSpec, New List(Of Entity) From {objSysEntity})
                            ValidateActionMinimiser.AddValidateActionsXMLToEntity(objXElement, validateActions, False)
                            Dim objXMLTextReader As System.Xml.XmlReader = objXElement.CreateReader
                            ' MoveToContent moves the reader to the root element, so the AddItem
                            ' handler starts reading at the entity element.
                            objXMLTextReader.MoveToContent()

                            Dim blnUpdateNodePositions As Boolean = True

                            ' The last position in the Guid list passes False, in the same way as
                            ' the link-added case. For example, Guids at indices 0, 1 and 2 pass
                            ' True, True, False.
                            If count = guids.Length - 1 Then
                                blnUpdateNodePositions = False
                            End If

                            RaiseEvent AddItem(objXMLTextReader, objSysEntity.EntityID.ToString, strInsertionPointID, _
                                ucSpecificationEditor.ElementTypes.Entity, blnUpdateNodePositions, True)


                        End If
                    End If

                Next
            Else
                Me.RemoveEntities(guids, objUserInfo)
            End If
        End If
    End Sub

#End Region 'Keyword NotificationHandlers

#End Region 'Notification methods

End Class
