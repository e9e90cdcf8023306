' Reacts to validate-action notifications from m_objOM and mirrors them in the editor UI. It shows
' or hides the "updates available" panel with its refresh and unschedule buttons, moves the
' browser below the title bar and panel, and sets or clears clause and keyword flags through
' _uiManager. Handlers branch on m_EditorType and on which of m_objSystem, m_objClassificationItem
' or m_objSchedule is set. Most of them end by recomputing HasOutstandingValidateActions to decide
' whether the panel shows. ShowValidateChangedPanel stores the requested state in
' m_bWasValidatePanelVisible so that SetEditorLayout can lay out the control while it is hidden.
Imports DorvaBex
Imports ElteNex
Imports LorneRen
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXLogging
Imports ElteNex.UI
Imports QUAVOVEXSpecificationUtil

Partial Public Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar

#Region " Events "
    Public Event OnValidateAcceptAndMoveNext(ByVal sender As Object, ByVal spec As Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)
    Public Event OnValidateAcceptChange(ByVal sender As Object, ByVal spec As Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)
    Public Event OnValidateAcceptAll(ByVal sender As Object)
    Public Event OnValidateAcceptAllRefDocChanges(ByVal sender As Object)

    Public Event OnValidateRejectAndMoveNext(ByVal sender As Object, ByVal spec As Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)
    Public Event OnValidateRejectChange(ByVal sender As Object, ByVal spec As Specification, ByVal selectedEntityID As Guid, ByVal selectedKeywordID As Guid)
    Public Event OnValidateShowReport(ByVal sender As Object)
    Public Event OnValidateHideUpdates(ByVal sender As Object)
    Public Event OnValidateSuppressUpdates(ByVal sender As Object)

    Public Event OnDownloadCurrentClausePreview(ByVal sender As Object, ByVal strQUAVOVEXSourceID As String, ByVal strOfficeMasterID As String, ByVal strNotation As String)

