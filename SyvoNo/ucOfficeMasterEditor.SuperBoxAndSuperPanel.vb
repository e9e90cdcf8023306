Imports DorvaBex
Imports ElteNex.Enums
Imports LorneRen
Imports QUAVOVEXLogging.Logging
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex.Util
Imports ElteNex.Settings

Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar


    ''' <summary>
    ''' Executes the display commands (when the display settings are specified) and activates the relevant toggle when the editor
    ''' is being initialized.  Only used for first load.
    ''' </summary>
    Public Sub ExecuteDisplayCommands()

        ' Each setting can only switch its toggle on. A false setting leaves the current state
        ' unchanged.
        If DisplaySettings.DisplayProperties Then
            m_objUI.ToggleOptionalColumn(True)
        End If

        If DisplaySettings.DisplayParked Then
            m_objUI.ToggleHiddenKeywords(True)
        End If

        If DisplaySettings.DisplayClauseNumbers Then
            m_objUI.ToggleClauseNumbers(True)
        End If

    End Sub

#Region "Events"
    Public Event HandleSuperBoxSelections(sender As Object, objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs)
    Public Event HandleEditOfficeValueClick(ByVal sender As Object, ByVal objKeyword As Keyword)
    Public Event HandleAsClauseClick(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal strEntityID As Guid)
    Public Event HandleCustomManufacturerClick(ByVal sender As Object, objKeyword As Keyword)
#End Region


    Private Sub m_objUI_ShowSuperbox(quavovexID As String, rect As System.Drawing.Rectangle) Handles m_objUI.ShowSuperbox

        Try
            Dim pntPosition As System.Drawing.Point
            Dim objKeyword As Keyword = Nothing

            ' Both are set. Cursor.Current changes the cursor immediately, and UseWaitCursor keeps
            ' it over this control until it is cleared.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

#Region "Disable formatting, copy, cut,and paste icons"

            ' Formatting and clipboard buttons are disabled while a popup is open. Nothing in this
            ' method enables them again.
            UpdateFormattingItems(False)
            UpdateCutCopyPaste(False)

#End Region

            ' The popup sits 3 pixels below the bottom edge of the element, converted from browser
            ' to screen coordinates. For example, a rect at X=100, Y=50 with Height=20 becomes
            ' browser point (100, 73) before conversion.
            pntPosition = wbEditor.PointToScreen(New System.Drawing.Point(rect.X, rect.Y + rect.Height + 3))

            Dim objBoxGuid As Guid
            ' An ID that is not a GUID shows no box. The cursor is still restored by the Finally
            ' block.
            If Guid.TryParse(quavovexID, objBoxGuid) Then
                objKeyword = m_objOM.GetSpecification().GetKeywordByID(objBoxGuid)

                'Unsquash the superbox display, since the editor used to do this itself. Multiplayer doesn't like this, because it messes with the active
                'selection and it litters random keywords with attributes everywhere.
                m_objSuperBoxManager.DisplaySuperBox(Me, pntPosition, objKeyword, rect.Width, m_EditorType)
            End If
        Catch objException As Exception
            ' The error is logged first, and then the full exception text, including the stack, is
            ' shown to the user.
            WriteLogEntry(enumItemSeverity.Critical, objException.Message)
            MessageBox.Show(objException.ToString())
        Finally
            Me.UseWaitCursor = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub m_objUI_ShowGeneralDetailsDropDown(quavovexID As String, rect As System.Drawing.Rectangle) Handles m_objUI.ShowGeneralDetailsDropDown

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        Dim pntPosition As System.Drawing.Point
        Dim objSpec As Specification

#Region "Disable formatting, copy, cut,and paste icons"

        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)

#End Region

        pntPosition = wbEditor.PointToScreen(New System.Drawing.Point(rect.X, rect.Y + rect.Height + 3))
        objSpec = m_objOM.GetSpecification()

        ' The raw quavovexID string is passed on without parsing, unlike the superbox path.
        m_objSuperBoxManager.DisplayDropDown(Me, pntPosition, objSpec, quavovexID, rect.Width)

        Me.UseWaitCursor = False
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

