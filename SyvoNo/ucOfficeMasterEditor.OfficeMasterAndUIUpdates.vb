' Connects the office-master model (m_objOM) with the browser-hosted editor UI (m_objUI) and the
' host's toolbar, context menu and ribbon. Model events such as added, updated, removed or moved
' keywords and entities are applied to the UI, and each one also sets m_bOfficeMasterNeedsSaving.
' UI events such as a selection, a tooltip request or a status change update the shared selection
' fields (m_selectedEntityGUID, m_selectedKeywordGUID, m_selectedClassificationNotation and the
' heading and classification-keyword flags). Those fields drive CurrentlySelectedType,
' UpdateContextMenu and the validate ribbon items. The UI is only filled once wbEditor has
' finished loading its document, when DocumentCompleted initialises m_objUI and loads XML chosen
' by m_EditorType.
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports DorvaBex.Entity
Imports System.Xml
Imports System.Xml.Linq
Imports ElteNex.UI
Imports ElteNex


Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

#Region "Tooltips"

    ''' <summary>
    ''' Builds a SuperTooltip from a type string the UI sends. Three kinds of input are handled: a
    ''' "SchedMoreInfo:" prefix followed by modification text, a pipe-separated
    ''' "validateAction|header|body" triple, and the fixed "parkIcon" and "unParkIcon" keys. Any
    ''' other string returns before the tooltip is changed.
    ''' </summary>
    Private Sub m_objUI_ShowToolTip(ByVal strToolTipType As String, ByVal objLocation As System.Drawing.Rectangle) Handles m_objUI.ShowToolTip

        ' The delay timer is stopped first, so a pending display from an earlier request does not
        ' fire while the content is being replaced.
        tooltipDisplayDelay.Stop()

        Dim objTooltipInfo As SuperTooltipInfo
        Dim strHeader As String
        Dim strBody As String
        Dim strFooter As String

        ' The prefix is stripped and the rest is put after the header text in the body, with line
        ' breaks turned into spaces so the text stays on one line.
        If strToolTipType.StartsWith("SchedMoreInfo:") Then
            strHeader = "Last Modfied: "
            strBody = strHeader & strToolTipType.Replace("SchedMoreInfo:", "")
            strBody = strBody.Replace(Environment.NewLine, " ")
            ' An empty remainder, e.g. exactly "SchedMoreInfo:", exits before any tooltip content
            ' is set or the timer restarted.
            If strToolTipType.Replace("SchedMoreInfo:", "") = "" Then
                Exit Sub
            End If

        ElseIf strToolTipType.StartsWith("validateAction|") Then
            ' For "validateAction|Accept|Accept this change", arrParts(1) becomes the header
            ' "Accept" and arrParts(2) the body. Input with fewer than three parts throws here,
            ' and any text after a third pipe is dropped.
            Dim arrParts() As String = strToolTipType.Split("|"c)
            strHeader = arrParts(1)
            strBody = arrParts(2)
            _ToolTipHelpOveride = "Validate"

        Else
            Select Case strToolTipType
                Case "parkIcon"
                    strHeader = "Park"
                    strBody = "Hide this item for now, and return to it later."
                Case "unParkIcon"
                    strHeader = "Unpark"
                    strBody = "Unpark this item."
                Case Else
                    Exit Sub
            End Select
        End If

        ' Every tooltip that reaches this point gets the F1 footer. Only the SchedMoreInfo kind
        ' hides it again below.
        strFooter = "<b>Press F1 for more help.</b>"

        objTooltipInfo = New SuperTooltipInfo()
        With objTooltipInfo
            .HeaderText = strHeader
            .BodyText = strBody
            .FooterText = strFooter
            .Color = CType(18, eTooltipColor)
            .FooterImage = My.Resources.Help
            ' Modification-info tooltips show only the body, since the header text has already
            ' been merged into it.
            If strToolTipType.StartsWith("SchedMoreInfo:") Then
                .FooterVisible = False
                .HeaderVisible = False
            End If
        End With

        ' The tooltip is attached to the provider control, which is then moved to the rectangle
        ' the UI supplied, so it appears next to the element that asked for it.
        SuperTooltip1.SetSuperTooltip(m_objToolTipProvider, objTooltipInfo)
        m_objToolTipProvider.Location = objLocation

        ' Restarting the timer makes the display delay count from this latest request.
        tooltipDisplayDelay.Start()

    End Sub

    ''' <summary>
    ''' Stops any pending delayed display as well as hiding an already visible tooltip.
    ''' </summary>
    Private Sub m_objUI_HideToolTip() Handles m_objUI.HideToolTip
        tooltipDisplayDelay.Stop()
        m_objToolTipProvider.Hide()
    End Sub

#End Region

#Region "Entity Status related"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set the status of the entity given in the UI and refresh the context menu
    ''' when the status was set.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub m_objUI_SetEntityStatus(ByVal strEntityID As String, ByVal objStatus As EntityStatus, ByRef bResult As Boolean) Handles m_objUI.SetEntityStatus

        Cursor.Current = Cursors.WaitCursor

        ' The flag is set before the call, so it stays set even when the model reports that the
        ' status could not be applied.
        Me.m_bOfficeMasterNeedsSaving = True

        ' bResult is ByRef and reports the model's outcome back to the UI that raised the event.
        ' The context menu is refreshed only on success.
        bResult = Me.m_objOM.SetEntityStatus(strEntityID, objStatus)

        If bResult Then
            Me.UpdateContextMenu()
        End If

        Cursor.Current = Cursors.Default

    End Sub


    Private Sub m_objUI_AddNewType(ByVal strClassificationNotation As String) Handles m_objUI.AddNewType
        ' Only schedule editors react. Other editor types ignore the request entirely.
        If Me.m_EditorType = EditorTypes.Schedule Then
            Dim objClassItm As ClassificationItem

            Cursor.Current = Cursors.WaitCursor
            ' The notation is resolved against the current specification, and AddNewType is raised
            ' only when a matching classification item exists.
            objClassItm = Me.m_objOM.GetSpecification().GetClassificationItemByCawsNotation(strClassificationNotation)
            If objClassItm IsNot Nothing Then
                System.Windows.Forms.MessageBox.Show("Currently disabled... needs to be reworked for the new schedules")

                RaiseEvent AddNewType(objClassItm)
            End If

            ' The needs-saving flag is set whether or not an item was found.
            Me.m_bOfficeMasterNeedsSaving = True

            Cursor.Current = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Clears every selection field and disables formatting, paste and validate actions, so
    ''' CurrentlySelectedType reports Heading for any editor type. HeadingSelected, by contrast,
    ''' does this only for work-section editors.
    ''' </summary>
    Private Sub m_objUI_HeadingMouseDown() Handles m_objUI.HeadingMouseDown

        Me.UpdateFormattingItems(False)
        Me.m_objPasteCommand.Enabled = False
        Me.EditableField = False

        Me.UpdateValidateRibbonItems(ValidateActionAcceptType.None)

        Me.m_bClassificationItemKeywordSelected = False
        Me.m_bHeadingSelected = True
        Me.m_objSelectedEntity = Nothing
        Me.m_objSelectedKeyword = Nothing

        Me.m_selectedClassificationNotation = String.Empty
        Me.m_selectedEntityGUID = String.Empty
        Me.m_selectedKeywordGUID = String.Empty
        Me.UpdateContextMenu()
    End Sub


#End Region

#Region "Office master updates"

#Region "Add and remove items from the page"


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Takes the supplied xml data the the keyword or entity data to be displayed
    ''' in the OfficeMaster page. 
    ''' </summary>
    ''' <param name="elemXML"></param>
    ''' <param name="strElementID"></param>
    ''' <remarks>
    ''' The element xml that is passed in must be compliant to the 'Keyword' restricted
    ''' type that can be found in the datatype of that name in the editor.dtd,
    ''' examples of valid keyword xml are :
    ''' 
    ''' <Sec Ref="02.11">
    ''' <h2 TextStyle="h2" Caps="1" SpacingBefore="4" SpacingAfter="1" LineSpacing="2" Bold="1">Related Documents</h2>
    ''' <p LineSpacing="1">
    ''' <Txt Bold="1">This section lists documents related to the Work of this Section.</Txt>
    ''' </p>
    ''' <SpList>
    ''' <SpListItm>
    ''' <Lbl Caps="1" Bold="1">.1</Lbl>
    ''' <Txt/>
    ''' </SpListItm>
    ''' </SpList>
    ''' <SpList>
    ''' <SpListItm>
    ''' <Lbl Caps="1" Bold="1">.2</Lbl>
    ''' <Txt Bold="1">Include the following:</Txt>
    ''' </SpListItm>
    ''' </SpList>
    ''' <SpList>
    ''' <SpListItm>
    ''' <Lbl Caps="1">.1</Lbl>
    ''' <Txt>AS7675 Name of referenced Australian Standard</Txt>
    ''' <p In="2">
    ''' <Txt fontStyle="arial" fontColor="blue" bold="0">Sed commodo passay ipsum. Letrase claritus selgus atrium fato titora pede caris provare lureus.</Txt>
    ''' </p>
    ''' </SpListItm>
    ''' </SpList>
    ''' </Sec>
    ''' 
    ''' <Clause>
    ''' <ClauseTitle>
    ''' <ClauseTitleText>
    ''' <Txt>External Utilities</Txt>
    ''' </ClauseTitleText>
    ''' <Lbl>02050</Lbl>
    ''' </ClauseTitle>
    ''' </Clause>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub m_objOM_AddItem(ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementID As String, ByVal objElementType As ucOfficeMasterEditor.ElementTypes, ByVal replaceIfExists As Boolean) Handles m_objOM.AddItem
        ' The XmlReader and the element IDs are passed straight to the UI, which places the new
        ' element after strPrevElementID. replaceIfExists lets an existing element with the same
        ' ID be replaced.
        Me.m_objUI.AddItem(elemXML, strElementID, strPrevElementID, objElementType, replaceIfExists)
        Me.m_bOfficeMasterNeedsSaving = True
    End Sub


    ''' <summary>
    ''' Keyword additions also carry the owning entity ID and a bullet override. The Keyword object
    ''' itself is not passed to the UI.
    ''' </summary>
    Private Sub m_objOM_AddKeywordItem(ByVal objKeyword As DorvaBex.Keyword, ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementGuid As String, ByVal strEntityID As String, ByVal intOverrideBullet As Integer) Handles m_objOM.AddKeywordItem
        Me.m_objUI.AddKeywordItem(elemXML, strElementID, strPrevElementGuid, strEntityID, intOverrideBullet)
        Me.m_bOfficeMasterNeedsSaving = True
    End Sub