#Region "Validate Section Changes"
    ''' <summary>
    ''' Only a park status change in the Scope editor refreshes system flags first; the panel is
    ''' then recomputed for every editor type.
    ''' </summary>
    Private Sub m_objOM_ValidateChanged(ByVal bIsParkStatusChange As Boolean) Handles m_objOM.ValidateChanged
        If m_EditorType = EditorTypes.Scope And bIsParkStatusChange Then
            'change park status in the scope editor
            UpdateScopeEditorWithParkChange()
        End If
        ShowValidateChangedPanel(Me.HasOutstandingValidateActions)
    End Sub
    Private Sub UpdateScopeEditorWithParkChange()
        Try
            ' Intersect keeps only systems listed in this scope editor, and ToList runs the
            ' deferred query once so Contains does not re-evaluate it on each pass.
            Dim lstSystemsWithValidate = m_objOM.GetSpecification().GetSystemOrPrelimIDsWithOutstandingValidateActions().Intersect(m_lstSystemEntityIDs).ToList
            ' Each listed system ends up either flagged or cleared, so flags left from an earlier
            ' change are removed. An exception partway through is swallowed and leaves the
            ' remaining systems unchanged.
            For Each parkedID As Guid In m_lstSystemEntityIDs
                If lstSystemsWithValidate.Contains(parkedID) Then
                    _uiManager.ShowClauseValidateFlags(parkedID, "System has changed", "This system has changes. Click the link to open the system.")
                Else
                    _uiManager.ClearClauseValidateFlags(parkedID)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Suppression hides the panel and clears every flag without checking for outstanding actions,
    ''' and resets the ribbon items to the None accept type.
    ''' </summary>
    Private Sub m_objOM_ValidateSuppressed() Handles m_objOM.ValidateSuppressed
        'Unschedule button is not removed after clicking Refresh button
        ShowValidateChangedPanel(False)
        UpdateValidateRibbonItems(ValidateActionAcceptType.None)
        _uiManager.ClearAllValidateFlags()
    End Sub

    Public Sub ShowValidateChangedPanel(ByVal bShow As Boolean)
        ' Holds the negation of the permission check, so the panel can show only when bShow is
        ' True and HasPermissionToSeeNotifications(True) returned True.
        Dim bHasPermissionToSeeUpdates As Boolean = Not ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True)
        ' The first non-null of system, classification item and schedule picks the wording, then
        ' the Scope type; if none applies the label keeps its previous text.
        If Not m_objSystem Is Nothing Then
            lblValidatePanel.Text = "  Updates now available for this system"
        ElseIf Not m_objClassificationItem Is Nothing Then
            lblValidatePanel.Text = "  Updates now available for this section"
        ElseIf Not m_objSchedule Is Nothing Then
            lblValidatePanel.Text = "  Updates now available for this schedule"
        ElseIf m_EditorType = EditorTypes.Scope Then
            lblValidatePanel.Text = "  Updates now available for this project"
        End If
        If bShow And Not bHasPermissionToSeeUpdates Then
            lblValidatePanel.Visible = True
            btnRefresh.Visible = True
            ' Unschedule is offered only when the editor is showing a schedule.
            btnUnschedule.Visible = Not m_objSchedule Is Nothing
        Else
            lblValidatePanel.Visible = False
            btnRefresh.Visible = False
            btnUnschedule.Visible = False
        End If
        ' Stores the requested state rather than the resulting Visible value; SetEditorLayout
        ' reads it when the control itself is not visible.
        m_bWasValidatePanelVisible = bShow
        SetEditorLayout()
        'reset the cursor for the control so they don't see an Ibeam when the mouse hovers over 
        lblValidatePanel.Cursor = Cursors.Default
        btnRefresh.Cursor = Cursors.Default
    End Sub

    Private Sub SetEditorLayout()
        '
        ' This sub sets the location of the link text, refresh link, and web browser control based on the visibility of the ribbon,
        ' and the position of ribbons from validate actions
        ' 
        ' Browser may or may not be overlapping two or one of the ribbons.

        ' Determine the top most item (ribbon or validate panel) and the location of the web browser

        Dim ptTopLocation As New Point(1, 1)
        Dim bRibbonVisibile As Boolean = TitleTopBar.Visible
        Dim bValidatePanelVisible As Boolean = lblValidatePanel.Visible
        ' While the control is hidden, child Visible properties read False, so the ribbon state is
        ' inferred from the editor type (hidden for Schedule and Scope) and the panel state from
        ' the stored flag.
        If Not Me.Visible Then
            bRibbonVisibile = Not (m_EditorType = EditorTypes.Schedule Or m_EditorType = EditorTypes.Scope)
            bValidatePanelVisible = m_bWasValidatePanelVisible
        End If

        ' Convert.ToInt32(True) is 1, so the sum counts the visible bars. For example, a visible
        ' ribbon with a hidden panel gives 1, and the browser sits at y = TitleTopBar.Height.
        Select Case System.Convert.ToInt32(bRibbonVisibile) + System.Convert.ToInt32(bValidatePanelVisible)
            Case 0
                'both hidden, move browser to top location
                wbEditor.Location = ptTopLocation
            Case 1
                ' Assumes the ribbon is the bar that is shown; the next block overrides this when
                ' the panel is the shown bar instead.
                wbEditor.Location = New Point(1, Me.TitleTopBar.Height)
                If bValidatePanelVisible Then
                    'move browser down to go underneath the validate panel with the same x coordinate.
                    wbEditor.Location = New Point(1, lblValidatePanel.Height)
                    'move validate panel to top location
                    lblValidatePanel.Location = ptTopLocation
                    ' The buttons sit 6 pixels into the panel row; with both bars shown they shift
                    ' by the title bar height, so a 30-pixel bar puts them at y 36.
                    btnUnschedule.Location = New Point(btnUnschedule.Location.X, 6)
                    btnRefresh.Location = New Point(btnRefresh.Location.X, 6)
                End If
            Case 2
                'Both shown
                wbEditor.Location = New Point(1, (lblValidatePanel.Height + Me.TitleTopBar.Height))
                'move validation placeholder to underneath the ribbon control
                lblValidatePanel.Location = New Point(1, Me.TitleTopBar.Height)
                btnUnschedule.Location = New Point(btnUnschedule.Location.X, 6 + Me.TitleTopBar.Height)
                btnRefresh.Location = New Point(btnRefresh.Location.X, 6 + Me.TitleTopBar.Height)

        End Select
    End Sub

    ''' <summary>
    ''' Returns False by default and after any exception, which is logged. For Scope it is True when
    ''' at least one listed system has outstanding actions. GetSpecification runs outside the Try,
    ''' so a failure there propagates to the caller.
    ''' </summary>
    Public Function HasOutstandingValidateActions() As Boolean
        HasOutstandingValidateActions = False
        Dim objSpec As Specification = m_objOM.GetSpecification()
        Try
            If Not m_objSystem Is Nothing Then
                HasOutstandingValidateActions = m_objSystem.HasOutstandingValidateActions(False)
            ElseIf Not m_objClassificationItem Is Nothing Then
                HasOutstandingValidateActions = m_objClassificationItem.HasOutstandingValidateActions()
            ElseIf Not m_objSchedule Is Nothing Then
                HasOutstandingValidateActions = m_objSchedule.HasOutstandingValidateActions()
            ElseIf m_EditorType = EditorTypes.Scope Then
                Dim lstSystemsWithValidate = objSpec.GetSystemOrPrelimIDsWithOutstandingValidateActions().Intersect(m_lstSystemEntityIDs).ToList
                HasOutstandingValidateActions = lstSystemsWithValidate.Count > 0
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Function
#End Region

    Private Sub m_objOM_ClauseSwitchToUser(ByVal sender As Object) Handles m_objOM.ClauseSwitchToUser
        ' A sender that is not an Entity makes CType throw; only a Nothing sender passes the cast
        ' and is skipped by the check.
        Dim objEntity As Entity = CType(sender, Entity)
        If Not objEntity Is Nothing Then
            _uiManager.ClauseSwitchToUser(objEntity.EntityID)
        End If
    End Sub
    Private Sub m_objOM_KeywordSwitchToUser(ByVal sender As Object) Handles m_objOM.KeywordSwitchToUser
        Dim objKeyword As Keyword = CType(sender, Keyword)
        If Not objKeyword Is Nothing Then
            _uiManager.KeywordSwitchToUser(objKeyword.KeywordID)
        End If
    End Sub

    ''' <summary>
    ''' Scope re-evaluates every tracked system. Other editors clear a clause flag only when none of
    ''' that entity's outstanding actions belong to this editor's EditorID, so a clause shared
    ''' between systems stays flagged while this system still has work on it. Keyword flags are
    ''' cleared unconditionally.
    ''' </summary>
    Private Sub m_objOM_ValidateAcceptReject(ByVal sender As Object) Handles m_objOM.ValidateAcceptReject
        If m_EditorType = EditorTypes.Scope Then
            UpdateScopeEditorValidateFlags()
        Else
            If TypeOf sender Is Entity Then
                If CType(sender, Entity).GetOutstandingValidateActions(False).Where(Function(va As ValidateAction) va.ParentSystemOrPrelimID = EditorID).Select(Function(va As ValidateAction) va).Any = False Then
                    _uiManager.ClearClauseValidateFlags(sender.EntityID)
                End If
            ElseIf TypeOf sender Is Keyword Then
                _uiManager.ClearKeywordValidateFlags(sender.KeywordID)
            End If
        End If
        ShowValidateChangedPanel(Me.HasOutstandingValidateActions)
    End Sub

    Private Sub UpdateScopeEditorValidateFlags()
        Try
            Dim objSpec As Specification = m_objOM.GetSpecification
            ' Walks the IDs held by the shared action helper rather than m_lstSystemEntityIDs, and
            ' only clears flags, never sets them.
            Dim lstSysIDWithValidate = ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToList
            For Each EntityID As Guid In lstSysIDWithValidate
                If objSpec.SystemHasOutstandingValidateActions(EntityID) = False Then
                    _uiManager.ClearClauseValidateFlags(EntityID)
                End If
            Next
        Catch ex As Exception
            'exception from the delegate
        End Try
    End Sub

    ''' <summary>
    ''' Reads NewID, NewTitle and Added from the user info; NewValue and InsertAfter are optional.
    ''' </summary>
    Private Sub m_objOM_KeywordAcceptChange(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.KeywordAcceptChange
        Dim objKeyword As Keyword = CType(objSender, Keyword)
        If Not objKeyword Is Nothing Then
            Dim sKeywordNumber As String = CStr(objUserInfo.Item("NewID"))
            Dim sKeywordTitle As String = CStr(objUserInfo.Item("NewTitle"))
            Dim bAdded As Boolean = CBool(objUserInfo.Item("Added"))
            Dim sKeywordValue As String = ""
            Dim sInsertAfterText As String = ""

            ' The key only gates the conversion; the value itself comes from objKeyword.
            ' XElement.Parse runs outside TransformDefaultValue's Try, so malformed XML throws
            ' from this handler.
            If objUserInfo.ContainsKey("NewValue") AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                sKeywordValue = TransformDefaultValue(XElement.Parse(objKeyword.KeywordValue))
            End If
            If objUserInfo.ContainsKey("InsertAfter") Then
                sInsertAfterText = CStr(objUserInfo.Item("InsertAfter"))
            End If

            ' Depth in the keyword tree, capped at 3: a top-level keyword is 1, its child 2, and a
            ' grandchild or anything deeper 3.
            Dim iKeywordLevel As Integer = 0
            If objKeyword.ParentKeyword Is Nothing Then
                iKeywordLevel = 1
            ElseIf objKeyword.ParentKeyword.ParentKeyword Is Nothing Then
                iKeywordLevel = 2
            Else
                iKeywordLevel = 3
            End If
            _uiManager.KeywordAcceptChange(objKeyword.KeywordID, sKeywordNumber, sKeywordTitle, sKeywordValue, bAdded, sInsertAfterText, iKeywordLevel, objKeyword.UpdateInfoText)
        End If
    End Sub

    ''' <summary>
    ''' Renders keyword value XML to HTML with the embedded KeywordValueXmlToHtml stylesheet. A
    ''' Nothing input or any transform error yields an empty string.
    ''' </summary>
    Private Function TransformDefaultValue(ByVal xValue As XElement) As String
        Try
            If Not xValue Is Nothing Then
                'return the transformed html from the style data
                Return XslUtility.TransformXml(xValue.ToString, My.Resources.KeywordValueXmlToHtml, Nothing)
            End If
        Catch ex As Exception
            'ignore
        End Try
        Return String.Empty
    End Function

    Private Sub m_objOM_ClauseAcceptChange(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.ClauseAcceptChange
        Dim objEntity As Entity = CType(objSender, Entity)
        If Not objEntity Is Nothing Then
            ' A reclassified system in the Scope editor cannot be traced back to the editor's root
            ' stub entities, so the host is asked to reload. The handler exits before
            ' SystemUpdated and the flag update run.
            If m_EditorType = EditorTypes.Scope And (objUserInfo.ContainsKey("SystemReclassified") AndAlso objUserInfo("SystemReclassified") = True) Then
                'This reclassification will remove the system from the scope editor,
                'and it is not trackable back to a root stub entity, so raise an event for the host to take
                'a full scorched-earth refresh of the scope editor
                '
                'reclassifies into other systems, sections, schedules, or project create
                'options due to an option choice will not be traversable from these root 
                'stub entities, this reloading of the page must be done
                RaiseEvent RefreshScopeEditor()
                Exit Sub
            End If
            ' For system entities, SystemUpdated is raised before the clause display is updated.
            If TypeOf objEntity Is SystemEntity Then
                RaiseEvent SystemUpdated(Me, CType(objEntity, SystemEntity))
            End If
            Dim sEntityNumber As String = CStr(objUserInfo.Item("NewNumber"))
            Dim sEntityTitle As String = CStr(objUserInfo.Item("NewTitle"))
            Dim bAdded As Boolean = CBool(objUserInfo.Item("Added"))

            ' Added, together with the new number, title and UpdateInfoText, tells the UI how to
            ' present the accepted clause.
            _uiManager.ClauseAcceptChange(objEntity.EntityID, sEntityNumber, sEntityTitle, bAdded, objEntity.UpdateInfoText)
        End If
    End Sub

#End Region


End Class