#Region "SuperBox Manager Event Handlers"
    Private Sub m_objSuperBoxManager_HandleAsClauseClicked(sender As Object, objKeyword As Keyword) Handles m_objSuperBoxManager.HandleAsClauseClicked
        ' Guid.Empty is passed when this editor has no entity.
        Dim strEntityID As Guid = Guid.Empty
        If m_objEntity IsNot Nothing Then strEntityID = m_objEntity.EntityID
        RaiseEvent HandleAsClauseClick(sender, objKeyword, strEntityID)
    End Sub

    Private Sub m_objSuperBoxManager_HandleNewClause(sender As Object, objKeyword As Keyword, objSuggestedClauses() As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem) Handles m_objSuperBoxManager.HandleNewClauseClicked
        Dim strEntityID As Guid = Guid.Empty
        If m_objEntity IsNot Nothing Then strEntityID = m_objEntity.EntityID
        ' This forwards the editor's currently selected entity and keyword, not the objKeyword
        ' argument of the event.
        RaiseEvent AddNewClause(Me, m_objSelectedEntity, m_objSelectedKeyword, objSuggestedClauses, strEntityID)
    End Sub

    Private Sub m_objSuperBoxManager_HandleCustomManufacturerClicked(sender As Object, objKeyword As Keyword) Handles m_objSuperBoxManager.HandleCustomManufacturerClicked
        RaiseEvent HandleCustomManufacturerClick(sender, objKeyword)
    End Sub

    Private Sub m_objSuperBoxManager_HandleEditOfficeValueClick(sender As Object, objKeyword As Keyword) Handles m_objSuperBoxManager.HandleEditOfficeValueClick
        RaiseEvent HandleEditOfficeValueClick(sender, objKeyword)
    End Sub

    Private Sub m_objSuperBoxManager_HandleSuperBoxSelections(sender As Object, objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs) Handles m_objSuperBoxManager.HandleSuperBoxSelections


        ' Events from a QUAVOVEXSuperBoxManager are handled only when this editor owns it, so a
        ' box opened by another editor is not saved here as well. A sender of any other type is
        ' always handled.
        If TypeOf sender IsNot QuataLix.QUAVOVEXSuperBoxManager OrElse CType(sender, QuataLix.QUAVOVEXSuperBoxManager).Owner Is Me Then
            'Update the cursor.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim blnCloseUpdate As Boolean
            Dim htable As Hashtable


            If m_objEntity IsNot Nothing Then
                ' This is set before the branch below, so both the local save and the host handler
                ' see the office master ID.
                objSuperBoxResults.CurrentSystemOrPrelimID = m_objEntity.OfficeMasterID
            End If

            ' A simple change is saved here, directly to the keyword. Any other selection is
            ' passed to the host with ForOfficeMasterEditor set, and nothing is saved in this
            ' method.
            If objSuperBoxResults.SimpleChange = True Then
                blnCloseUpdate = False
                ' The Begin and End update notifications are posted only when the keyword belongs
                ' to an entity that is not an office master. blnCloseUpdate makes sure End is
                ' posted only after a matching Begin.
                If Not objSuperBoxResults.Keyword.ParentEntity.IsOfficeMaster Then
                    blnCloseUpdate = True

                    htable = New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, htable)
                End If

                'Update the cursor.
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Me.UseWaitCursor = True

                'Save the selection mode and HTML.
                With objSuperBoxResults.Keyword
                    ' The property is assigned only when the value differs. A null SelectionMode
                    ' counts as 0 in this comparison.
                    If .SelectionMode.GetValueOrDefault <> objSuperBoxResults.KeywordSelectionMode Then .SelectionMode = objSuperBoxResults.KeywordSelectionMode
                    ' A null or empty page XML clears the stored value to Nothing rather than
                    ' saving an empty string.
                    If Not String.IsNullOrEmpty(objSuperBoxResults.QUAVOVEXPageXML) Then
                        .KeywordValue = objSuperBoxResults.QUAVOVEXPageXML.ToString
                    Else
                        .KeywordValue = Nothing
                    End If
                    ' The keyword is updated before SaveStructure below, so the save list already
                    ' holds this change when the structure is saved.
                    .Update(, SaveListItemType.B)
                    '***MUST UPDATE THE PREVIEW AS WELL AS THE EDITOR BECAUSE WE ARE NOT
                    'ALLOWING THE COMPLETE REFRESH OF THE EDITOR
                    m_objUI.UpdatedKeyword(objSuperBoxResults.QUAVOVEXPageXML, objSuperBoxResults.Keyword.KeywordID.ToString, objSuperBoxResults.Keyword.UpdateInfoText, False, False)
                End With

                'Update the entity's save status.
                objSuperBoxResults.Keyword.ParentSpec.SaveListManager.SaveStructure()

                If blnCloseUpdate = True Then
                    Dim ht As New Hashtable
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, ht)
                End If

                'Update the cursor.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Me.UseWaitCursor = False

            Else

                'get existing office values then update data 
                'assign default value / update values 
                objSuperBoxResults.ForOfficeMasterEditor = True
                'fire a happy event when user makes selection
                RaiseEvent HandleSuperBoxSelections(sender, objSuperBoxResults)

            End If

        End If

    End Sub

    Private Sub m_objSuperBoxManager_ValueSelected(ByVal strID As String, ByVal strNewValue As String)

        Dim htable As Hashtable
        Dim objSpec As Specification

        htable = New Hashtable
        objSpec = m_objOM.GetSpecification()

        htable.Add("GUID", strID)

        'Get the value text.
        Dim strValueText As String = strID

    End Sub

    Private Sub m_objSuperBoxManager_ServiceAccessDenies() Handles m_objSuperBoxManager.ServiceAccessDenied

        RaiseEvent ServiceAccessDenied()

    End Sub

    Private Sub m_objSuperBoxManager_HandleLostConnection() Handles m_objSuperBoxManager.HandleLostConnection
        RaiseEvent LostConnection()
    End Sub

