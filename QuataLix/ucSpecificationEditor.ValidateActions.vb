' Handles the review of pending specification updates inside the editor control. Context-menu
' commands gather the current keyword and entity selection and raise events so the host can accept
' or reject changes, while events from the UI manager and the object model are passed back into
' the page view. The methods share the selection state, held both as objects
' (m_objSelectedKeyword, m_objSelectedEntity) and as GUID strings (m_selectedKeywordGUID,
' m_selectedEntityGUID). They also share _uiManager, which draws the page, and m_objOM, which owns
' the specification. InitialiseValidateContextMenuCommands must run before
' CleanUpValidateContextMenuCommands, which undoes it. The rest covers deletes that hit the
' current selection, the toolbar interface that reports the selected clause, enabling ribbon
' commands by accept type, and a loading progress panel.
#Region "Namespaces"

Imports QUAVOVEXSpecificationUtil.QUAVOVEXSpecificationUtil
Imports System.Xml
Imports Microsoft.XmlDiffPatch
Imports System.Linq
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Microsoft.Win32
Imports System.Xml.Linq
Imports DorvaBex
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices

#End Region 'Namespaces

Partial Public Class ucSpecificationEditor
    Implements ElteNex.UI.IEditorToolbar

#Region "Validate Action Accept/Reject"

    ''' <summary>
    ''' Reads the id from the event's hashtable by key. Hashtable returns Nothing for a missing key,
    ''' and RemovePendingClauseAdd then ignores it as an empty string.
    ''' </summary>
    Private Sub m_objOM_ClauseRejectAdd(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.ClauseRejectAdd
        Me.RemovePendingClauseAdd(objUserInfo.Item("ClauseSourceOrOfficeMasterID"))
    End Sub

    ''' <summary>
    ''' Public, so the host can also withdraw a pending clause add directly. A Nothing or empty id
    ''' does nothing; any other id goes to the UI manager unchanged.
    ''' </summary>
    Public Sub RemovePendingClauseAdd(ByVal strClauseSourceOrOfficeMasterID As String)
        If String.IsNullOrEmpty(strClauseSourceOrOfficeMasterID) = False Then
            'Pass on to UI Manager first
            _uiManager.RemovePendingClauseAdd(strClauseSourceOrOfficeMasterID)
        End If
    End Sub

#End Region 'Validate Action Accept/Reject

#Region "Clause renumbering"

    ''' <summary>
    ''' In a Scope editor, renumbered clauses that include a worksection cause the whole scope view
    ''' to refresh through RefreshScopeEditor instead of being redrawn one by one. A Nothing or
    ''' empty list does nothing.
    ''' </summary>
    Private Sub m_objOM_ClauseRenumber(lstUserClauses As List(Of Entity), ByVal strNewNumber As String) Handles m_objOM.ClauseRenumber
        If lstUserClauses IsNot Nothing AndAlso lstUserClauses.Count > 0 Then
            ' Any entity of Worksection type sets the flag. For example, a list of two clauses and
            ' one worksection gives True.
            Dim bContainsWorksection As Boolean = lstUserClauses.Where(Function(e) e.Type = Entity.enumEntityType.Worksection).Any
            If m_EditorType = ucSpecificationEditor.EditorTypes.Scope And bContainsWorksection Then
                'Need to refresh the Scope Editor
                RaiseEvent RefreshScopeEditor()
            Else
                'Redraw elements
                For Each objEntity In lstUserClauses
                    ' Every entity in the list gets the same new number string, and the UI manager
                    ' redraws each one by its EntityID.
                    _uiManager.ClauseRenumber(objEntity.EntityID, strNewNumber)
                Next
            End If
        End If
    End Sub

#End Region 'Clause renumbering

#Region "Validate Context Menu Commands"

    ''' <summary>
    ''' Each command is created, has its Executed event wired to the matching handler, and is then
    ''' assigned to its button, so a click on any of the twelve buttons runs through its command.
    ''' CleanUpValidateContextMenuCommands reverses this step for step, so both methods must name
    ''' the same twelve commands.
    ''' </summary>
    Private Sub InitialiseValidateContextMenuCommands()
        'Hook up commands
        m_objValidateAcceptAndMoveNextCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateAcceptAndMoveNextCommand.Executed, AddressOf Me.ValidateAcceptAndMoveNext
        m_objValidateAcceptChangeCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateAcceptChangeCommand.Executed, AddressOf Me.ValidateAcceptChange
        m_objValidateAcceptAllChangesCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateAcceptAllChangesCommand.Executed, AddressOf Me.ValidateAcceptAllChanges
        m_objValidateAcceptAllRefDocChangesCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateAcceptAllRefDocChangesCommand.Executed, AddressOf Me.ValidateAcceptAllRefDocChanges
        m_objValidateRejectAndMoveNextCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateRejectAndMoveNextCommand.Executed, AddressOf Me.ValidateRejectAndMoveNext
        m_objValidateRejectChangeCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateRejectChangeCommand.Executed, AddressOf Me.ValidateRejectChange
        m_objValidateShowReportCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateShowReportCommand.Executed, AddressOf Me.ValidateShowReport
        m_objValidateHideUpdatesCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateHideUpdatesCommand.Executed, AddressOf Me.ValidateHideUpdates
        m_objValidateSuppressUpdatesCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateSuppressUpdatesCommand.Executed, AddressOf Me.ValidateSuppressUpdates
        m_objValidateOMOpenEditorCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateOMOpenEditorCommand.Executed, AddressOf Me.ValidateOMOpenEditor
        m_objValidateOMFeedbackQUAVOVEXCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateOMFeedbackQUAVOVEXCommand.Executed, AddressOf Me.ValidateOMFeedbackQUAVOVEX
        m_objValidateOMFeedbackOfficeMasterCommand = New DevComponents.DotNetBar.Command()
        AddHandler m_objValidateOMFeedbackOfficeMasterCommand.Executed, AddressOf Me.ValidateOMFeedbackOfficeMaster

        'Assign to buttons
        biValidateAcceptChangeAndMoveNext.Command = m_objValidateAcceptAndMoveNextCommand
        biValidateAcceptChange.Command = m_objValidateAcceptChangeCommand
        biValidateAcceptAllChanges.Command = m_objValidateAcceptAllChangesCommand
        biValidateAcceptAllRefDocChanges.Command = m_objValidateAcceptAllRefDocChangesCommand
        biValidateRejectChangeAndMoveNext.Command = m_objValidateRejectAndMoveNextCommand
        biValidateRejectChange.Command = m_objValidateRejectChangeCommand
        biValidateShowReport.Command = m_objValidateShowReportCommand
        biValidateHideUpdates.Command = m_objValidateHideUpdatesCommand
        biValidateSuppressUpdates.Command = m_objValidateSuppressUpdatesCommand
        biValidateOMOpenEditor.Command = m_objValidateOMOpenEditorCommand
        biValidateOMFeedbackQUAVOVEX.Command = m_objValidateOMFeedbackQUAVOVEXCommand
        biValidateOMFeedbackOfficeMaster.Command = m_objValidateOMFeedbackOfficeMasterCommand
    End Sub

    ''' <summary>
    ''' Collects the ids of the current selection, using Guid.Empty when no keyword or no entity is
    ''' selected. It then raises the event with the specification from m_objOM, and the host decides
    ''' what to accept and where to move. The accept-change and reject handlers below build the same
    ''' pair of ids.
    ''' </summary>
    Private Sub ValidateAcceptAndMoveNext(sender As Object, e As EventArgs)
        Dim objKeywordID As Guid = Guid.Empty
        ' The keyword object is read only when the keyword GUID string is non-empty, so
        ' m_objSelectedKeyword must be assigned whenever that string is set.
        If String.IsNullOrEmpty(m_selectedKeywordGUID) = False Then
            objKeywordID = m_objSelectedKeyword.KeywordID
        End If
        Dim objEntityID As Guid = Guid.Empty
        If m_objSelectedEntity IsNot Nothing Then
            objEntityID = m_objSelectedEntity.EntityID
        End If
        RaiseEvent OnValidateAcceptAndMoveNext(Me, m_objOM.GetSpecification, objEntityID, objKeywordID)
    End Sub

    ''' <summary>
    ''' Uses the same id gathering as ValidateAcceptAndMoveNext, but raises the event for accepting
    ''' the change in place without moving on.
    ''' </summary>
    Private Sub ValidateAcceptChange(sender As Object, e As EventArgs)
        Dim objKeywordID As Guid = Guid.Empty
        If String.IsNullOrEmpty(m_selectedKeywordGUID) = False Then
            objKeywordID = m_objSelectedKeyword.KeywordID
        End If
        Dim objEntityID As Guid = Guid.Empty
        If m_objSelectedEntity IsNot Nothing Then
            objEntityID = m_objSelectedEntity.EntityID
        End If
        RaiseEvent OnValidateAcceptChange(Me, m_objOM.GetSpecification, objEntityID, objKeywordID)
    End Sub

    ''' <summary>
    ''' Whole-document actions pass only the sender; they need no selection ids.
    ''' </summary>
    Private Sub ValidateAcceptAllChanges(sender As Object, e As EventArgs)
        RaiseEvent OnValidateAcceptAll(Me)
    End Sub

    Private Sub ValidateAcceptAllRefDocChanges(sender As Object, e As EventArgs)
        RaiseEvent OnValidateAcceptAllRefDocChanges(Me)
    End Sub

    ''' <summary>
    ''' Mirrors ValidateAcceptAndMoveNext for rejection. An Empty id reaches the host for whichever
    ''' kind of item is not selected.
    ''' </summary>
    Private Sub ValidateRejectAndMoveNext(sender As Object, e As EventArgs)
        Dim objKeywordID As Guid = Guid.Empty
        If String.IsNullOrEmpty(m_selectedKeywordGUID) = False Then
            objKeywordID = m_objSelectedKeyword.KeywordID
        End If
        Dim objEntityID As Guid = Guid.Empty
        If m_objSelectedEntity IsNot Nothing Then
            objEntityID = m_objSelectedEntity.EntityID
        End If
        RaiseEvent OnValidateRejectAndMoveNext(Me, m_objOM.GetSpecification, objEntityID, objKeywordID)
    End Sub

    Private Sub ValidateRejectChange(sender As Object, e As EventArgs)
        Dim objKeywordID As Guid = Guid.Empty
        If String.IsNullOrEmpty(m_selectedKeywordGUID) = False Then
            objKeywordID = m_objSelectedKeyword.KeywordID
        End If
        Dim objEntityID As Guid = Guid.Empty
        If m_objSelectedEntity IsNot Nothing Then
            objEntityID = m_objSelectedEntity.EntityID
        End If
        RaiseEvent OnValidateRejectChange(Me, m_objOM.GetSpecification, objEntityID, objKeywordID)
    End Sub

    ''' <summary>
    ''' Unlike the accept and reject handlers, these pick one id: a selected keyword takes
    ''' precedence over a selected entity, and that id is the starting point for the scroll.
    ''' </summary>
    Private Sub ValidateMoveNext(sender As Object, e As EventArgs)
        Dim objGUID As Guid = Nothing
        If m_objSelectedKeyword IsNot Nothing Then
            objGUID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            objGUID = m_objSelectedEntity.EntityID
        End If
        ' Comparing a Guid with Nothing compares it with Guid.Empty, so with nothing selected the
        ' scroll is skipped.
        If objGUID <> Nothing Then
            ScrollToNextValidateAction(objGUID)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same selection precedence as ValidateMoveNext, but scrolls backwards from the
    ''' selected item.
    ''' </summary>
    Private Sub ValidateMovePrevious(sender As Object, e As EventArgs)
        Dim objGUID As Guid = Nothing
        If m_objSelectedKeyword IsNot Nothing Then
            objGUID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            objGUID = m_objSelectedEntity.EntityID
        End If
        If objGUID <> Nothing Then
            ScrollToPreviousValidateAction(objGUID)
        End If

    End Sub

    ''' <summary>
    ''' Report, hide and suppress requests are raised for the host with only the sender.
    ''' </summary>
    Private Sub ValidateShowReport(sender As Object, e As EventArgs)
        RaiseEvent OnValidateShowReport(Me)
    End Sub
    Private Sub ValidateHideUpdates(sender As Object, e As EventArgs)
        RaiseEvent OnValidateHideUpdates(Me)
    End Sub
    Private Sub ValidateSuppressUpdates(sender As Object, e As EventArgs)
        RaiseEvent OnValidateSuppressUpdates(Me)
    End Sub
    Private Sub ValidateOMOpenEditor(sender As Object, e As EventArgs)
        MsgBox("ValidateOMOpenEditor")
    End Sub
    Private Sub ValidateOMFeedbackQUAVOVEX(sender As Object, e As EventArgs)
        MsgBox("ValidateOMFeedbackQUAVOVEX")
    End Sub
    Private Sub ValidateOMFeedbackOfficeMaster(sender As Object, e As EventArgs)
        MsgBox("ValidateOMFeedbackOfficeMaster")
    End Sub
    ''' <summary>
    ''' Public entry point that scrolls the page to the validate action after the given id. Both
    ''' scroll methods do nothing while no UI manager is attached.
    ''' </summary>
    Public Sub ScrollToNextValidateAction(ByVal objAfterID As Guid)
        If _uiManager IsNot Nothing Then
            _uiManager.ScrollToNextValidateAction(objAfterID)
        End If
    End Sub
    Public Sub ScrollToPreviousValidateAction(ByVal objBeforeID As Guid)
        If _uiManager IsNot Nothing Then
            _uiManager.ScrollToPreviousValidateAction(objBeforeID)
        End If
    End Sub
    ''' <summary>
    ''' Buttons are detached from their commands first; then each command loses its handler, is
    ''' disposed and is set to Nothing. RemoveHandler needs the command object, so this must run
    ''' once and only after InitialiseValidateContextMenuCommands, because a second call would find
    ''' the fields already Nothing.
    ''' </summary>
    Private Sub CleanUpValidateContextMenuCommands()
        'Extract from buttons
        biValidateAcceptChangeAndMoveNext.Command = Nothing
        biValidateAcceptChange.Command = Nothing
        biValidateAcceptAllChanges.Command = Nothing
        biValidateAcceptAllRefDocChanges.Command = Nothing
        biValidateRejectChangeAndMoveNext.Command = Nothing
        biValidateRejectChange.Command = Nothing
        biValidateShowReport.Command = Nothing
        biValidateHideUpdates.Command = Nothing
        biValidateSuppressUpdates.Command = Nothing
        biValidateOMOpenEditor.Command = Nothing
        biValidateOMFeedbackQUAVOVEX.Command = Nothing
        biValidateOMFeedbackOfficeMaster.Command = Nothing

        'Detach handlers
        RemoveHandler m_objValidateAcceptAndMoveNextCommand.Executed, AddressOf Me.ValidateAcceptAndMoveNext
        ' Dispose follows RemoveHandler, so the disposed command no longer refers back to this
        ' control's handler.
        m_objValidateAcceptAndMoveNextCommand.Dispose()
        m_objValidateAcceptAndMoveNextCommand = Nothing
        RemoveHandler m_objValidateAcceptChangeCommand.Executed, AddressOf Me.ValidateAcceptChange
        m_objValidateAcceptChangeCommand.Dispose()
        m_objValidateAcceptChangeCommand = Nothing
        RemoveHandler m_objValidateAcceptAllChangesCommand.Executed, AddressOf Me.ValidateAcceptAllChanges
        m_objValidateAcceptAllChangesCommand.Dispose()
        m_objValidateAcceptAllChangesCommand = Nothing
        RemoveHandler m_objValidateAcceptAllRefDocChangesCommand.Executed, AddressOf Me.ValidateAcceptAllRefDocChanges
        m_objValidateAcceptAllRefDocChangesCommand.Dispose()
        m_objValidateAcceptAllRefDocChangesCommand = Nothing
        RemoveHandler m_objValidateRejectAndMoveNextCommand.Executed, AddressOf Me.ValidateRejectAndMoveNext
        m_objValidateRejectAndMoveNextCommand.Dispose()
        m_objValidateRejectAndMoveNextCommand = Nothing
        RemoveHandler m_objValidateRejectChangeCommand.Executed, AddressOf Me.ValidateRejectChange
        m_objValidateRejectChangeCommand.Dispose()
        m_objValidateRejectChangeCommand = Nothing
        RemoveHandler m_objValidateShowReportCommand.Executed, AddressOf Me.ValidateShowReport
        m_objValidateShowReportCommand.Dispose()
        m_objValidateShowReportCommand = Nothing
        RemoveHandler m_objValidateHideUpdatesCommand.Executed, AddressOf Me.ValidateHideUpdates
        m_objValidateHideUpdatesCommand.Dispose()
        m_objValidateHideUpdatesCommand = Nothing
        RemoveHandler m_objValidateSuppressUpdatesCommand.Executed, AddressOf Me.ValidateSuppressUpdates
        m_objValidateSuppressUpdatesCommand.Dispose()
        m_objValidateSuppressUpdatesCommand = Nothing
        RemoveHandler m_objValidateOMOpenEditorCommand.Executed, AddressOf Me.ValidateOMOpenEditor
        m_objValidateOMOpenEditorCommand.Dispose()
        m_objValidateOMOpenEditorCommand = Nothing
        RemoveHandler m_objValidateOMFeedbackQUAVOVEXCommand.Executed, AddressOf Me.ValidateOMFeedbackQUAVOVEX
        m_objValidateOMFeedbackQUAVOVEXCommand.Dispose()
        m_objValidateOMFeedbackQUAVOVEXCommand = Nothing
        RemoveHandler m_objValidateOMFeedbackOfficeMasterCommand.Executed, AddressOf Me.ValidateOMFeedbackOfficeMaster
        m_objValidateOMFeedbackOfficeMasterCommand.Dispose()
        m_objValidateOMFeedbackOfficeMasterCommand = Nothing
    End Sub

#End Region 'Validate Context Menu Commands

    ''' <summary>
    ''' Places the context menu 3 pixels below the clicked rectangle, treated as wbEditor client
    ''' coordinates. For example, rect X 10, Y 20, height 16 gives client point (10, 39), which
    ''' PointToScreen then converts to screen coordinates.
    ''' </summary>
    Private Sub m_objUI_ShowValidatePopupMenu(ByVal quavovexID As String, ByVal rect As System.Drawing.Rectangle) Handles _uiManager.ShowValidatePopupMenu
        Dim pointTopIconBar As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
        ShowValidateCustomContextMenu(pointTopIconBar)
    End Sub

    ''' <summary>
    ''' Accepting from the page takes the same path as the menu command, so the change accepted is
    ''' the one picked out by the current keyword and entity selection.
    ''' </summary>
    Private Sub m_objUI_AcceptValidate(ByVal quavovexID As String) Handles _uiManager.AcceptValidate
        'Accept current change
        ValidateAcceptAndMoveNext(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Tells the UI manager the menu has closed, however it was closed.
    ''' </summary>
    Private Sub biValidateContextMenu_PopupClose(sender As Object, e As EventArgs) Handles biValidateContextMenu.PopupClose
        _uiManager.ValidateMenuClosed()
    End Sub

    ''' <summary>
    ''' Passes the preview request and its three ids to the host unchanged.
    ''' </summary>
    Private Sub m_objUI_DownloadCurrentClausePreview(strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String) Handles _uiManager.DownloadCurrentClausePreview
        RaiseEvent OnDownloadCurrentClausePreview(Me, strQUAVOVEXSourceID, strOfficeMasterID, strNotation)
    End Sub

    ''' <summary>
    ''' Acts only when the deleted entity is the one being edited. A preliminary entity is removed
    ''' from its parent section directly, under a wait cursor; any other entity goes through
    ''' DeleteClause. Errors are logged by message and rethrown, and Finally restores the default
    ''' cursor on every path, including the early Exit Sub.
    ''' </summary>
    Public Sub AcceptClauseDelete(ByVal selectedEntity As Entity)
        Try
            If selectedEntity Is Nothing Then
                Exit Sub
            End If

            ' Guid.Parse throws when m_selectedEntityGUID is Nothing, empty or malformed. That
            ' exception is logged and rethrown by the Catch below.
            If selectedEntity.EntityID = System.Guid.Parse(m_selectedEntityGUID) Then
                If TypeOf selectedEntity Is PreliminaryEntity Then
                    Cursor.Current = Cursors.WaitCursor
                    Dim para As PreliminaryEntity = selectedEntity
                    ' The entity's primary classification item must have a parent id, because
                    ' .Value on an empty Nullable throws and that exception also lands in the
                    ' Catch.
                    Dim objSectionID As Guid = selectedEntity.PrimaryClassificationItem.ParentClassificationItemID.Value
                    ' Removal is limited to the single parent section found above, passed as a
                    ' one-item list.
                    para.Remove(New List(Of Guid) From {objSectionID}, False, True, True, True)
                Else
                    ' Called directly with Nothing for both sender and event args.
                    DeleteClause(Nothing, Nothing)
                End If
            Else
                'We weren't editing the entity that got deleted
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Throw
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Removes the keyword from the editor only if it is the selected one, comparing its KeywordID
    ''' with the parsed selection string. Failures, including an empty or bad selection string, are
    ''' logged and rethrown.
    ''' </summary>
    Public Sub AcceptKeywordDelete(ByVal objSelectedKeyword As DorvaBex.Keyword)
        Try
            If objSelectedKeyword Is Nothing Then
                Exit Sub
            End If

            If objSelectedKeyword.KeywordID = System.Guid.Parse(Me.m_selectedKeywordGUID) Then
                'We were editing the keyword that got deleted
                DeleteSelectedItem(Nothing, Nothing)
            Else
                'We weren't editing the entity that got deleted
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Rejecting an added keyword follows the same route as accepting its deletion: if it is the
    ''' selected keyword, DeleteSelectedItem removes it.
    ''' </summary>
    Public Sub RejectKeywordAdd(ByVal objSelectedKeyword As DorvaBex.Keyword)
        Try
            If objSelectedKeyword Is Nothing Then
                Exit Sub
            End If

            If objSelectedKeyword.KeywordID = System.Guid.Parse(Me.m_selectedKeywordGUID) Then
                'We were editing the keyword that got deleted
                DeleteSelectedItem(Nothing, Nothing)
            Else
                'We weren't editing the entity that got deleted
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.DoRefreshEditor()
    End Sub

    ''' <summary>
    ''' Schedules removal of the selected entity by its string id, showing the wait cursor around
    ''' the call.
    ''' </summary>
    Private Sub btnUnschedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnschedule.Click
        Cursor.Current = Cursors.WaitCursor
        m_objOM.ScheduleRemoveEntity(m_selectedEntityGUID)
        Cursor.Current = Cursors.Default
    End Sub

#Region "Insert Added Clause (from Export As Modified) Comparison"

    ''' <summary>
    ''' Renders the added clause to HTML and has the UI manager insert it against the selected
    ''' entity. An entity must therefore be selected with a valid GUID string, or Guid.Parse throws.
    ''' </summary>
    Public Sub InsertAddedClausePreview(ByVal xPreviewAddedClause As System.Xml.Linq.XElement)
        _uiManager.InsertAddedClausePreview(System.Guid.Parse(m_selectedEntityGUID), GetPreviewAddedClauseHTML(xPreviewAddedClause))
    End Sub

    ''' <summary>
    ''' Runs the clause XML through the AddedClausePreviewXmlToHtml stylesheet with two text
    ''' parameters: bIsReadOnly set to "true" and the selected entity id as a string.
    ''' </summary>
    Private Function GetPreviewAddedClauseHTML(ByVal xPreviewAddedClause As System.Xml.Linq.XElement) As String
        Dim strClauseXml As String = xPreviewAddedClause.ToString
        Dim htParameters As New Dictionary(Of String, String)
        htParameters.Add("bIsReadOnly", "true")
        htParameters.Add("strEntID", m_selectedEntityGUID)
        Return XslUtility.TransformXml(strClauseXml, My.Resources.AddedClausePreviewXmlToHtml, htParameters)
    End Function

#End Region 'Insert Added Clause (from Export As Modified) Comparison

#Region "IEditorToolbar Members"

    ''' <summary>
    ''' Returns the classification item this editor holds as the toolbar's current worksection.
    ''' </summary>
    Public ReadOnly Property CurrentWorksection() As DorvaBex.ClassificationItem Implements ElteNex.UI.IEditorToolbar.CurrentWorksection
        Get
            Return Me.m_objClassificationItem
        End Get
    End Property

    ''' <summary>
    ''' Each of these four getters returns "" when no entity is selected. Otherwise it asks the UI
    ''' manager for the value stored against the parsed entity id.
    ''' </summary>
    Public Function GetCurrentSourceID() As String Implements ElteNex.UI.IEditorToolbar.GetCurrentSourceID
        If String.IsNullOrEmpty(m_selectedEntityGUID) = False Then
            Return _uiManager.GetSourceID(System.Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    Public Function GetCurrentOfficeMasterID() As String Implements ElteNex.UI.IEditorToolbar.GetCurrentOfficeMasterID
        If String.IsNullOrEmpty(m_selectedEntityGUID) = False Then
            Return _uiManager.GetOfficeMasterID(System.Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    Public Function GetCurrentNotation() As String Implements ElteNex.UI.IEditorToolbar.GetCurrentNotation
        If String.IsNullOrEmpty(m_selectedEntityGUID) = False Then
            Return _uiManager.GetNotation(System.Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    Public Function GetCurrentTitle() As String Implements ElteNex.UI.IEditorToolbar.GetCurrentTitle
        If String.IsNullOrEmpty(m_selectedEntityGUID) = False Then
            Return _uiManager.GetTitle(System.Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Raises AddEntityToOfficeMaster with Guid.Empty as the system id, unlike the system variant
    ''' below, which can pass a real one.
    ''' </summary>
    Private Sub m_objAddToOfficeMasterWSCommand_Completed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing and an empty string are caught here; a malformed string passes and Guid.Parse
        ' throws below.
        If String.IsNullOrEmpty(m_selectedEntityGUID) Then
            MessageBox.Show("Unable to find selected clause")
            Exit Sub
        End If
        Dim objSystemID As Guid = Guid.Empty
        RaiseEvent AddEntityToOfficeMaster(Me, System.Guid.Parse(m_selectedEntityGUID), objSystemID)
    End Sub

    ''' <summary>
    ''' Applies the same selection check as the worksection variant, but passes the EntityID of
    ''' m_objSystem when one is set and Guid.Empty otherwise.
    ''' </summary>
    Private Sub m_objAddToOfficeMasterSystemCommand_Completed(ByVal sender As Object, ByVal e As System.EventArgs)
        If String.IsNullOrEmpty(m_selectedEntityGUID) Then
            MessageBox.Show("Unable to find selected clause")
            Exit Sub
        End If
        Dim objSystemID As Guid = Guid.Empty
        If m_objSystem IsNot Nothing Then
            objSystemID = m_objSystem.EntityID
        End If
        RaiseEvent AddEntityToOfficeMaster(Me, System.Guid.Parse(m_selectedEntityGUID), objSystemID)
    End Sub

#End Region 'IEditorToolbar Members

    ''' <summary>
    ''' Enables the ribbon commands that suit the kind of action under the selection. A selected
    ''' keyword takes precedence over a selected entity; with neither, the method exits and leaves
    ''' the ribbon unchanged. Previous and Next follow what the UI manager reports and stay False
    ''' when there is no UI manager.
    ''' </summary>
    Private Sub UpdateValidateRibbonItems(ByVal enmValidateActionType As ValidateActionAcceptType)
        Dim objSelectedGUID As Guid = Guid.Empty
        If m_objSelectedKeyword IsNot Nothing Then
            objSelectedGUID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            objSelectedGUID = m_objSelectedEntity.EntityID
        Else
            Exit Sub
        End If
        Dim bHasNext As Boolean = False
        Dim bHasPrevious As Boolean = False
        If _uiManager IsNot Nothing Then
            bHasNext = _uiManager.HasNextValidateAction(objSelectedGUID)
            bHasPrevious = _uiManager.HasPreviousValidateAction(objSelectedGUID)
        End If

        ' AcceptOrReject enables both the accept and reject commands; Acknowledge enables accept
        ' only; None disables both. The first two cases also raise ShowUpdateTab, but None does
        ' not.
        Select Case enmValidateActionType
            Case ucSpecificationEditor.ValidateActionAcceptType.AcceptOrReject
                m_objValidateAcceptRibbonCommand.Enabled = True
                m_objValidateAcceptChangeRibbonCommand.Enabled = True
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = True
                m_objValidateAcceptAllChangesRibbonCommand.Enabled = True
                m_objValidateRejectRibbonCommand.Enabled = True
                m_objValidateRejectChangeRibbonCommand.Enabled = True
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = True
                m_objValidatePreviousRibbonCommand.Enabled = bHasPrevious
                m_objValidateNextRibbonCommand.Enabled = bHasNext
                RaiseEvent ShowUpdateTab()

            Case ucSpecificationEditor.ValidateActionAcceptType.Acknowledge
                m_objValidateAcceptRibbonCommand.Enabled = True
                m_objValidateAcceptChangeRibbonCommand.Enabled = True
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = True
                m_objValidateAcceptAllChangesRibbonCommand.Enabled = True
                m_objValidateRejectRibbonCommand.Enabled = False
                m_objValidateRejectChangeRibbonCommand.Enabled = False
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False
                m_objValidatePreviousRibbonCommand.Enabled = bHasPrevious
                m_objValidateNextRibbonCommand.Enabled = bHasNext
                RaiseEvent ShowUpdateTab()

            Case ucSpecificationEditor.ValidateActionAcceptType.None
                m_objValidateAcceptRibbonCommand.Enabled = False
                m_objValidateAcceptChangeRibbonCommand.Enabled = False
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = False
                m_objValidateAcceptAllChangesRibbonCommand.Enabled = False
                m_objValidateRejectRibbonCommand.Enabled = False
                m_objValidateRejectChangeRibbonCommand.Enabled = False
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False
                m_objValidatePreviousRibbonCommand.Enabled = bHasPrevious
                m_objValidateNextRibbonCommand.Enabled = bHasNext

        End Select

    End Sub

#Region "Loading Progress Bar"

    ''' <summary>
    ''' Sets the bar style, then shows the panel centred on the control only while the editor has
    ''' not finished loading. Once m_bEditorLoaded is True, the call hides the panel instead.
    ''' </summary>
    Public Sub ShowLoadingProgress(Optional ByVal bIsMarquee As Boolean = False)
        If bIsMarquee Then
            pbProgress.Style = ProgressBarStyle.Marquee
        Else
            pbProgress.Style = ProgressBarStyle.Continuous
        End If
        'Reposition progress panel
        If m_bEditorLoaded = False Then
            ' The / operator gives a Double that is rounded when stored in Left. For example, a
            ' width of 801 and a panel of 300 give 250.5, stored as 250 under banker's rounding.
            pnlProgress.Left = (Me.Width - pnlProgress.Width) / 2
            pnlProgress.Top = (Me.Height - pnlProgress.Height) / 2
            pnlProgress.Visible = True
            ' Update repaints the panel immediately, so it appears even while the UI thread stays
            ' busy loading.
            pnlProgress.Update()
        Else
            pnlProgress.Visible = False
        End If
    End Sub

    Public Sub HideLoadingProgress()
        pnlProgress.Visible = False
    End Sub

    ''' <summary>
    ''' Converts index and total into a percentage; for example, 3 of 12 gives 3 / 12 * 100 = 25. A
    ''' total of 0, or a result outside the bar's range, raises an exception that the empty Catch
    ''' swallows, leaving the bar unchanged.
    ''' </summary>
    Public Sub UpdateLoadingProgress(ByVal intIndex As Integer, ByVal intTotal As Integer)
        Try
            pbProgress.Value = (intIndex / intTotal * 100)
            pbProgress.Update()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' DoEvents lets queued window messages, including other event handlers, run before this method
    ''' returns, so the bar can repaint during a long load. Any exception is ignored.
    ''' </summary>
    Public Sub RefreshProgressBar()
        Try
            pbProgress.Update()
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only events that carry both the Index and Total keys update the bar. The Hashtable values
    ''' are converted to Integer when passed in the call.
    ''' </summary>
    Private Sub m_objOM_LoadEditorProgress(objSender As Object, objUserInfo As Hashtable) Handles m_objOM.LoadEditorProgress
        If objUserInfo IsNot Nothing AndAlso objUserInfo.ContainsKey("Index") AndAlso objUserInfo.ContainsKey("Total") Then
            Me.UpdateLoadingProgress(objUserInfo.Item("Index"), objUserInfo.Item("Total"))
        End If
    End Sub

#End Region 'Loading Progress Bar

    ''' <summary>
    ''' When the "Validate" override is set, the contextual help name is pointed at the update
    ''' tooltip before the tooltip shows; TooltipClosed clears it again.
    ''' </summary>
    Private Sub SuperTooltip1_BeforeTooltipDisplay(sender As Object, e As DevComponents.DotNetBar.SuperTooltipEventArgs) Handles SuperTooltip1.BeforeTooltipDisplay
        If _ToolTipHelpOveride = "Validate" Then
            ElteNex.Help.HelpManager.ContextualHelpName = "biUpdateTooltip"
        End If
    End Sub

    ''' <summary>
    ''' Clears the help name on every close, whichever override was active.
    ''' </summary>
    Private Sub SuperTooltip1_TooltipClosed(sender As Object, e As EventArgs) Handles SuperTooltip1.TooltipClosed
        ElteNex.Help.HelpManager.ContextualHelpName = String.Empty
    End Sub

End Class
