' Handles the events of the super panel, a pop-up shown over keyword links in the browser-based
' editor, and turns them into keyword edits, navigation, reports and document opening. The UI
' manager raises ShowSuperPanel, which places the panel through m_objSuperPanelManager, and the
' panel's later events come back to the handlers here. Most handlers act only when objSender.Owner
' is this control, so only the editor that opened the panel reacts. Editing handlers write new XML
' into KeywordValue, call Update with the clause IDs from EditorIdHelper, then call
' _uiManager.UpdatedKeyword to refresh the view. The other handlers re-raise the event to the
' host.
#Region "Imports"
Imports System.IO
Imports QUAVOVEXLogging.Logging
Imports ElteNex
Imports ElteNex.Enums.modEnum
Imports ElteNex.UI
Imports ElteNex.Util
Imports DorvaBex
#End Region

Partial Public Class ucSpecificationEditor
    Inherits UserControl
    Implements IEditorToolbar
#Region "Event Handlers"
    ''' <summary>
    ''' Raised from ShowReport for the AsExisting and ManufacturersStandard tag types.
    ''' </summary>
    Public Event ShowSpecialValueReport(sender As Object, e As EventArgs)

    ''' <summary>
    ''' The panel opens 3 pixels below the clicked element's rectangle, converted from browser
    ''' client coordinates to screen coordinates. A parent ID starting with "PEntsVal_" opens the
    ''' panel with no keyword. Any other parent ID must parse as a GUID so its keyword can be looked
    ''' up.
    ''' </summary>
    Private Sub m_objUI_ShowSuperPanel(ByVal strSelectedId As String, ByVal strParentId As String, ByVal strHref As String, ByVal strDisplayText As String, ByVal rect As Rectangle, ByVal bReadOnly As Boolean, _
    ByVal bMissingFlag As Boolean) Handles _uiManager.ShowSuperPanel
        'First, display hourglass for the user while we run this functionality.
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)

        ' On this path the parent ID goes in the selected-ID slot and the keyword argument is
        ' Nothing.
        If strParentId.StartsWith("PEntsVal_") Then
            ' Example: a rect at X=100, Y=40 with Height=20 gives the client point (100, 63)
            ' before the conversion to screen coordinates.
            Dim pt As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
            m_objSuperPanelManager.DisplaySuperPanel(pt, strHref, Nothing, strParentId, strDisplayText, bReadOnly, _
                                                         bMissingFlag)
        Else
            Dim objSpec As Specification = m_objOM.GetSpecification
            If objSpec IsNot Nothing Then
                Dim guidParentId As Guid
                ' If the parent ID is not a GUID, or no specification is loaded, no panel is
                ' shown, but the cursor is still reset below.
                If Guid.TryParse(strParentId, guidParentId) Then
                    Dim pt As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
                    Dim objKeyword As Keyword = objSpec.GetKeywordByID(guidParentId)
                    m_objSuperPanelManager.DisplaySuperPanel(pt, strHref, objKeyword, strSelectedId, strDisplayText, _
                                                             bReadOnly, bMissingFlag)
                End If
            End If
        End If

        ' Now show the user the normal cursor
        Me.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Scrolls within this editor first. Only if ScrollToEntity returns False is the entity looked
    ''' up, in the system entity or in the specification depending on the editor type, and other
    ''' editors are asked to scroll to it.
    ''' </summary>
    Private Sub m_objSuperPanelManager_JumpToEntity(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal strEntityId As String) Handles m_objSuperPanelManager.JumpToEntity
        If objSender.Owner Is Me AndAlso Not _uiManager.ScrollToEntity(strEntityId) Then
            Try
                Dim guidEntityId As Guid = Guid.Parse(strEntityId)
                Dim objEntity As Entity

                ' System editors look up the ID in the system entity; every other editor type uses
                ' the specification.
                If m_EditorType = EditorTypes.System Then
                    objEntity = m_objOM.GetSystemEntity().GetEntityByID(guidEntityId)
                Else
                    objEntity = m_objOM.GetSpecification().GetEntityByID(guidEntityId)
                End If

                ' A system entity raises one event with its own ID. Any other entity raises one
                ' event per parent system, so an entity in three systems raises three events and
                ' one in no system raises none.
                If TypeOf (objEntity) Is SystemEntity Then
                    RaiseEvent ScrollToEntityInAnotherEditor(objEntity.EntityID, objEntity)
                Else
                    For Each id As Guid In objEntity.GetParentSystemIDs()
                        RaiseEvent ScrollToEntityInAnotherEditor(id, objEntity)
                    Next
                End If
            Catch ex As Exception
                WriteLogEntry(enumItemSeverity.Error_Critical, ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds arguments shaped like a super box selection so the host's HandleSuperBoxSelections
    ''' handler carries out the removal. The clauses tied to the entity come from
    ''' GetClausesToRemove, run against the specification with this single ID.
    ''' </summary>
    Private Sub m_objSuperPanelManager_RemoveEntity(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal strEntityID As String, ByVal strEntityNotation As String, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveEntity
        If objSender.Owner Is Me Then
            ' Define an instance of our handler arguments
            Dim e As New QUAVOVEXSuperBoxResultEventArgs

            ' Get all the keywords we need to remove due to this entity being removed.
            e.ClausesToRemove = Entity.GetClausesToRemove(m_objOM.GetSpecification, New String() {strEntityID})
            ' Holds only the removed entity's ID.
            e.ClauseLinksToRemove = New String() {strEntityID}.ToArray

            ' Set some required info that our handler will consume
            e.TargetKeywords = New List(Of Keyword)() From {objKeyword}
            ' A keyword with no selection mode sends 0.
            e.KeywordSelectionMode = objKeyword.SelectionMode.GetValueOrDefault()
            e.QUAVOVEXPageXML = objNewQUAVOVEXPageXML
            e.CurrentSystemOrPrelimID = GetCurrentSystemID()

            ' Call the function
            RaiseEvent HandleSuperBoxSelections(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Same as RemoveEntity except that ClausesToRemove is left unset, so only the clause link to
    ''' the entity is sent for removal.
    ''' </summary>
    Private Sub m_objSuperPanelManager_RemoveBrokenEntity(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal strEntityID As String, ByVal strEntityNotation As String, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveBrokenEntity
        If objSender.Owner Is Me Then
            ' Define an instance of our handler arguments
            Dim e As New QUAVOVEXSuperBoxResultEventArgs

            ' Get all the keywords we need to remove due to this entity being removed.
            e.ClauseLinksToRemove = New String() {strEntityID}.ToArray

            ' Set some required info that our handler will consume
            e.TargetKeywords = New List(Of Keyword)() From {objKeyword}
            e.KeywordSelectionMode = objKeyword.SelectionMode.GetValueOrDefault()
            e.QUAVOVEXPageXML = objNewQUAVOVEXPageXML
            e.CurrentSystemOrPrelimID = GetCurrentSystemID()

            ' Call the function
            RaiseEvent HandleSuperBoxSelections(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Stores the panel's new XML as the keyword value, updates the keyword against the editor's
    ''' clause IDs, then refreshes the browser view.
    ''' </summary>
    Private Sub m_objSuperPanelManager_RemoveSpecialItem(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As XElement, ByVal intNewSelectionMode As Integer) Handles m_objSuperPanelManager.RemoveSpecialItem
        If objSender.Owner Is Me Then
            'First, display hourglass for the user while we run this functionality.
            Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            With objKeyword
                .KeywordValue = objNewQUAVOVEXPageXML.ToString

                ' The mode is assigned only when it differs. An unset mode counts as 0, so a new
                ' mode of 0 leaves it unset.
                If .SelectionMode.GetValueOrDefault() <> intNewSelectionMode Then
                    .SelectionMode = intNewSelectionMode
                End If

                ' Use clause IDs instead of keyword IDs
                Dim clauseGUIDs As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)
                .Update(clauseGUIDs)

            End With

            _uiManager.UpdatedKeyword(objNewQUAVOVEXPageXML, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText)

            ' Now show the user the normal cursor
            Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    ''' <summary>
    ''' Maps special tag types to report events. Tag types not listed here are ignored.
    ''' </summary>
    Private Sub m_objSuperPanelManager_ShowReport(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal enumReportType As QUAVOVEXSpecialTagTypes) Handles m_objSuperPanelManager.ShowReport
        If objSender.Owner Is Me Then
            Select Case enumReportType
                Case QUAVOVEXSpecialTagTypes.SubmitProposals, QUAVOVEXSpecialTagTypes.ContractorsChoice, QUAVOVEXSpecialTagTypes.ContractorsDesign
                    RaiseEvent ShowContractorsChoiceReport(Me, Nothing)
                Case QUAVOVEXSpecialTagTypes.AsExisting, QUAVOVEXSpecialTagTypes.ManufacturersStandard
                    RaiseEvent ShowSpecialValueReport(Me, Nothing)
            End Select
        End If
    End Sub
#End Region
#Region "Linky-changey"
    ''' <summary>
    ''' The super box opens at the current mouse position, with a width of half the browser width,
    ''' using integer division (a 901-pixel browser gives 450).
    ''' </summary>
    Private Sub m_objSuperPanelManager_ChangeLink(objSender As QUAVOVEXSuperPanelManager, objKeyword As Keyword, strUrl As String) Handles m_objSuperPanelManager.ChangeLink
        If objSender.Owner Is Me Then
            ' The link is changed by picking another value for its clause item in the super box.
            m_objSuperBoxManager.DisplaySuperBox(Me, Cursor.Position, objKeyword, wbEditor.Width \ 2, m_EditorType)
        End If
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, this one has no owner check, so the event is forwarded whichever
    ''' editor opened the panel.
    ''' </summary>
    Private Sub m_objSuperPanelManager_ViewBrokenLinkReport() Handles m_objSuperPanelManager.ViewBrokenLinkReport
        RaiseEvent HandleShowBrokenLinkReport()
    End Sub

    ''' <summary>
    ''' Opens the URL through GeneralUtils.LaunchExternalApp. The AppStarting cursor is shown while
    ''' it launches.
    ''' </summary>
    Private Sub m_objSuperPanelManager_GoToLink(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal strURL As String) Handles m_objSuperPanelManager.GoToLink
        If objSender.Owner Is Me Then
            'First, display hourglass for the user while we run this functionality.
            Cursor.Current = Cursors.AppStarting
            Me.UseWaitCursor = True

            GeneralUtils.LaunchExternalApp(strURL, True, Nothing, Nothing)

            ' Now show the user the normal cursor
            Me.UseWaitCursor = False
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub m_objSuperPanelManager_ShowQUAVOVEXPlusManufacturer(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strUid As String) Handles m_objSuperPanelManager.ShowQUAVOVEXPlusManufacturer
        RaiseEvent ShowQUAVOVEXPlusManufacturerPage(strUid)
    End Sub

    ''' <summary>
    ''' Replaces the keyword's value with the XML the panel supplies, then updates the keyword and
    ''' refreshes the view.
    ''' </summary>
    Private Sub m_objSuperPanelManager_RemoveLink(ByVal objSender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveLink
        If objSender.Owner Is Me Then
            'First, display hourglass for the user while we run this functionality.
            Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True
            ' A missing XML value becomes an empty Txt element, so the stored value is the string
            ' "<Txt />".
            If objNewQUAVOVEXPageXML Is Nothing Then
                objNewQUAVOVEXPageXML = New XElement("Txt")
            End If
            objKeyword.KeywordValue = objNewQUAVOVEXPageXML.ToString

            Dim clauseGUIDs As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)
            objKeyword.Update(clauseGUIDs)

            ' Call to update UI
            _uiManager.UpdatedKeyword(objNewQUAVOVEXPageXML, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText)

            ' Now show the user the normal cursor
            Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    <Obsolete("This needs refactoring for 1.5 - calls deprecated functionality")>
    Private Sub m_objSuperPanelManager_RemoveQUAVOVEXPlusDetail(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveQUAVOVEXPlusDetail
        If sender.Owner Is Me Then
            Dim clauseGUIDs As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)

            ' The cleanup applies only to the manufacturer, system manufacturer, supplied-by,
            ' system reference and product reference keyword kinds. Any other keyword goes
            ' straight to the final update.
            If objKeyword.AuthEnvID = Keyword.MANUFACTURER_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SUPPLIED_BY_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SYSTEM_REFERENCE_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.PRODUCT_REFERENCE_KEYWORD_ID Then
                Dim objBaseExprKeyword As Keyword = Nothing
                Dim lst As New List(Of Guid)
                Dim lstParked As New List(Of Guid)

                ' Scans the first-level keywords of the same parent entity. A reference keyword
                ' becomes the base expression, and if there are several the last one wins.
                ' Substitution keywords are gathered for removal, and parked keywords are gathered
                ' with their children and grandchildren (two levels down) for reset.
                For Each objKey As Keyword In objKeyword.ParentEntity.GetFirstLevelKeywords
                    If objKey.AuthEnvID = Keyword.PRODUCT_REFERENCE_KEYWORD_ID OrElse objKey.AuthEnvID = Keyword.SYSTEM_REFERENCE_KEYWORD_ID Then
                        objBaseExprKeyword = objKey
                    ElseIf objKey.KeywordType = Keyword.KeywordTypes.Substitutions Then
                        lst.Add(objKey.KeywordID)
                    ElseIf objKey.IsParked Then
                        lstParked.Add(objKey.KeywordID)
                        If objKey.GetChildKeywords.Any Then
                            For Each objChildKey As Keyword In objKey.GetChildKeywords
                                lstParked.Add(objChildKey.KeywordID)
                                If objChildKey.GetChildKeywords.Any Then
                                    For Each objChildChildKey As Keyword In objChildKey.GetChildKeywords
                                        lstParked.Add(objChildChildKey.KeywordID)
                                    Next
                                End If
                            Next
                        End If
                    End If
                Next
                ' The user is asked to confirm only when the base reference value contains "<Man".
                ' Yes clears the reference to "<Txt />", removes the substitution keywords and
                ' sets the parked ones to Unspecified.
                If objBaseExprKeyword IsNot Nothing AndAlso Not String.IsNullOrEmpty(objBaseExprKeyword.KeywordValue) AndAlso objBaseExprKeyword.KeywordValue.Contains("<Man") Then
                    If MessageBox.Show("Removing this item will delete clause items related to the currently defined product." & vbCrLf & vbCrLf & "Do you wish to continue?", Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                        objBaseExprKeyword.KeywordValue = "<Txt />"
                        objBaseExprKeyword.Update(clauseGUIDs)

                        For Each id As Guid In lst
                            Dim objKey As Keyword = m_objOM.GetSpecification.GetKeywordByID(id)
                            objKey.Remove(clauseGUIDs, False)
                        Next

                        For Each id As Guid In lstParked
                            Dim objKey As Keyword = m_objOM.GetSpecification.GetKeywordByID(id)
                            objKey.KeywordStatus = Keyword.KeywordStatuses.Unspecified
                            objKey.Update(clauseGUIDs)
                        Next
                    Else
                        ' No or Cancel leaves the handler here, so the clicked keyword itself is
                        ' not changed either.
                        Exit Sub
                    End If
                End If


                ' Only the manufacturer and supplied-by kinds have their manufacturer entries
                ' removed; the reference kinds skip this step.
                If objKeyword.AuthEnvID = Keyword.MANUFACTURER_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SUPPLIED_BY_KEYWORD_ID Then
                    If objKeyword.GetManufacturers.Any Then
                        ' Removes from the last index down so that each removal leaves the lower
                        ' indices unchanged. For example, 3 entries are removed at index 2, then
                        ' 1, then 0.
                        For intIndex As Integer = objKeyword.GetManufacturers.Count - 1 To 0 Step -1
                            objKeyword.GetManufacturers()(intIndex).Remove(clauseGUIDs, False, True, True)
                        Next
                    End If
                End If
            End If

            'First, display hourglass for the user while we run this functionality.
            Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            objKeyword.KeywordValue = objNewQUAVOVEXPageXML.ToString
            objKeyword.Update(clauseGUIDs)

            ' Call to update UI
            _uiManager.UpdatedKeyword(objNewQUAVOVEXPageXML, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText)

            ' Now show the user the normal cursor
            Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    ''' <summary>
    ''' If no file location is stored for the document, or the file no longer exists, the user is
    ''' asked to pick one. Otherwise the file is opened with Process.Start.
    ''' </summary>
    Private Sub m_objSuperPanelManager_OpenDocument(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strUid As String) Handles m_objSuperPanelManager.OpenDocument
        Dim strFilePath As String = String.Empty
        strFilePath = m_objOM.GetFileLocationForDocument(strUid)
        If String.IsNullOrEmpty(strFilePath) OrElse Not File.Exists(strFilePath) Then
            DoSelectDocument(strUid)
        Else
            Process.Start(strFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen file as the document's location and notifies the object model. The notice
    ''' is a hashtable with a "GUID" key and an "innerText" key holding the file name. Cancelling
    ''' the dialog changes nothing.
    ''' </summary>
    Private Sub DoSelectDocument(strUID As String)
        Dim objSpec As Specification = m_objOM.GetSpecification
        Dim objDialog As New OpenFileDialog
        With objDialog
            .CheckFileExists = True
        End With
        ' The dialog is shown through the specification's SaveReminderManager. Only OK continues
        ' to the update.
        Dim objDlgRes As DialogResult = objDialog.ShowDialogAndBlock(objSpec.SaveReminderManager)
        If objDlgRes = DialogResult.OK Then
            Dim htDrawDocUpdate As New Hashtable()
            Dim strFileName As String = String.Empty
            strFileName = objDialog.FileName

            ' For a UID u the key is "DrawAndDoc|u|loc", which marks it as the location field of
            ' that document.
            Dim strDrawDocGUID As String = String.Format("DrawAndDoc|{0}|loc", strUID)
            htDrawDocUpdate.Add("GUID", strDrawDocGUID)

            ' New Guid throws if strUID is not in GUID format.
            Dim objDrawDoc As DrawingAndDocument = objSpec.GetDrawingsAndDocument(New Guid(strUID))
            objDrawDoc.Location = strFileName
            objDrawDoc.Update()

            htDrawDocUpdate.Add("innerText", strFileName)
            m_objOM.ProjectDetailsItemUpdated("KeywordValue", htDrawDocUpdate)
        End If
        objDialog.Dispose()
    End Sub

    Private Sub m_objSuperPanelManager_ShowAllDocuments(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objEditorType As ProjectDetailEditorTypes) Handles m_objSuperPanelManager.ShowProjectDetailsWindow
        RaiseEvent ShowProjectDetailsWindow(Me, objEditorType)
    End Sub
    Private Sub m_objSuperPanelManager_ShowDocumentReport(ByVal sender As QUAVOVEXSuperPanelManager) Handles m_objSuperPanelManager.ShowDocumentReport
        RaiseEvent ShowDocumentsAndDrawingsReport(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Unlike the other forwarding handlers, this one passes on the panel manager as the sender
    ''' rather than this control.
    ''' </summary>
    Private Sub m_objSuperPanelManager_EditManufacturer(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objManufacturer As Manufacturer) Handles m_objSuperPanelManager.EditManufacturer
        RaiseEvent EditManufacturer(sender, objKeyword, objManufacturer)
    End Sub

    Private Sub m_objSuperPanelManager_ShowQUAVOVEXPlusProduct(sender As QUAVOVEXSuperPanelManager, strUid As String) Handles m_objSuperPanelManager.ShowQUAVOVEXPlusProduct
        ' strUid is pipe-separated and must have at least three fields. For "a|b|c", "a" and "c"
        ' are passed as separate arguments, and the whole string is also passed as the first
        ' argument.
        Dim arrIDAndKuid() As String = strUid.Split("|"c)
        RaiseEvent ShowQUAVOVEXPlus(strUid, String.Empty, arrIDAndKuid(0), arrIDAndKuid(2), Entity.enumEntityType.Product, True, True)
    End Sub
#End Region

End Class