#End Region 'SuperBox Manager Event Handlers

#Region "SuperPanel"
    Public Event ShowContractorsChoiceReport(ByVal sender As Object, ByVal objParent As Object)
    Public Event ShowDocumentsAndDrawingsReport(ByVal sender As Object, ByVal objParent As Object)
    Public Event ShowKeywordReport(ByVal sender As Object, ByVal objParent As Object)

    ''' <summary>
    ''' Shows the SuperPanel when an element is clicked.
    ''' </summary>
    ''' <param name="strSelectedId">A string, representing the GUID of the selected element.</param>
    ''' <param name="strParentId">A string, representing the ID of the parent item of the SuperPanel (the associated SuperBox).</param>
    ''' <param name="strHref">The web page of the Superpanel to load.</param>
    ''' <param name="strDisplayText">The display text of the selected element.</param>
    ''' <param name="rect">The rectangle containing the rendered HTML of the selected element.</param>
    ''' <param name="bReadOnly">Whether or not the SuperPanel should be read only.</param>
    ''' <remarks>
    ''' This is the means by which the SuperPanel should be shown. It optimises animation and only displays when it knows everything should work.
    ''' Various data elements trigger this, and if we get past all of this, call the SuperPanel ShowSuperPanel() method to display it.
    ''' </remarks>
    Private Sub m_objUI_ShowSuperPanel(ByVal strSelectedId As String, ByVal strParentId As String, ByVal strHref As String, ByVal strDisplayText As String, ByVal rect As Rectangle, ByVal bReadOnly As Boolean, ByVal bMissingFlag As Boolean) Handles m_objUI.ShowSuperPanel

        Dim pntPosition As System.Drawing.Point
        Dim objSpec As Specification

        'Update the cursor.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

#Region "Disable formatting, copy, cut, and paste icons"

        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)

#End Region

        'Determine the parent item and display appropriately.
        If strParentId.StartsWith("PEntsVal_") Then

            'Convert from browser coords to screen coords.
            pntPosition = wbEditor.PointToScreen(New System.Drawing.Point(rect.X, rect.Y + rect.Height + 3))
            m_objSuperPanelManager.DisplaySuperPanel(pntPosition, strHref, Nothing, strParentId, strDisplayText, bReadOnly, bMissingFlag)

        Else
            'Get the specification.
            objSpec = m_objOM.GetSpecification()

            'Ensure we have our spec.
            Dim objParentKeywordID As Guid
            ' Any other parent ID must parse as a GUID, and a specification must exist; otherwise
            ' no panel is shown, but the cursor is still reset.
            If objSpec IsNot Nothing AndAlso Guid.TryParse(strParentId, objParentKeywordID) Then

                'Convert from browser coords to screen coords.
                pntPosition = wbEditor.PointToScreen(New System.Drawing.Point(rect.X, rect.Y + rect.Height + 3))

                Dim objParentKeyword As Keyword = objSpec.GetKeywordByID(objParentKeywordID)
                m_objSuperPanelManager.DisplaySuperPanel(pntPosition, strHref, objParentKeyword, strSelectedId, strDisplayText, bReadOnly, bMissingFlag)
            End If

        End If

        'Update the cursor.
        Me.UseWaitCursor = False
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub m_objSuperPanelManager_JumpToEntity(objSender As QuataLix.QUAVOVEXSuperPanelManager, strEntityId As String) Handles m_objSuperPanelManager.JumpToEntity

        ' Several editors can receive the same panel event. Only the owning editor reacts.
        If objSender.Owner Is Me Then

            'Try and scroll to an entity in this editor.
            If m_objUI.ScrollToEntity(strEntityId) = False Then

                'Now try and scroll to a system entity in another editor (unit-based).
                Try
                    ' Guid.Parse throws on a malformed ID. The exception is caught below and only
                    ' logged.
                    Dim objEntityID As Guid = Guid.Parse(strEntityId)
                    Dim objEntity As Entity
                    ' System editors look the ID up in the system entity, and all other editors
                    ' look it up in the specification.
                    If m_EditorType = EditorTypes.System Then
                        objEntity = m_objOM.GetSystemEntity.GetEntityByID(objEntityID)
                    Else
                        objEntity = m_objOM.GetSpecification.GetEntityByID(objEntityID)
                    End If
                    ' A system entity is raised once with its own ID. Any other entity is raised
                    ' once for each parent system ID, and none is raised when it has no parent
                    ' systems.
                    If TypeOf objEntity Is SystemEntity Then

                        RaiseEvent ScrollToEntityInAnotherEditor(objEntity.EntityID, objEntity)
                    Else
                        For Each objSystemID As Guid In objEntity.GetParentSystemIDs
                            RaiseEvent ScrollToEntityInAnotherEditor(objSystemID, objEntity)
                        Next
                    End If

                Catch exep As Exception
                    ' This also catches the failure when the ID matches no entity, since a null
                    ' objEntity fails the TypeOf test and then the loop above throws.
                    WriteLogEntry(enumItemSeverity.Critical, exep.Message)
                End Try

            End If

        End If

    End Sub

    Private Sub m_objSuperPanelManager_RemoveEntity(objSender As QuataLix.QUAVOVEXSuperPanelManager, strEntityID As String, strEntityNotation As String, objKeyword As Keyword, objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveEntity
        If objSender.Owner Is Me Then

            Dim objSBOpResults As New QUAVOVEXSuperBoxResultEventArgs
            With objSBOpResults
                Dim strEntityIDs() As String = {strEntityID}
                ' Removing a working link also removes the clauses it brings in. The broken-entity
                ' handler below removes only the link.
                .ClausesToRemove = Entity.GetClausesToRemove(m_objOM.GetSpecification, strEntityIDs)
                .ClauseLinksToRemove = strEntityIDs.ToArray
                .TargetKeywords = New List(Of Keyword)({objKeyword})
                ' A null selection mode is passed as 0.
                .KeywordSelectionMode = objKeyword.SelectionMode.GetValueOrDefault
                .ForOfficeMasterEditor = True

                .QUAVOVEXPageXML = objNewQUAVOVEXPageXML

            End With

            ' Removal is not saved here; the host applies it through the same event used for
            ' superbox selections.
            RaiseEvent HandleSuperBoxSelections(Me, objSBOpResults)

        End If
    End Sub


    Private Sub m_objSuperPanelManager_RemoveBrokenEntity(objSender As QuataLix.QUAVOVEXSuperPanelManager, strEntityID As String, strEntityNotation As String, objKeyword As Keyword, objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveBrokenEntity
        If objSender.Owner Is Me Then

            Dim objSBOpResults As New QUAVOVEXSuperBoxResultEventArgs
            With objSBOpResults
                ' Only the link ID is removed; no clauses are computed for a broken entity.
                .ClauseLinksToRemove = {strEntityID}.ToArray
                .TargetKeywords = New List(Of Keyword)({objKeyword})
                .KeywordSelectionMode = objKeyword.SelectionMode.GetValueOrDefault
                .ForOfficeMasterEditor = True

                .QUAVOVEXPageXML = objNewQUAVOVEXPageXML

            End With

            RaiseEvent HandleSuperBoxSelections(Me, objSBOpResults)

        End If
    End Sub

    ''' <summary>
    ''' Removes a special link from a keyword (for Contractor's Choice and D&D)
    ''' </summary>
    ''' <param name="objSender">The object that raised the event.</param>
    ''' <param name="objKeyword">The keyword whose link is being removed.</param>
    ''' <param name="objNewQUAVOVEXPageXML">The content of the keyword once the link has been removed.</param>
    ''' <param name="intNewSelectionMode">The selection mode for the keyword once the link has been removed.</param>
    ''' <remarks>
    ''' Used just for Contractor's Choice and D&D, as the link still remains for Clauses.
    ''' </remarks>
    Private Sub m_objSuperPanelManager_RemoveSpecialItem(objSender As QuataLix.QUAVOVEXSuperPanelManager, objKeyword As Keyword, objNewQUAVOVEXPageXML As XElement, intNewSelectionMode As Integer) Handles m_objSuperPanelManager.RemoveSpecialItem

        If objSender.Owner Is Me Then

            'Update the cursor.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            With objKeyword

                'Assign the new QUAVOVEXPage XML/selection mode to the keyword, and save it.
                .KeywordValue = objNewQUAVOVEXPageXML.ToString
                ' The property is assigned only on change, with the same null-as-0 comparison as
                ' in the superbox handler.
                If .SelectionMode.GetValueOrDefault <> intNewSelectionMode Then .SelectionMode = intNewSelectionMode
                ' The keyword must be updated before SaveStructure so that the save includes the
                ' new value and selection mode.
                .Update(, SaveListItemType.B)

                'Update the entity's save status.
                objKeyword.ParentSpec.SaveListManager.SaveStructure()

                'Update the user interface (preview and editor) to reflect the removal of the link and altered selection mode.
                m_objUI.UpdatedKeyword(objNewQUAVOVEXPageXML, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText, False, False)

            End With

            'Update the cursor.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False

        End If

    End Sub

    ''' <summary>
    ''' Handles the ShowReport event for the DialogLauncher element.
    ''' </summary>
    ''' <param name="objSender">The object that triggered the event.</param>
    ''' <param name="enumReportType">The type of report which should be shown (See the QUAVOVEXSpecialTagTypes enum for more detail).</param>
    ''' <remarks>
    ''' Raises an event which is handled by the UI Form, which then shows the specified report
    ''' </remarks>
    Private Sub m_objSuperPanelManager_ShowReport(objSender As QuataLix.QUAVOVEXSuperPanelManager, enumReportType As QUAVOVEXSpecialTagTypes) Handles m_objSuperPanelManager.ShowReport

        If objSender.Owner Is Me Then
            Select Case enumReportType
                ' All five tag types open the Contractor's Choice report, with no parent object.
                ' Any other report type is ignored.
                Case QUAVOVEXSpecialTagTypes.ContractorChoice, QUAVOVEXSpecialTagTypes.Manufacturers, QUAVOVEXSpecialTagTypes.TemplateInformation, QUAVOVEXSpecialTagTypes.Clauses, QUAVOVEXSpecialTagTypes.ComparableClauses
                    RaiseEvent ShowContractorsChoiceReport(Me, Nothing)
                Case Else
                    'do nothing
            End Select
        End If
    End Sub

    Private Sub m_objSuperPanelManager_ChangeLink(objSender As QuataLix.QUAVOVEXSuperPanelManager, objKeyword As Keyword, strUrl As String) Handles m_objSuperPanelManager.ChangeLink
        If objSender.Owner Is Me Then

            Throw New System.NotImplementedException("Not implemented yet!")

        End If
    End Sub

    Private Sub m_objSuperPanelManager_GoToLink(objSender As QuataLix.QUAVOVEXSuperPanelManager, strURL As String) Handles m_objSuperPanelManager.GoToLink

        If objSender.Owner Is Me Then

            ' AppStarting shows the launch is in progress while the UI stays usable. The control's
            ' wait cursor is also set until the call returns.
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting
            Me.UseWaitCursor = True

            Dim objException As Exception = Nothing
            GeneralUtils.LaunchExternalApp(strURL, True, objException, Nothing)

            Me.UseWaitCursor = False
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If
    End Sub


    Private Sub m_objSuperPanelManager_ShowQUAVOVEXPlusManufacturer(sender As QuataLix.QUAVOVEXSuperPanelManager, strUid As String) Handles m_objSuperPanelManager.ShowQUAVOVEXPlusManufacturer
        RaiseEvent ShowQUAVOVEXPlusManufacturerPage(strUid)
    End Sub

#End Region
End Class
