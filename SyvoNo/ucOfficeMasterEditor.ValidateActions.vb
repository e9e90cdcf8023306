' Connects validate events from the Office Master (m_objOM) to the editor UI (m_objUI), and turns
' the validate toolbar and context-menu commands into public events for the host. Office Master
' events carry their details in a Hashtable, which the handlers unpack before forwarding plain
' values to m_objUI. The command handlers read the shared selection state (m_selectedEntityGUID,
' m_selectedKeywordGUID, m_objSelectedEntity, m_objSelectedKeyword) and set
' m_bOfficeMasterNeedsSaving after they raise their event. InitialiseValidateContextMenuCommands
' must run before any bar item is used, and CleanUpValidateContextMenuCommands must run exactly
' once after it.
Imports DorvaBex
Imports ElteNex.UI
Imports QuataLix
Imports DevComponents.DotNetBar

Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

#Region "Event Handlers - These handle events raised by an Office Master"
    Private Sub m_objOM_ValidateChanged(bIsParkStatusChange As Boolean) Handles m_objOM.ValidateChanged
    End Sub

    ''' <summary>
    ''' Every system in m_lstSystemEntityIDs ends up either flagged or cleared. For example, with
    ''' the list {A,B,C} and outstanding IDs {B,D}, the intersection is {B}, so B is flagged, A and
    ''' C are cleared, and D is ignored because it is not shown here. Any exception is swallowed, so
    ''' the flags can be left partly updated.
    ''' </summary>
    Private Sub UpdateScopeEditorWithParkChange()
        Try
            Dim onChangeSystemList As List(Of Guid)

            'Get the recently changed system list to update the scope editor with if required
            onChangeSystemList = m_objOM.GetSpecification.GetSystemOrPrelimIDsWithOutstandingValidateActions().Intersect(m_lstSystemEntityIDs).ToList

            ' The loop runs over the full list rather than the intersection, so that flags on
            ' systems that no longer have outstanding actions are cleared as well.
            For Each sysID As Guid In m_lstSystemEntityIDs
                If onChangeSystemList.Contains(sysID) Then
                    m_objUI.ShowClauseValidateFlags(sysID, "System has changed", "This system has changes. Click the link to open the system.")
                Else
                    m_objUI.ClearClauseValidateFlags(sysID)
                End If
            Next
        Catch ex As Exception
            'Just swallow the error -- it's not critical.
        End Try
    End Sub

    ''' <summary>
    ''' Suppression clears every flag in one UI call instead of going item by item.
    ''' </summary>
    Private Sub m_objOM_ValidateSuppressed() Handles m_objOM.ValidateSuppressed
        m_objUI.ClearAllValidateFlags()
    End Sub

    Private Sub m_objOM_ClauseSwitchToUser(ByVal sender As Object) Handles m_objOM.ClauseSwitchToUser
        ' The implicit conversion from Object throws InvalidCastException if the sender is not an
        ' Entity, so the Nothing check only catches a null sender.
        Dim objEnt As Entity = sender
        If objEnt IsNot Nothing Then
            m_objUI.ClauseSwitchToUser(objEnt.EntityID)
        End If
    End Sub

    Private Sub m_objOM_KeywordSwitchToUser(ByVal sender As Object) Handles m_objOM.KeywordSwitchToUser
        Dim objKW As Keyword = sender
        If objKW IsNot Nothing Then
            m_objUI.KeywordSwitchToUser(objKW.KeywordID)
        End If
    End Sub

    Private Sub m_objOM_ValidateAcceptReject(ByVal sender As Object) Handles m_objOM.ValidateAcceptReject
        ' Each branch uses late-bound member access on the Object sender once its type has been
        ' confirmed. A sender of any other type is ignored.
        If TypeOf sender Is DorvaBex.Entity Then
            m_objUI.ClearClauseValidateFlags(sender.EntityID)
        ElseIf TypeOf sender Is DorvaBex.Keyword Then
            m_objUI.ClearKeywordValidateFlags(sender.KeywordID)
        End If
    End Sub

    ''' <summary>
    ''' Called whenever a Keyword raises a ValidateAcceptChange event.
    ''' Notifies the UI of the accepted keyword change.
    ''' </summary>
    ''' <param name="objSender"></param>
    ''' <param name="objUserInfo"></param>
    ''' <remarks></remarks>
    Private Sub m_objOM_KeywordAcceptChange(objSender As Object, objUserInfo As System.Collections.Hashtable) Handles m_objOM.KeywordAcceptChange
        ' A key missing from the Hashtable yields Nothing, which becomes Nothing for the strings
        ' and False for bAdded.
        Dim objKW As Keyword = objSender
        If objKW IsNot Nothing Then
            Dim strNewID As String = objUserInfo("NewID")
            Dim strNewTitle As String = objUserInfo("NewTitle")
            Dim bAdded As Boolean = objUserInfo("Added")
            Dim strNewValue As String = ""
            Dim strInsertAfterID As String = ""
            Dim iNodeLevel As Integer = 0
            ' "NewValue" only acts as a flag here, because the value itself comes from
            ' objKW.KeywordValue. Malformed XML makes XElement.Parse throw here, before
            ' TransformDefaultValue's Try block is reached.
            If objUserInfo.ContainsKey("NewValue") AndAlso Not String.IsNullOrEmpty(objKW.KeywordValue) Then
                strNewValue = TransformDefaultValue(XElement.Parse(objKW.KeywordValue))
            End If
            If objUserInfo.ContainsKey("InsertAfter") Then
                strInsertAfterID = objUserInfo("InsertAfter")
            End If
            ' The depth is capped at three levels. A root keyword gives 1, its child gives 2, and
            ' a grandchild or anything nested deeper gives 3.
            If objKW.ParentKeyword Is Nothing Then
                iNodeLevel = 1
            ElseIf objKW.ParentKeyword.ParentKeyword Is Nothing Then
                iNodeLevel = 2
            Else
                iNodeLevel = 3
            End If
            m_objUI.KeywordAcceptChange(objKW.KeywordID, strNewID, strNewTitle, strNewValue, bAdded, strInsertAfterID, iNodeLevel, objKW.UpdateInfoText)
        End If
    End Sub

    ''' <summary>
    ''' Runs the KeywordValueXmlToHtml XSLT resource without parameters. It returns "" for Nothing
    ''' input or when the transform throws.
    ''' </summary>
    Private Function TransformDefaultValue(xValue As XElement) As String
        Try
            If xValue IsNot Nothing Then
                Return XslUtility.TransformXml(xValue.ToString, My.Resources.Resources.KeywordValueXmlToHtml, Nothing)
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Private Sub m_objOM_ClauseAcceptChange(objSender As Object, objUserInfo As System.Collections.Hashtable) Handles m_objOM.ClauseAcceptChange
        Dim objEnt As DorvaBex.Entity = objSender
        If objEnt IsNot Nothing Then
            ' SystemUpdated is raised before the UI is updated, so listeners see the system change
            ' first.
            If TypeOf objEnt Is DorvaBex.SystemEntity Then
                RaiseEvent SystemUpdated(Me, objEnt)
            End If

            Dim strNewNumber As String = objUserInfo("NewNumber")
            Dim strNewTitle As String = objUserInfo("NewTitle")
            Dim bAdded As Boolean = objUserInfo("Added")
            m_objUI.ClauseAcceptChange(objEnt.EntityID, strNewNumber, strNewTitle, bAdded, objEnt.UpdateInfoText)
        End If
    End Sub

    ''' <summary>
    ''' A missing "ClauseSourceOrOfficeMasterID" key gives Nothing, which RemovePendingClauseAdd
    ''' ignores.
    ''' </summary>
    Private Sub m_objOM_ClauseRejectAdd(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.ClauseRejectAdd
        RemovePendingClauseAdd(objUserInfo("ClauseSourceOrOfficeMasterID"))
    End Sub

    ''' <summary>
    ''' Null or empty IDs are dropped, so the UI is only asked to remove a real pending add.
    ''' </summary>
    Public Sub RemovePendingClauseAdd(strClauseSourceOrOfficeMasterID As String)
        If Not String.IsNullOrEmpty(strClauseSourceOrOfficeMasterID) Then
            m_objUI.RemovePendingClauseAdd(strClauseSourceOrOfficeMasterID)
        End If
    End Sub
#End Region

    Public ReadOnly Property CurrentWorksection() As DorvaBex.ClassificationItem Implements IEditorToolbar.CurrentWorksection
        Get
            Return m_objClassificationItem
        End Get
    End Property

    ''' <summary>
    ''' Creates five commands, attaches their Executed handlers and binds them to the bar items.
    ''' Each field set here is detached and disposed in CleanUpValidateContextMenuCommands.
    ''' </summary>
    Private Sub InitialiseValidateContextMenuCommands()
        m_objValidateAcceptAndMoveNextCommand = New Command
        AddHandler m_objValidateAcceptAndMoveNextCommand.Executed, AddressOf ValidateAcceptAndMoveNext

        m_objValidateAcceptChangeCommand = New Command
        AddHandler m_objValidateAcceptChangeCommand.Executed, AddressOf ValidateAcceptChange

        m_objValidateRejectAndMoveNextCommand = New Command
        AddHandler m_objValidateRejectAndMoveNextCommand.Executed, AddressOf ValidateRejectAndMoveNext

        m_objValidateRejectChangeCommand = New Command
        AddHandler m_objValidateRejectChangeCommand.Executed, AddressOf ValidateRejectChange

        m_objValidateShowReportCommand = New Command
        AddHandler m_objValidateShowReportCommand.Executed, AddressOf ValidateShowReport

        biValidateAcceptChangeAndMoveNext.Command = m_objValidateAcceptAndMoveNextCommand
        biValidateAcceptChange.Command = m_objValidateAcceptChangeCommand

        biValidateRejectChangeAndMoveNext.Command = m_objValidateRejectAndMoveNextCommand
        biValidateRejectChange.Command = m_objValidateRejectChangeCommand

        biValidateShowReport.Command = m_objValidateShowReportCommand
    End Sub

    ''' <summary>
    ''' The keyword ID is used only when m_selectedKeywordGUID is non-empty, and Guid.Empty tells
    ''' listeners that the action is at clause level. m_objSelectedEntity must not be Nothing. The
    ''' save flag is set after all event handlers have returned.
    ''' </summary>
    Private Sub ValidateAcceptAndMoveNext(sender As Object, e As EventArgs)
        Dim keywordID As Guid = Guid.Empty
        If Not String.IsNullOrEmpty(m_selectedKeywordGUID) Then keywordID = m_objSelectedKeyword.KeywordID
        RaiseEvent OnValidateAcceptAndMoveNext(Me, m_objOM.GetSpecification, m_objSelectedEntity.EntityID, keywordID)
        m_bOfficeMasterNeedsSaving = True
    End Sub

    ''' <summary>
    ''' Listeners receive the specification, the selected clause ID and the keyword ID. The other
    ''' three validate events below carry the same signature.
    ''' </summary>
    Public Event OnValidateAcceptAndMoveNext(sender As Object, objSpecification As Specification, clauseID As Guid, keywordID As Guid)

    ''' <summary>
    ''' Follows the same pattern as ValidateAcceptAndMoveNext, but without moving to the next item.
    ''' </summary>
    Private Sub ValidateAcceptChange(sender As Object, e As EventArgs)
        Dim keywordID As Guid = Guid.Empty
        If Not String.IsNullOrEmpty(m_selectedKeywordGUID) Then keywordID = m_objSelectedKeyword.KeywordID
        RaiseEvent OnValidateAcceptChange(Me, m_objOM.GetSpecification, m_objSelectedEntity.EntityID, keywordID)
        m_bOfficeMasterNeedsSaving = True
    End Sub

    Public Event OnValidateAcceptChange(sender As Object, objSpecification As Specification, clauseID As Guid, keywordID As Guid)

    ''' <summary>
    ''' Rejects the selected change and moves on, using the same keyword/clause selection rule.
    ''' </summary>
    Private Sub ValidateRejectAndMoveNext(sender As Object, e As EventArgs)
        Dim keywordID As Guid = Guid.Empty
        If Not String.IsNullOrEmpty(m_selectedKeywordGUID) Then keywordID = m_objSelectedKeyword.KeywordID
        RaiseEvent OnValidateRejectAndMoveNext(Me, m_objOM.GetSpecification, m_objSelectedEntity.EntityID, keywordID)
        m_bOfficeMasterNeedsSaving = True
    End Sub

    Public Event OnValidateRejectAndMoveNext(sender As Object, objSpecification As Specification, clauseID As Guid, keywordID As Guid)

    ''' <summary>
    ''' Rejects the selected change without moving.
    ''' </summary>
    Private Sub ValidateRejectChange(sender As Object, e As EventArgs)
        Dim keywordID As Guid = Guid.Empty
        If Not String.IsNullOrEmpty(m_selectedKeywordGUID) Then keywordID = m_objSelectedKeyword.KeywordID
        RaiseEvent OnValidateRejectChange(Me, m_objOM.GetSpecification, m_objSelectedEntity.EntityID, keywordID)
        m_bOfficeMasterNeedsSaving = True
    End Sub

    Public Event OnValidateRejectChange(sender As Object, objSpecification As Specification, clauseID As Guid, keywordID As Guid)

    ''' <summary>
    ''' The selected keyword takes precedence over the selected entity as the starting point. A Guid
    ''' set to Nothing is Guid.Empty.
    ''' </summary>
    Private Sub ValidateMoveNext(sender As Object, e As EventArgs)
        Dim objAfterID As Guid = Nothing
        If m_objSelectedKeyword IsNot Nothing Then
            objAfterID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            objAfterID = m_objSelectedEntity.EntityID
        End If
        ' Comparing with Nothing means comparing with Guid.Empty, so nothing scrolls when neither
        ' a keyword nor an entity is selected.
        If objAfterID <> Nothing Then ScrollToNextValidateAction(objAfterID)
    End Sub

    ''' <summary>
    ''' Mirrors ValidateMoveNext but scrolls backwards from the selected keyword or entity.
    ''' </summary>
    Private Sub ValidateMovePrevious(sender As Object, e As EventArgs)
        Dim objBeforeID As Guid = Nothing
        If m_objSelectedKeyword IsNot Nothing Then
            objBeforeID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            objBeforeID = m_objSelectedEntity.EntityID
        End If
        If objBeforeID <> Nothing Then ScrollToPreviousValidateAction(objBeforeID)
    End Sub

    Private Sub ValidateShowReport(sender As Object, e As EventArgs)
        RaiseEvent OnValidateShowReport(Me)
    End Sub
    Public Event OnValidateShowReport(sender As Object)

    ''' <summary>
    ''' Does nothing while m_objUI is Nothing.
    ''' </summary>
    Public Sub ScrollToNextValidateAction(objAfterID As Guid)
        If m_objUI IsNot Nothing Then
            m_objUI.ScrollToNextValidateAction(objAfterID)
        End If
    End Sub

    Public Sub ScrollToPreviousValidateAction(objBeforeID As Guid)
        If m_objUI IsNot Nothing Then
            m_objUI.ScrollToPreviousValidateAction(objBeforeID)
        End If
    End Sub

    ''' <summary>
    ''' Bar items are unbound before the commands are disposed, so no button keeps a disposed
    ''' command. A second call would throw NullReferenceException because the fields are already
    ''' Nothing.
    ''' </summary>
    Private Sub CleanUpValidateContextMenuCommands()
        biValidateAcceptChangeAndMoveNext.Command = Nothing
        biValidateAcceptChange.Command = Nothing
        biValidateRejectChangeAndMoveNext.Command = Nothing
        biValidateRejectChange.Command = Nothing
        biValidateShowReport.Command = Nothing

        RemoveHandler m_objValidateAcceptAndMoveNextCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptAndMoveNextCommand.Dispose()
        m_objValidateAcceptAndMoveNextCommand = Nothing

        RemoveHandler m_objValidateAcceptChangeCommand.Executed, AddressOf ValidateAcceptChange
        m_objValidateAcceptChangeCommand.Dispose()
        m_objValidateAcceptChangeCommand = Nothing

        RemoveHandler m_objValidateRejectAndMoveNextCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectAndMoveNextCommand.Dispose()
        m_objValidateRejectAndMoveNextCommand = Nothing

        RemoveHandler m_objValidateRejectChangeCommand.Executed, AddressOf ValidateRejectChange
        m_objValidateRejectChangeCommand.Dispose()
        m_objValidateRejectChangeCommand = Nothing

        RemoveHandler m_objValidateShowReportCommand.Executed, AddressOf ValidateShowReport
        m_objValidateShowReportCommand.Dispose()
        m_objValidateShowReportCommand = Nothing
    End Sub

    ''' <summary>
    ''' Places the menu 3 pixels below the rectangle's bottom-left corner, converting from wbEditor
    ''' client coordinates to screen coordinates. For example, a rect at (10,20) with height 15
    ''' gives the client point (10,38).
    ''' </summary>
    Private Sub m_objUI_ShowValidatePopupMenu(quavovexID As String, rect As Rectangle) Handles m_objUI.ShowValidatePopupMenu
        Dim pt As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
        ShowValidateCustomContextMenu(pt)
    End Sub

    ''' <summary>
    ''' Routing through ValidateAcceptChange raises the same event and sets
    ''' m_bOfficeMasterNeedsSaving just as the menu command does.
    ''' </summary>
    Private Sub m_objUI_AcceptValidate(quavovexID As String) Handles m_objUI.AcceptValidate
        ' The action applies to the current selection, and quavovexID is not used.
        ValidateAcceptChange(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Lets the UI know the menu has closed, so it can reset any menu-related state.
    ''' </summary>
    Private Sub biValidateContextMenu_PopupClose(sender As Object, e As EventArgs) Handles biValidateContextMenu.PopupClose
        m_objUI.ValidateMenuClosed()
    End Sub

    ''' <summary>
    ''' Passes the UI's preview request to the host unchanged.
    ''' </summary>
    Private Sub m_objUI_DownloadCurrentClausePreview(strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String) Handles m_objUI.DownloadCurrentClausePreview
        RaiseEvent OnDownloadCurrentClausePreview(Me, strQUAVOVEXSourceID, strOfficeMasterID, strNotation)
    End Sub

    Public Event OnDownloadCurrentClausePreview(sender As Object, strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String)
    ''' <summary>
    ''' Handles the event raised when a user accepts a ValidateDeleteClause item.
    ''' </summary>
    ''' <param name="objSelectedEntity"></param>
    ''' <remarks></remarks >
    Public Sub AcceptClauseDelete(objSelectedEntity As DorvaBex.Entity)
        Try
            If objSelectedEntity Is Nothing Then Return

            ' The clause is deleted only when the entity passed in is the current selection.
            ' Guid.Parse throws when m_selectedEntityGUID is empty or not a valid GUID.
            If objSelectedEntity.EntityID = System.Guid.Parse(m_selectedEntityGUID) Then
                DeleteClause(Nothing, Nothing)
            End If

        Catch ex As Exception
            ' Only the message is logged. The bare Throw then rethrows the original exception with
            ' its stack trace intact.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ERROR, ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Only the selected keyword is deleted. Guid.Parse throws if m_selectedKeywordGUID is empty.
    ''' </summary>
    Public Sub AcceptKeywordDelete(objSelectedKeyword As DorvaBex.Keyword)
        Try
            If objSelectedKeyword Is Nothing Then Return

            If objSelectedKeyword.KeywordID = System.Guid.Parse(m_selectedKeywordGUID) Then
                DeleteSelectedItem(Nothing, Nothing)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ERROR, ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Rejecting an added keyword removes it, just as accepting a delete does, so both paths end in
    ''' DeleteSelectedItem.
    ''' </summary>
    Public Sub RejectKeywordAdd(objSelectedKeyword As DorvaBex.Keyword)
        Try
            If objSelectedKeyword Is Nothing Then Return

            If objSelectedKeyword.KeywordID = System.Guid.Parse(m_selectedKeywordGUID) Then
                DeleteSelectedItem(Nothing, Nothing)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ERROR, ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The preview is attached to the currently selected entity, so m_selectedEntityGUID must hold
    ''' a valid GUID.
    ''' </summary>
    Public Sub InsertAddedClausePreview(xPreviewAddedClause As XElement)
        m_objUI.InsertAddedClausePreview(Guid.Parse(m_selectedEntityGUID), GetPreviewAddedClauseHTML(xPreviewAddedClause))
    End Sub

    ''' <summary>
    ''' Passes the XSLT the parameters bIsReadOnly="true" and the selected entity ID as strEntID.
    ''' </summary>
    Private Function GetPreviewAddedClauseHTML(ByVal xPreviewAddedClause As XElement) As String
        Dim strModalClass As String = ""
        Dim dicFormParams As New Dictionary(Of String, String)
        dicFormParams.Add("bIsReadOnly", "true")
        dicFormParams.Add("strEntID", m_selectedEntityGUID)
        Return XslUtility.TransformXml(xPreviewAddedClause.ToString, My.Resources.Resources.AddedClausePreviewXmlToHtml, dicFormParams)
    End Function

    ''' <summary>
    ''' Returns "" when no entity is selected. Otherwise the UI looks up the value by the selected
    ''' entity ID. The office master ID and notation getters below follow the same pattern.
    ''' </summary>
    Public Function GetCurrentSourceID() As String Implements IEditorToolbar.GetCurrentSourceID
        If Not String.IsNullOrEmpty(m_selectedEntityGUID) Then
            Return m_objUI.GetSourceID(Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    Public Function GetCurrentOfficeMasterID() As String Implements IEditorToolbar.GetCurrentOfficeMasterID
        If Not String.IsNullOrEmpty(m_selectedEntityGUID) Then
            Return m_objUI.GetOfficeMasterID(Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function

    Public Function GetCurrentNotation() As String Implements IEditorToolbar.GetCurrentNotation
        If Not String.IsNullOrEmpty(m_selectedEntityGUID) Then
            Return m_objUI.GetNotation(Guid.Parse(m_selectedEntityGUID))
        End If
        Return ""
    End Function
End Class