#End Region

#Region "specification changed handlers which update the UI"

    ''' <summary>
    ''' Removes the element from the UI first. Then, when the model's user data holds both
    ''' "ParentKeywordsUpdated" and "Specification", the affected parent keywords are re-rendered,
    ''' skipping the one currently selected.
    ''' </summary>
    Private Sub m_objOM_RemoveEntity(ByVal id As String, ByVal objUserData As System.Collections.Hashtable) Handles m_objOM.RemoveEntityElement
        Me.m_objUI.RemoveEntity(id)
        Me.m_bOfficeMasterNeedsSaving = True

        Dim objParentsUpdated() As Guid
        Dim objSpec As Specification

        ' Both keys must be present. If either is missing, no parent keyword is refreshed.
        If objUserData.ContainsKey("ParentKeywordsUpdated") AndAlso objUserData.ContainsKey("Specification") Then
            objParentsUpdated = objUserData("ParentKeywordsUpdated")
            objSpec = objUserData("Specification")

            Me.UpdateKeywords(objSpec, objParentsUpdated, True)
        End If


        If Me.m_EditorType = EditorTypes.System Then
            ' Allow the scope to change with systems selected in the UI after deleting a system.
            Dim objGuid As Guid
            Dim objSystemEntity As SystemEntity

            ' In a system editor, deleting the element that is the editor's own system entity is
            ' reported to the host. An id that does not parse as a Guid never matches.
            objSystemEntity = Me.m_objOM.GetSystemEntity()

            If Guid.TryParse(id, objGuid) Then
                If objGuid.Equals(objSystemEntity.EntityID) Then
                    RaiseEvent SystemDeleted(Me, objSystemEntity)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Re-renders each listed keyword in the UI from its stored XML. When bSkipSelectedKeyword is
    ''' True and m_selectedKeywordGUID parses as a Guid, that keyword is left as it is.
    ''' </summary>
    Private Sub UpdateKeywords(ByVal objSpecification As Specification, ByVal objKeywordIDs() As Guid, bSkipSelectedKeyword As Boolean)

        Dim blnSelectedKeywordSuccess As Boolean
        Dim objSelectedKeywordID As Guid
        Dim objKeywordList As Guid()
        Dim objKeyword As DorvaBex.Keyword
        Dim newKywd As XElement


        Me.m_bOfficeMasterNeedsSaving = True

        ' An empty or non-Guid selection makes TryParse fail, which turns the skip off for the
        ' whole loop.
        blnSelectedKeywordSuccess = Guid.TryParse(Me.m_selectedKeywordGUID, objSelectedKeywordID)

        objKeywordList = objKeywordIDs

        For Each objKeywordID As Guid In objKeywordList

            If blnSelectedKeywordSuccess AndAlso bSkipSelectedKeyword Then

                If objKeywordID = objSelectedKeywordID Then
                    Continue For
                End If

            End If


            objKeyword = objSpecification.GetKeywordByID(objKeywordID)

            ' A keyword that is missing from the specification, or has an empty value, is rendered
            ' as an empty Txt element with no update info. For example, a deleted keyword ID
            ' yields <Txt/> and Nothing.
            If objKeyword IsNot Nothing AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                ' PreserveWhitespace keeps the spacing between inline text runs that the UI
                ' displays.
                newKywd = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)

            Else
                newKywd = New XElement(XName.Get("Txt"))
            End If

            ' These calls pass True as the last argument, while the single-keyword handler passes
            ' False for both flags.
            Me.m_objUI.UpdatedKeyword(newKywd, objKeywordID.ToString, If(objKeyword IsNot Nothing, objKeyword.UpdateInfoText, Nothing), False, True)

        Next

    End Sub


    ''' <summary>
    ''' The status of a keyword has been changed
    ''' </summary>
    ''' <param name="objEntities"></param>
    ''' <param name="objKeywords"></param>
    ''' <remarks></remarks>
    Private Sub m_objOM_SpecificationStageChanged(ByVal objEntities() As DorvaBex.Entity, ByVal objKeywords() As DorvaBex.Keyword) Handles m_objOM.SpecificationStageChanged

        ' Entities and keywords may be Nothing independently, and each array is applied only when
        ' present.
        Me.m_bOfficeMasterNeedsSaving = True

        If objEntities IsNot Nothing Then
            For Each objEntity As DorvaBex.Entity In objEntities
                ' need to update entity status
                Me.m_objUI.SetEntityVisibility(objEntity.EntityID.ToString, objEntity)
            Next
        End If

        If objKeywords IsNot Nothing Then
            For Each objKeyword As DorvaBex.Keyword In objKeywords
                ' need to update keyword status
                Me.m_objUI.SetKeywordVisibility(objKeyword.KeywordID.ToString, objKeyword.KeywordStatus)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Remove the classification item given from the UI.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <remarks></remarks>
    Private Sub m_objOM_RemoveClassificationItem(ByVal id As String) Handles m_objOM.RemoveClassificationItemElement
        ' Notations are converted so that every slash becomes a hyphen before the UI lookup, e.g.
        ' "A/10" becomes "A-10". Only the hyphen form is passed to the UI.
        id = id.Replace("/", "-")
        Me.m_objUI.RemoveClassificationItem(id)
        Me.m_bOfficeMasterNeedsSaving = True
    End Sub

    ''' <summary>
    ''' change the UI for the keyword given to reflect the updated keyword information.
    ''' </summary>
    ''' <param name="objKeyword"></param>
    ''' <remarks></remarks>
    Private Sub m_objOM_UpdatedKeyword(ByVal objKeyword As Keyword, ByVal isStatusChanged As Boolean, ByVal isComponentChanged As Boolean) Handles m_objOM.UpdatedKeyword

        Me.m_bOfficeMasterNeedsSaving = True

        ' Applies one keyword change to the UI. Text is always refreshed, while visibility,
        ' component state and bullet style are refreshed only when the flags or the keyword type
        ' ask for it.
        Dim strKeywordXML As String = objKeyword.KeywordValue

        Dim parentXElement As XElement

        ' An empty value is replaced with an empty Txt element so XElement.Parse has well-formed
        ' input. Malformed stored XML still throws from Parse.
        If String.IsNullOrEmpty(strKeywordXML) Then strKeywordXML = "<Txt />"

        parentXElement = XElement.Parse(strKeywordXML, LoadOptions.PreserveWhitespace)

        If parentXElement IsNot Nothing Then
            Me.m_objUI.UpdatedKeyword(parentXElement, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText, False, False)
        End If

        If isStatusChanged Then
            Me.m_objUI.SetKeywordVisibility(objKeyword.KeywordID.ToString, objKeyword.KeywordStatus)
        End If

        If isComponentChanged Then
            ' IsComponent is read with .Value, so a component change requires the nullable to hold
            ' a value.
            Me.m_objUI.SetKeywordComponentState(objKeyword.KeywordID.ToString, objKeyword.IsComponent.Value)
        End If

        ' Print keywords get a bullet style. Identifier keywords always use style 4, and all other
        ' print keywords use their KeywordLevel, e.g. level 2 gives style 2.
        If objKeyword.KeywordType = Keyword.KeywordTypes.Print Then
            If objKeyword.IsIdentifier.GetValueOrDefault() Then
                Me.m_objUI.SetKeywordBulletStyle(objKeyword.KeywordID.ToString, 4)
            Else
                Me.m_objUI.SetKeywordBulletStyle(objKeyword.KeywordID.ToString, objKeyword.KeywordLevel)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Hide the keyword in the UI given in the string guid, doesn't set the status in the 
    ''' OfficeMasterManager, but just sets to remove in the UI.
    ''' </summary>
    ''' <param name="strID"></param>
    ''' <remarks></remarks>
    Private Sub m_objOM_RemoveKeyword(ByVal strID As String) Handles m_objOM.RemoveKeyword
        Me.m_bOfficeMasterNeedsSaving = True
        ' The model's status is not touched. -1 is converted to a KeywordStatuses value and passed
        ' only to the UI's visibility call.
        Me.m_objUI.SetKeywordVisibility(strID, [Enum].ToObject(GetType(DorvaBex.Keyword.KeywordStatuses), -1))
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handles complicated updates to the UI like adds/removes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub m_objOM_ComplicatedKeywordUpdate(ByVal sender As Object, ByVal e As QUAVOVEXSuperBoxResultEventArgs) Handles m_objOM.ComplicatedKeywordUpdate
        Me.m_bOfficeMasterNeedsSaving = True
        ' Adds and removes of this kind are routed through the same handler that applies SuperBox
        ' selections, with the same sender and arguments.
        m_objSuperBoxManager_HandleSuperBoxSelections(sender, e)
    End Sub


    ''' <summary>
    ''' Refreshes an entity's title and related UI state after a model update. Its steps cover the
    ''' type keyword, system notification, the top-bar title, the office-master tags and, on a
    ''' status change, visibility and schedule text.
    ''' </summary>
    Private Sub m_objOM_UpdateEntityTitle(ByVal strGUID As String, ByVal updatedEntity As Entity, bStatusChanged As Boolean) Handles m_objOM.UpdateEntity
        Me.m_objUI.UpdatedEntityTitle(strGUID, updatedEntity.Title, updatedEntity.DisplaySuffix)
        Me.m_bOfficeMasterNeedsSaving = True

        ' The type keyword is updated only when there is a display suffix to show.
        If Not String.IsNullOrEmpty(updatedEntity.DisplaySuffix) Then
            ' ARAS-NT 676 updating the entity type to control what is displayed.
            Me.m_objUI.UpdateTypeKeyword(strGUID, True, updatedEntity.DisplaySuffix)
        End If

        If TypeOf updatedEntity Is SystemEntity Then
            RaiseEvent SystemUpdated(Me, updatedEntity)
        End If

        ' The top bar changes only when the updated entity is the one this editor was opened for.
        ' m_objEntity may be Nothing, in which case the bar is left alone.
        If Me.m_objEntity IsNot Nothing AndAlso updatedEntity.EntityID = Me.m_objEntity.EntityID Then
            Me.TitleTopBar.ChangeTitleText(updatedEntity.ClauseTitleFull)
        End If

        ' Entities linked to an office master are marked as such, and their tags are rebuilt from
        ' the names of OfficemasterTagReport reports only.
        If updatedEntity.OfficeMasterID.HasValue Then
            Me.m_objUI.UpdateEntityAsOM(updatedEntity.OfficeMasterID.ToString)

            'Adding an O/M Tag to a Clause
            ' Use the contents for add the tag based on office master in the clause
            Try
                ' No reports means SetTagInUI is not called, so existing tags in the UI are left
                ' as they are. Any failure while collecting tags is logged and the rest of the
                ' handler still runs.
                If updatedEntity.GetReports().Count > 0 Then
                    Dim TagNames As New List(Of String)
                    For Each objReport As Report In updatedEntity.GetReports()
                        If objReport.ReportEnum = Report.enumReportTypes.OfficemasterTagReport Then
                            TagNames.Add(objReport.ReportName)
                        End If
                    Next
                    Me.m_objUI.SetTagInUI(updatedEntity.OfficeMasterID, TagNames)
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try

        End If

        'Deleted sections or clauses show up on the notes pane.
        If bStatusChanged = True Then
            ' On a status change visibility is always refreshed. Schedule text is refreshed as
            ' well when at least one schedule link is not excluded and this is not a schedule
            ' editor.
            Me.m_objUI.SetEntityVisibility(strGUID, updatedEntity)

            'If the status of the entity is change then modification date is change too.
            Dim schedLinkInfoArray = updatedEntity.GetScheduleLinks() 'Display change of scope when it has schedule link status change
            If schedLinkInfoArray.Any(Function(f) Not f.IsExcluded) Then
                If Me.m_EditorType <> EditorTypes.Schedule Then Me.m_objUI.refreshScheduleTextVisibility(strGUID, updatedEntity)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Model deletion events are re-raised with this editor as the sender, so the host sees the
    ''' control rather than the model.
    ''' </summary>
    Private Sub m_objOM_SystemDeleted(ByVal sender As Object, ByVal objSystem As SystemEntity) Handles m_objOM.SystemDeleted
        Me.m_bOfficeMasterNeedsSaving = True

        RaiseEvent SystemDeleted(Me, objSystem)
    End Sub

    Private Sub m_objOM_WorkSectionDeleted(ByVal sender As Object, ByVal objWorkSection As ClassificationItem) Handles m_objOM.WorkSectionDeleted
        Me.m_bOfficeMasterNeedsSaving = True

        RaiseEvent WorkSectionDeleted(Me, objWorkSection)
    End Sub


    ''' <summary>
    ''' Reloads the whole schedule into the UI, used so keywords restored by an undo reappear. It
    ''' does nothing when no schedule is attached.
    ''' </summary>
    Private Sub m_objOM_RefreshSchedule(ByVal sender As Object, ByVal objUserData As System.Collections.Hashtable) Handles m_objOM.RefreshSchedule

        Dim reader As XmlReader

        ' Corrupt UI after "delete all" followed by "undo"
        ' refresh schedule UI to show keywords restored.
        ' m_objSchedule is NOT null for Maintain Schedule but IS null for editing entity closed with deleted Schedule table
        If Me.m_objSchedule IsNot Nothing Then
            ' The second argument here is False, while the initial load in DocumentCompleted
            ' passes True.
            reader = Me.m_objOM.GetScheduleXMLReader(Me.m_bReadOnly, False)

            m_objUI.LoadEditor(reader, m_bReadOnly)
            RaiseEvent ScheduleUpdated(sender, Me.m_objSchedule)

            ' Stop then Start restarts the save timer, so its interval counts from this reload.
            tmrSaveEditorContents.Stop()
            tmrSaveEditorContents.Start()

        End If

    End Sub

    ''' <summary>
    ''' Passed on to the host unchanged apart from the sender. This handler does not set the
    ''' needs-saving flag.
    ''' </summary>
    Private Sub m_objOM_ScheduleDeleted(ByVal sender As Object, ByVal objSchedule As Schedule) Handles m_objOM.ScheduleDeleted
        RaiseEvent ScheduleDeleted(Me, objSchedule)
    End Sub

    ''' <summary>
    ''' Excluded links also hide or show the linked entity. The schedule text visibility is
    ''' refreshed for every link change.
    ''' </summary>
    Private Sub m_objOM_UpdatedEntityScheduleLink(objSLI As ScheduleLinkInfo) Handles m_objOM.UpdatedEntityScheduleLink
        If objSLI.IsExcluded Then Me.m_objUI.SetEntityVisibility(objSLI.EntityID.ToString(), objSLI.EntityLink)
        Me.m_objUI.SetScheduleTextVisability(objSLI.EntityID.ToString, objSLI)
    End Sub


    ''' <summary>
    ''' The UI moves the keyword using the sender and hashtable it receives. The context menu is
    ''' then rebuilt, because move and position options depend on where the keyword now sits.
    ''' </summary>
    Private Sub m_objOM_KeywordMovedUpDown(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.KeywordMovedUpDown

        Me.m_objUI.MoveKeywordUpDown(objSender, objUserInfo)
        Me.m_bOfficeMasterNeedsSaving = True
        Me.UpdateContextMenu()

    End Sub


    ''' <summary>
    ''' Follows the same pattern as moving: the UI applies the level change, and the context menu is
    ''' refreshed to match.
    ''' </summary>
    Private Sub m_objOM_KeywordPromoteDemote(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.KeywordPromoteDemote
        Me.m_objUI.PromoteDemoteKeyword(objSender, objUserInfo)
        Me.m_bOfficeMasterNeedsSaving = True
        Me.UpdateContextMenu()

    End Sub

    'Create new "clean" specification based upon deleted documents
    Private Sub m_objOM_DrawingAndDocumentDeleted(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.DrawingAndDocumentDeleted

        Dim ParentsUpdated() As Guid
        Dim objSpec As Specification


        Me.m_bOfficeMasterNeedsSaving = True


        ' This event uses the key "KeywordsUpdated" rather than "ParentKeywordsUpdated". The
        ' selected keyword is not skipped here, so it is re-rendered too.
        If objUserInfo.ContainsKey("KeywordsUpdated") AndAlso objUserInfo.ContainsKey("Specification") Then
            ParentsUpdated = objUserInfo("KeywordsUpdated")
            objSpec = objUserInfo("Specification")

            Me.UpdateKeywords(objSpec, ParentsUpdated, False)
        End If

    End Sub

#End Region


#End Region


#Region "UI updates"

#Region "Selection Changed" 

    ''' <summary>
    ''' Derives the selection kind from the shared selection fields in a fixed priority: keyword,
    ''' then entity, then classification item, then heading. For example, when both an entity and a
    ''' keyword GUID are set the result is Keyword.
    ''' </summary>
    Public ReadOnly Property CurrentlySelectedType() As enSelectionTypes

        Get

            If m_selectedKeywordGUID <> "" Then

                ' Keyword IDs beginning "ClsSchedule" count as no selection, even though the
                ' keyword GUID is non-empty.
                If m_selectedKeywordGUID.StartsWith("ClsSchedule") Then
                    Return enSelectionTypes.NothingSelected
                Else
                    Return enSelectionTypes.Keyword

                End If

            ElseIf m_selectedEntityGUID <> "" Then
                Return enSelectionTypes.Entity

            ElseIf m_selectedClassificationNotation <> "" Then

                ' A classification notation is reported as a classification-item keyword only
                ' while m_bClassificationItemKeywordSelected is set. KeywordSelected clears that
                ' flag when an entity or keyword ID arrives.
                If Me.m_bClassificationItemKeywordSelected Then
                    Return enSelectionTypes.ClassificationItemKeyword
                Else

                    Return enSelectionTypes.ClassificationItem
                End If

            ElseIf Me.m_bHeadingSelected Then
                Return enSelectionTypes.Heading

            Else
                Return enSelectionTypes.NothingSelected

            End If


        End Get


    End Property

    ''' <summary>
    ''' True only while the last ElementSelected reported a pending added clause, since that handler
    ''' is the one that stores m_enmValidateActionType.
    ''' </summary>
    Public ReadOnly Property IsPendingAddedClause As Boolean
        Get
            Return m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause
        End Get
    End Property


    Private Sub m_objUI_KeywordSelected(ByVal strItemID As String, ByVal strEntityID As String, ByVal strKeywordID As String, ByVal strGuidanceID As String, ByVal bAllowFormatting As Boolean, ByVal bEditable As Boolean) Handles m_objUI.KeywordSelected

        ' Paste is enabled only when formatting is allowed and the browser reports that it can
        ' paste.
        Me.UpdateFormattingItems(bAllowFormatting)
        If bAllowFormatting Then
            m_objPasteCommand.Enabled = wbEditor.CanPaste

        Else
            m_objPasteCommand.Enabled = False
        End If

        Me.EditableField = bEditable
        ' The item ID is stored as the classification notation even when it is empty, and the
        ' entity and keyword GUIDs are overwritten below with whatever the UI sent.
        Me.m_selectedClassificationNotation = strItemID

        'THE KEYWORD SHOULD ALWAYS BE FIRED IN THE DOM SECOND SO YOU 
        'HAVE TO TURN OFF THE ITEM KEYWORD SELECTION IN THIS
        If Not String.IsNullOrEmpty(strEntityID) OrElse Not String.IsNullOrEmpty(strKeywordID) Then Me.m_bClassificationItemKeywordSelected = False
        Me.m_bHeadingSelected = False

        Me.m_selectedEntityGUID = strEntityID
        Me.m_selectedKeywordGUID = strKeywordID

        ' Guidance is raised only for system and schedule editors. An entity ID that does not
        ' parse leaves the Guid empty.
        If Me.m_EditorType = EditorTypes.System OrElse Me.m_EditorType = EditorTypes.Schedule Then
            Dim objEntityGuid As New Guid
            Guid.TryParse(Me.m_selectedEntityGUID, objEntityGuid)

            RaiseEvent ShowGuidance(Me, strGuidanceID, objEntityGuid)
        End If

    End Sub

    ''' <summary>
    ''' Only work-section editors react. A classification selection clears the entity and keyword
    ''' selection and disables editing, formatting, paste and validation.
    ''' </summary>
    Private Sub m_objUI_ClassificationItemSelected(ByVal strClassNotation As String, ByVal bKeyword As Boolean) Handles m_objUI.ClassificationItemSelected

        If Me.m_EditorType = EditorTypes.WorkSection Then
            Me.UpdateFormattingItems(False)

            Me.m_objPasteCommand.Enabled = False
            Me.EditableField = False

            Me.UpdateValidateRibbonItems(ValidateActionAcceptType.None)

            Me.m_selectedClassificationNotation = strClassNotation
            Me.m_bClassificationItemKeywordSelected = bKeyword
            Me.m_bHeadingSelected = False
            Me.m_selectedEntityGUID = String.Empty
            Me.m_selectedKeywordGUID = String.Empty
            Me.m_objSelectedEntity = Nothing
            Me.m_objSelectedKeyword = Nothing

            Try
                ' If the lookup throws, the error is logged and m_objSelectedClassificationItem
                ' keeps the item it held before.
                Me.m_objSelectedClassificationItem = Me.m_objOM.GetSpecification().GetClassificationItemByCawsNotation(strClassNotation)
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try

            ' Guid.Empty set for clauseItem so it checks from purely it is CawsNotation which is needed for the classification tab in the attribute/reporting item window.
            Me.UpdateContextMenu()

            RaiseEvent ShowGuidance(Me, strClassNotation, Guid.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Work-section editors only. The resulting field state matches HeadingMouseDown, but guidance
    ''' for the heading is raised as well.
    ''' </summary>
    Private Sub m_objUI_HeadingSelected(ByVal strGuidanceID As String) Handles m_objUI.HeadingSelected
        If Me.m_EditorType = EditorTypes.WorkSection Then

            Me.UpdateFormattingItems(False)

            Me.m_objPasteCommand.Enabled = False
            Me.EditableField = False

            Me.UpdateValidateRibbonItems(ValidateActionAcceptType.None)

            Me.m_selectedClassificationNotation = String.Empty
            Me.m_bClassificationItemKeywordSelected = False
            Me.m_bHeadingSelected = True

            Me.m_selectedEntityGUID = String.Empty
            Me.m_selectedKeywordGUID = String.Empty
            Me.m_objSelectedEntity = Nothing
            Me.m_objSelectedKeyword = Nothing

            Me.UpdateContextMenu()

            RaiseEvent ShowGuidance(Me, strGuidanceID, Guid.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Stores the raw selection IDs and the validate type, raises guidance, then resolves the
    ''' selected entity and keyword objects. The context menu and validate ribbon items are
    ''' refreshed at the end even when the lookups fail.
    ''' </summary>
    Private Sub m_objUI_ElementSelected(ByVal strEntityID As String, ByVal strKeywordID As String, ByVal strGuidanceID As String, ByVal enmValidateActionType As ValidateActionAcceptType) Handles m_objUI.ElementSelected

        Me.m_selectedEntityGUID = strEntityID
        Me.m_selectedKeywordGUID = strKeywordID
        m_enmValidateActionType = enmValidateActionType

        Dim objEntityGuid As New Guid
        Guid.TryParse(Me.m_selectedEntityGUID, objEntityGuid)
        RaiseEvent ShowGuidance(Me, strGuidanceID, objEntityGuid)

        Try

            Dim objEntityID As Guid
            Dim objKeywordID As Guid
            Dim quavovexPlusId As String

            Guid.TryParse(Me.m_selectedEntityGUID, objEntityID)
            Guid.TryParse(Me.m_selectedKeywordGUID, objKeywordID)

            If String.IsNullOrEmpty(Me.m_selectedEntityGUID) Then
                Me.m_objSelectedEntity = Nothing
            Else

                ' The entity is looked up again only when the selection changes, so repeated
                ' selections inside the same entity reuse the cached object.
                If Me.m_objSelectedEntity Is Nothing OrElse Not Me.m_objSelectedEntity.EntityID.Equals(objEntityID) Then

                    ' System editors search within the system entity, while clause, work-section,
                    ' scope and schedule editors search the whole specification. Any other editor
                    ' type clears the selection.
                    Select Case Me.m_EditorType
                        Case EditorTypes.System
                            Me.m_objSelectedEntity = Me.m_objOM.GetSystemEntity.GetEntityByID(objEntityID)
                        Case EditorTypes.Clause
                            Me.m_objSelectedEntity = Me.m_objOM.GetSpecification.GetEntityByID(objEntityID)
                        Case EditorTypes.WorkSection
                            Me.m_objSelectedEntity = Me.m_objOM.GetSpecification.GetEntityByID(objEntityID)
                        Case EditorTypes.Scope
                            Me.m_objSelectedEntity = Me.m_objOM.GetSpecification.GetEntityByID(objEntityID)
                        Case EditorTypes.Schedule
                            Me.m_objSelectedEntity = Me.m_objOM.GetSpecification.GetEntityByID(objEntityID)
                        Case Else
                            Me.m_objSelectedEntity = Nothing
                    End Select


                End If

            End If

            If String.IsNullOrEmpty(Me.m_selectedKeywordGUID) Then
                Me.m_objSelectedKeyword = Nothing

            Else
                ' A keyword is searched inside the selected entity when there is one, and in the
                ' whole specification otherwise. The cached keyword is reused when its ID is
                ' unchanged.
                If Me.m_objSelectedEntity IsNot Nothing Then
                    If Me.m_objSelectedKeyword Is Nothing OrElse Not Me.m_objSelectedKeyword.KeywordID.Equals(objKeywordID) Then
                        Me.m_objSelectedKeyword = Me.m_objSelectedEntity.GetKeywordByID(objKeywordID)
                    End If

                Else
                    Me.m_objSelectedKeyword = Me.m_objOM.GetSpecification.GetKeywordByID(objKeywordID)

                End If
            End If

            ' Authoring Environment IDs for the Product Requirement
            If Not Me.m_objSelectedEntity Is Nothing Then
                ' Applies only to sections and clauses. The first first-level keyword whose
                ' AuthEnvID equals one of the three listed strings starts the product-ID lookup,
                ' and Exit For ends the outer loop after that first match.
                If Me.m_objSelectedEntity.Type = Entity.enumEntityType.Section OrElse Me.m_objSelectedEntity.Type = Entity.enumEntityType.Clause Then
                    For Each ky In Me.m_objSelectedEntity.GetFirstLevelKeywords
                        If String.Compare(ky.AuthEnvID, "30") = 0 OrElse
                            String.Compare(ky.AuthEnvID, "1") = 0 OrElse
                            String.Compare(ky.AuthEnvID, "20260") = 0 Then

                            ' The quavovexPlusID attribute is read from the first Man descendant
                            ' of the keyword's XML. A missing Man element leaves the value unset,
                            ' and malformed XML throws into the Catch below.
                            If Not String.IsNullOrWhiteSpace(ky.KeywordValue) Then
                                Dim manEl = XElement.Parse(ky.KeywordValue).
                                                 Descendants("Man").
                                                 FirstOrDefault

                                If manEl IsNot Nothing Then
                                    quavovexPlusId = manEl.@quavovexPlusID
                                End If
                            End If

                            'QUAVOVEX+ custom integration
                            For Each k As Keyword In Me.m_objSelectedEntity.GetFirstLevelKeywords
                                ' A first-level keyword named "Product reference", matched
                                ' case-insensitively, supplies the ID as well. Because it is read
                                ' after the earlier value, it replaces that value when it has a
                                ' Man element.
                                If String.Compare(k.KeywordName, "Product reference", True) = 0 Then
                                    If Not String.IsNullOrWhiteSpace(k.KeywordValue) Then
                                        Dim manEl = XElement.Parse(k.KeywordValue).
                                                Descendants("Man").
                                                FirstOrDefault

                                        If manEl IsNot Nothing Then
                                            quavovexPlusId = manEl.@quavovexPlusID
                                        End If

                                    End If
                                End If
                            Next
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

        ' These run outside the Try, so menu and ribbon state always follow the new selection.
        Me.UpdateContextMenu()

        Me.UpdateValidateRibbonItems(enmValidateActionType)

    End Sub

    ''' <summary>
    ''' Leaving an element resets the validate actions. Formatting and the editable state follow
    ''' bAllowFormatting, and paste follows the browser alone.
    ''' </summary>
    Private Sub m_objUI_ElementUnSelected(ByVal strElementID As String, ByVal bAllowFormatting As Boolean) Handles m_objUI.ElementUnselected
        Me.UpdateFormattingItems(bAllowFormatting)
        Me.m_objPasteCommand.Enabled = wbEditor.CanPaste

        Me.EditableField = bAllowFormatting

        Me.UpdateValidateRibbonItems(ValidateActionAcceptType.None)
    End Sub

    ''' <summary>
    ''' Same toolbar update as unselecting, without touching the validate ribbon items.
    ''' </summary>
    Private Sub m_objUI_UpdateFormattingToolbar(ByVal bAllowFormatting As Boolean) Handles m_objUI.UpdateFormattingToolbar
        Me.UpdateFormattingItems(bAllowFormatting)
        Me.m_objPasteCommand.Enabled = wbEditor.CanPaste

        Me.EditableField = bAllowFormatting
    End Sub

    ''' <summary>
    ''' Ctrl-key combinations caught by the browser control are passed on to the host.
    ''' </summary>
    Private Sub wbEditor_CtrlAndKeyPressed(key As Keys) Handles wbEditor.CtrlAndKeyPressed
        RaiseEvent CtrlAndKeyPressed(key)
    End Sub


#End Region

    ''' <summary>
    ''' DocumentCompleted can fire more than once, so m_EditorInit makes sure initialisation and the
    ''' first load run a single time, and only when the browser reports Complete.
    ''' </summary>
    Private Sub wbEditor_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbEditor.DocumentCompleted
        If m_objUI IsNot Nothing Then
            ' all of the different editor types need to load unique xml data, the main differences appear to be
            ' the main data source, and if the data needs to be divided on the first level or not (for workmap?)
            ' initialise the dll with the XMLDocument used to populate it with
            If Me.wbEditor.ReadyState = WebBrowserReadyState.Complete AndAlso Me.m_EditorInit = False Then
                Cursor.Current = Cursors.WaitCursor

                ' The flag is set before any loading, so an event raised while loading cannot
                ' start a second initialisation.
                Me.m_EditorInit = True
                AddHandler Me.wbEditor.Document.ContextMenuShowing, AddressOf ShowCustomContextMenu

                ' Init must come before LoadEditor, since the UI needs the browser document and
                ' editor type before content is loaded into it.
                Me.m_objUI.Init(Me.wbEditor.Document, Me.m_EditorType, Me.m_objLicenceInfo.TechnicalContent)

                ' m_objUI becomes the object that page script calls into, which is how UI events
                ' reach the handlers above.
                Me.wbEditor.ObjectForScripting = m_objUI
                ' Each editor type loads its own XML source. Scope uses the stored system entity
                ' list, and schedule passes True as the second reader argument.
                Select Case Me.m_EditorType
                    Case EditorTypes.Scope
                        ' get the system LIST for the specification (need to make sure that
                        ' it is in order.)
                        Dim xmlScopeReader As XmlReader = Me.m_objOM.GetScopeXMLReader(Me.m_lstSystemEntityIDs)
                        Me.m_objUI.LoadEditor(xmlScopeReader, Me.m_bReadOnly)

                    Case EditorTypes.System
                        Dim xmlSystemReader As XmlReader = Me.m_objOM.GetSystemXMLReader(Me.m_bReadOnly)
                        Me.m_objUI.LoadEditor(xmlSystemReader, Me.m_bReadOnly)

                    Case EditorTypes.Clause
                        Dim xmlOMReader As XmlReader = Me.m_objOM.GetClauseXMLReader(Me.m_bReadOnly)
                        Me.m_objUI.LoadEditor(xmlOMReader, Me.m_bReadOnly)

                    Case EditorTypes.Schedule
                        Dim xmlScheduleReader As XmlReader = Me.m_objOM.GetScheduleXMLReader(Me.m_bReadOnly, True)
                        Me.m_objUI.LoadEditor(xmlScheduleReader, Me.m_bReadOnly)

                    Case EditorTypes.WorkSection
                        Dim xmlWorkSectionReader As XmlReader = Me.m_objOM.GetWorkSectionXMLReader(Me.m_bReadOnly)
                        Me.m_objUI.LoadEditor(xmlWorkSectionReader, Me.m_bReadOnly)

                End Select

                ' Display commands run after the content is loaded, and any pending scroll is
                ' applied afterwards.
                Me.ExecuteDisplayCommands()

                ' A pending keyword scroll takes priority and clears both pending IDs. An
                ' entity-only scroll is used when no keyword is pending. DoEvents and Focus run
                ' before either scroll.
                If Not String.IsNullOrEmpty(Me.m_strScrolltoKeywordWhenReady) Then
                    ' need to seelct the search result.
                    Application.DoEvents()
                    Me.wbEditor.Focus()
                    m_objUI.ScrollToKeyword(m_strScrolltoEntityWhenReady, Me.m_strScrolltoKeywordWhenReady)
                    Me.m_strScrolltoKeywordWhenReady = String.Empty
                    Me.m_strScrolltoEntityWhenReady = String.Empty

                ElseIf Not String.IsNullOrEmpty(Me.m_strScrolltoEntityWhenReady) Then
                    ' need to seelct the search result.
                    Application.DoEvents()
                    Me.wbEditor.Focus()
                    m_objUI.ScrollToEntity(m_strScrolltoEntityWhenReady)
                    Me.m_strScrolltoEntityWhenReady = String.Empty
                End If

                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

#End Region

End Class
