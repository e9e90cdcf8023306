' Connects two event sources for a specification editor control: handlers for _uiManager react to
' what the user does on screen and pass changes to the model in m_objOM, while handlers for
' m_objOM push model changes back to the screen through _uiManager. The handlers share selection
' state (m_selectedKeywordGUID, m_selectedEntityGUID, m_selectedClassificationNotation and the
' heading and classification-keyword flags). The selection handlers write that state, and
' CurrentlySelectedType and UpdateKeywords read it. Most handlers that change the model or the
' selection end by calling UpdateContextMenu so that the menus and commands match the new state.
' Tooltips are not shown at once: ShowToolTip fills in the tooltip and starts the
' tooltipDisplayDelay timer, and HideToolTip stops that timer.
Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar


    Private Sub m_objUI_ShowParkButtonPopupMenu(ByVal quavovexID As String, rect As Rectangle) Handles _uiManager.ShowParkButtonPopupMenu
        ' The popup opens three pixels below the bottom edge of the reported rectangle, converted
        ' from editor client coordinates to screen coordinates.
        Dim TargetPoint As System.Drawing.Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
        biParkButtonContextMenu.Popup(TargetPoint)
    End Sub

    Private Sub m_objUI_EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As System.Collections.Hashtable) Handles _uiManager.EditorItemUpdated
        Try
            ' Pending window messages run first, so the null check on _uiManager below sees any
            ' change they made.
            System.Windows.Forms.Application.DoEvents()

            If (_uiManager Is Nothing) Then
                Exit Sub
            End If
            Dim bKeyword As Boolean = False
            ' Hashtable.Add throws if the caller's table already holds an "EditorID" key; the
            ' Catch below then logs the error and skips the whole update.
            objData.Add("EditorID", EditorID.ToString())
            Dim bResult As Boolean = m_objOM.EditorItemUpdated(UpdatedItemType, objData, bKeyword, DorvaBex.SaveListItemType.None)

            ' When the model call leaves bKeyword True, the edited item counts as a keyword, so
            ' its displayed name is refreshed from the "GUID" and "data" entries.
            If (bKeyword = True) Then
                _uiManager.UpdatedKeywordName(objData.Item("GUID"), objData.Item("data"))
            End If
            ' When the model rejects the edit and the table holds the previous value, the keyword
            ' on screen is reset to "oldData" with empty info text.
            If (bResult = False) AndAlso (objData.ContainsKey("oldData")) Then
                _uiManager.UpdatedKeyword(objData.Item("oldData"), objData.Item("GUID"), "", False, False)
            End If
            UpdateContextMenu(True)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' bResult is ByRef, so the success flag from the model goes back to whoever raised the event.
    ''' </summary>
    Private Sub m_objUI_SetKeywordStatus(ByVal strItemID As String, ByVal objNewStatus As DorvaBex.Keyword.KeywordStatuses, ByVal strEntityID As String, ByRef bResult As Boolean) Handles _uiManager.SetKeywordStatus
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        bResult = m_objOM.SetKeywordStatus(strItemID, objNewStatus, strEntityID, False)

        If (bResult) Then
            ' When no keyword is selected but a classification item is, the screen ID is built
            ' from the model ID, for example "123" becomes "CLA_123_U_Des". The model call above
            ' has already used the plain ID, and because strItemID is ByVal the caller keeps its
            ' own value.
            If (m_objSelectedKeyword Is Nothing) AndAlso (Not m_objSelectedClassificationItem Is Nothing) Then
                strItemID = "CLA_" + strItemID + "_U_Des"
            End If
            _uiManager.SetKeywordVisibility(strItemID, objNewStatus)
            UpdateContextMenu(False)
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub m_objUI_FormatChange(ByVal strID As String, ByVal bSetTo As Boolean) Handles _uiManager.FormatChange
        ' Each known ID sets its matching field and the checked state of its toolbar command, so
        ' both always agree. Unknown IDs change nothing.
        Select Case strID
            Case "Bold"
                m_bBold = bSetTo
                BoldCommand.Checked = bSetTo
            Case "Italic"
                m_bItalic = bSetTo
                ItalicCommand.Checked = bSetTo
            Case "Underline"
                m_bUnderline = bSetTo
                UnderlineCommand.Checked = bSetTo
            Case "StrikeThrough"
                m_bStrikethrough = bSetTo
                StrikethroughCommand.Checked = bSetTo
            Case "Subscript"
                m_bSubscript = bSetTo
                SubscriptCommand.Checked = bSetTo
            Case "Superscript"
                m_bSuperscript = bSetTo
                SuperscriptCommand.Checked = bSetTo
            Case Else
        End Select

    End Sub

    Private Sub m_objUI_ScrollToEntityInAnotherEditor(strEntityID As String) Handles _uiManager.ScrollToEntityInAnotherEditor
        Try
            Dim EntityGuid As Guid
            ' IDs that are not valid GUIDs are ignored quietly. Any exception from the lookup or
            ' from raising the event is logged and does not reach the caller.
            If Not Guid.TryParse(strEntityID, EntityGuid) Then
                Exit Sub
            End If
            Dim objEntity As DorvaBex.Entity = m_objOM.GetSpecification().GetEntityByID(EntityGuid)
            RaiseEvent ScrollToEntityInAnotherEditor(objEntity.EntityID, objEntity)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)
        End Try
    End Sub

    Private Sub m_objUI_ShowSchedule(strScheduleID As String) Handles _uiManager.ShowSchedule
        Try
            Dim schGuid As Guid
            If Not Guid.TryParse(strScheduleID, schGuid) Then
                Exit Sub
            End If
            Dim objSchedule As DorvaBex.Schedule = m_objOM.GetSpecification.GetScheduleByID(schGuid)
            RaiseEvent ShowSchedule(objSchedule)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)
        End Try
    End Sub

    Private Sub m_objUI_ViewUserComment(strEntityID As String, strElementID As String) Handles _uiManager.ViewUserComment
        ' Only System editors handle user comments. The entity is looked up in the system entity,
        ' not in the full specification.
        If (m_EditorType = EditorTypes.System) Then
            Dim objParentObject As DorvaBex.QUAVOVEXSpecObject = Nothing
            Dim objUserNote As DorvaBex.UserGuidance = Nothing
            Dim objSystem As DorvaBex.SystemEntity = m_objOM.GetSystemEntity()
            Dim tmpEntity As DorvaBex.Entity
            Dim tmpKeyword As DorvaBex.Keyword
            Dim objID As Guid

            If (Guid.TryParse(strEntityID, objID)) Then
                tmpEntity = objSystem.GetEntityByID(objID)
                If (Not tmpEntity Is Nothing) Then

                    ' The element ID prefix decides whose note is edited: "KWComment_" plus a
                    ' keyword GUID points to that keyword's first guidance entry, and
                    ' "EntComment_" points to the entity's first entry. objID is reused for the
                    ' keyword GUID.
                    If (strElementID.StartsWith("KWComment_") = True) Then
                        strElementID = strElementID.Replace("KWComment_", "")
                        If (Guid.TryParse(strElementID, objID)) Then
                            tmpKeyword = tmpEntity.GetKeywordByID(objID)

                            If (Not tmpKeyword Is Nothing) Then
                                objParentObject = tmpKeyword
                                objUserNote = tmpKeyword.GetUserGuidance()(0)
                            Else
                                Exit Sub
                            End If
                        Else
                            Exit Sub
                        End If

                    ElseIf (strElementID.StartsWith("EntComment_") = True) Then
                        objParentObject = tmpEntity
                        objUserNote = tmpEntity.GetUserGuidance()(0)
                    End If
                    ' If the element ID has neither prefix, EditUserNote receives Nothing for both
                    ' arguments.
                    EditUserNote(objParentObject, objUserNote)
                End If
            End If
        End If
    End Sub

    Private Sub m_objUI_TextSelected(bSelected As Boolean) Handles _uiManager.TextSelected
        If (bSelected = True) Then
            ' Cut needs both a selection and an editable field, while Copy needs only a selection.
            ' Clearing the selection disables both.
            If (EditableField = True) Then
                m_objCutCommand.Enabled = True

            Else
                m_objCutCommand.Enabled = False
            End If

            m_objCopyCommand.Enabled = True
        Else
            m_objCutCommand.Enabled = False
            m_objCopyCommand.Enabled = False
        End If
    End Sub

    Private Sub m_objUI_ShowToolTip(ByVal strToolTipType As String, ByVal objLocation As System.Drawing.Rectangle) Handles _uiManager.ShowToolTip
        Dim objTT As SuperTooltipInfo
        Dim strHeader As String = ""
        Dim strBody As String = ""
        Dim strFooter As String = ""
        ' The help override is cleared and any pending delayed display is stopped before any early
        ' Exit, so an ignored request still cancels the previous tooltip.
        _ToolTipHelpOveride = ""
        tooltipDisplayDelay.Stop()

        ' A "SchedMoreInfo:" request shows the text after the prefix, preceded by the header
        ' label, with line breaks turned into spaces. If that text is empty, no tooltip is set.
        If strToolTipType.StartsWith("SchedMoreInfo:") Then

            strHeader = "Last Modfied: "
            strBody = strHeader & strToolTipType.Replace("SchedMoreInfo:", "")
            strBody = strBody.Replace(Environment.NewLine, " ")
            If (strToolTipType.Replace("SchedMoreInfo:", "") = "") Then
                Exit Sub
            End If
        ElseIf strToolTipType.StartsWith("validateAction|") Then

            ' The string must have at least three "|"-separated parts. For example,
            ' "validateAction|Head|Body" gives the header "Head" and the body "Body". With fewer
            ' parts, the indexing throws.
            Dim strParts As String() = strToolTipType.Split("|"c)
            strHeader = strParts(1)
            strBody = strParts(2)
            _ToolTipHelpOveride = "Validate"
        Else

            Select Case strToolTipType
                Case "parkIcon"
                    strHeader = "Park"
                    strBody = "Hide this item for now, and return to it later."

                Case "unParkIcon"
                    strHeader = "Unpark"
                    strBody = "Unpark this item."

                Case "parkIconDisabled"
                    strHeader = "Can't park clause title suffix"
                    strBody = "Select another suffix before parking this clause item."

                ' Any tooltip type not listed here makes the method return without changing the
                ' tooltip.
                Case Else
                    Exit Sub
            End Select

        End If

        strFooter = "<b>" + "Press F1 for more help.</b>"


        objTT = New SuperTooltipInfo()

        With objTT
            .HeaderText = strHeader
            .BodyText = strBody
            .FooterText = strFooter
            .Color = DevComponents.DotNetBar.eTooltipColor.Yellow
            .FooterImage = My.Resources.Help

            ' For schedule info the header and footer are hidden, which is why the header label
            ' was joined into the body text above.
            If strToolTipType.StartsWith("SchedMoreInfo:") Then
                .FooterVisible = False
                .HeaderVisible = False
            End If
        End With
        ' The tooltip is only set up and positioned here. Restarting the delay timer means that
        ' each new request starts the wait again before anything is shown.
        SuperTooltip1.SetSuperTooltip(m_objToolTipProvider, objTT)
        m_objToolTipProvider.Location = objLocation
        tooltipDisplayDelay.Start()
    End Sub

    Private Sub m_objUI_HideToolTip() Handles _uiManager.HideToolTip
        ' Stopping the timer first cancels a display that ShowToolTip may still have pending.
        tooltipDisplayDelay.Stop()
        m_objToolTipProvider.Hide()
    End Sub

    Private Sub m_objUI_SetEntityStatus(ByVal strEntityID As String, ByVal objStatus As DorvaBex.Entity.EntityStatus, ByRef bResult As Boolean) Handles _uiManager.SetEntityStatus
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' As with SetKeywordStatus, the ByRef bResult gives the model's outcome back to the UI
        ' manager, and the context menu is refreshed only on success.
        bResult = m_objOM.SetEntityStatus(strEntityID, objStatus)

        If (bResult) Then
            UpdateContextMenu(False)
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub m_objUI_AddNewType(ByVal strClassificationNotation As String) Handles _uiManager.AddNewType
        ' Only Schedule editors react, and the event is raised only when the notation matches a
        ' classification item in the specification.
        If m_EditorType = EditorTypes.Schedule Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Dim objClass As DorvaBex.ClassificationItem = m_objOM.GetSpecification().GetClassificationItemByCawsNotation(strClassificationNotation)

            If (Not objClass Is Nothing) Then
                Dim sTMP As String = "Currently disabled... needs to be reworked for the new schedules"
                System.Windows.Forms.MessageBox.Show(sTMP)
                RaiseEvent AddNewType(objClass)
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub m_objUI_HeadingMouseDown() Handles _uiManager.HeadingMouseDown
        ' Clears every selection field, so CurrentlySelectedType then falls through to Heading
        ' because m_bHeadingSelected is the only marker still set.
        UpdateFormattingItems(False)
        m_objPasteCommand.Enabled = False
        EditableField = False

        UpdateValidateRibbonItems(ValidateActionAcceptType.None)

        m_bClassificationItemKeywordSelected = False
        m_bHeadingSelected = True
        m_objSelectedEntity = Nothing
        m_objSelectedKeyword = Nothing
        m_selectedClassificationNotation = String.Empty
        m_selectedEntityGUID = String.Empty
        m_selectedKeywordGUID = String.Empty

        UpdateContextMenu(False)
    End Sub

    Private Sub m_objOM_AddItem(ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementID As String, ByVal objElementType As ElementTypes, ByVal bSkipUpdateEditorBindings As Boolean, replaceIfExists As Boolean) Handles m_objOM.AddItem
        ' Passes the model's request on to the UI manager unchanged, including the flag to skip
        ' updating editor bindings.
        _uiManager.AddItem(elemXML, strElementID, strPrevElementID, objElementType, bSkipUpdateEditorBindings, replaceIfExists)
    End Sub

    Private Sub m_objOM_AddKeywordItem(ByVal objKeyword As DorvaBex.Keyword, ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementGuid As String, ByVal strEntityID As String, ByVal intOverrideBullet As Integer) Handles m_objOM.AddKeywordItem
        ' Passes the keyword insert on unchanged. intOverrideBullet goes through as given.
        _uiManager.AddKeywordItem(objKeyword, elemXML, strElementID, strPrevElementGuid, strEntityID, intOverrideBullet)
    End Sub

    Private Sub m_objOM_RemoveEntity(ByVal id As String, ByVal objUserData As System.Collections.Hashtable) Handles m_objOM.RemoveEntityElement
        ' The entity is removed from the screen first. Keywords that link to it are refreshed only
        ' when the table holds both "ParentKeywordsUpdated" and "Specification".
        _uiManager.RemoveEntity(id)

        If objUserData.ContainsKey("ParentKeywordsUpdated") = True AndAlso objUserData.ContainsKey("Specification") Then
            Dim bSkip As Boolean = True

            ' With two or more linked parent entities, bSkip becomes False and every listed
            ' keyword is refreshed, the selected one included. With one entity or none, the
            ' selected keyword is skipped.
            If objUserData.ContainsKey("ParentLinkedEntities") AndAlso objUserData.Item("ParentLinkedEntities") IsNot Nothing AndAlso objUserData.Item("ParentLinkedEntities").Length > 1 Then
                'this is a cross linked keyword, we need to update all kws so they have the correct guidance icon state
                bSkip = False
            End If
            ' The table values are Object and are converted late-bound to Specification and Guid()
            ' for the call.
            UpdateKeywords(objUserData.Item("Specification"), objUserData.Item("ParentKeywordsUpdated"), bSkip)
        End If

        If (m_EditorType = EditorTypes.System) Then
            Dim objSystemGuid As Guid
            Dim objSystem As DorvaBex.SystemEntity = m_objOM.GetSystemEntity()

            ' SystemDeleted is raised only when the removed ID parses to this editor's own system
            ' entity ID.
            If (Guid.TryParse(id, objSystemGuid) AndAlso objSystemGuid.Equals(objSystem.EntityID)) Then

                RaiseEvent SystemDeleted(Me, objSystem)
            End If
        End If
    End Sub

    Private Sub UpdateKeywords(ByVal objSpecification As DorvaBex.Specification, objKeywordIDs As Guid(), bSkipSelectedKeyword As Boolean)
        Dim _SelectedKeywordGuid As Guid
        ' If the selected keyword ID is empty or not a GUID, _IsConverted is False and no keyword
        ' is skipped.
        Dim _IsConverted As Boolean = Guid.TryParse(m_selectedKeywordGUID, _SelectedKeywordGuid)
        For Each guidKeywordID As Guid In objKeywordIDs
            If _IsConverted AndAlso bSkipSelectedKeyword AndAlso guidKeywordID = _SelectedKeywordGuid Then
                'this could be a cross linked kw and based on the selection logic we have already updated it so just move to the next kw guid in the list
                Continue For
            End If
            Dim objKeyword As DorvaBex.Keyword = objSpecification.GetKeywordByID(guidKeywordID)
            Dim elemXML As XElement
            ' A keyword that cannot be found or that has an empty value is drawn as an empty Txt
            ' element, and Nothing is passed as its info text.
            If Not objKeyword Is Nothing AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                elemXML = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
            Else
                elemXML = New XElement(XName.Get("Txt", ""))
            End If
            _uiManager.UpdatedKeyword(elemXML, guidKeywordID.ToString(), If(objKeyword IsNot Nothing, objKeyword.UpdateInfoText, Nothing), False, True)
        Next
    End Sub
    Private Sub m_objOM_SpecificationStageChanged(ByVal objEntities() As DorvaBex.Entity, ByVal objKeywords() As DorvaBex.Keyword) Handles m_objOM.SpecificationStageChanged

        If (Not objEntities Is Nothing) Then
            For Each objEntity As DorvaBex.Entity In objEntities
                ' Schedule editors always update entity visibility. Other editors update it only
                ' when the entity has no schedule link that is not excluded. For example, with two
                ' links that are both excluded the entity is updated, but if one link is included
                ' it is skipped.
                If (m_EditorType = EditorTypes.Schedule) Then
                    _uiManager.SetEntityVisibility(objEntity.EntityID.ToString(), objEntity)
                Else
                    Dim bScheduleLinked As Boolean = False
                    Dim schLinks As DorvaBex.ScheduleLinkInfo() = objEntity.GetScheduleLinks()

                    If (schLinks.Count() > 0) Then
                        For Each sli As DorvaBex.ScheduleLinkInfo In schLinks
                            If (sli.IsExcluded = False) Then
                                bScheduleLinked = True
                                Exit For
                            End If
                        Next
                    End If

                    If (bScheduleLinked = False) Then
                        _uiManager.SetEntityVisibility(objEntity.EntityID.ToString(), objEntity)
                    End If
                End If
            Next
        End If

        If (Not objKeywords Is Nothing) Then
            For Each objKW As DorvaBex.Keyword In objKeywords
                ' Keyword visibility is updated for every keyword given, whatever the editor type.
                _uiManager.SetKeywordVisibility(objKW.KeywordID.ToString(), objKW.KeywordStatus)
            Next
        End If
    End Sub

#If OTHER_VERSION Then ' another version of members built from ucSpecificationEditor.ModelChangesAndSelection.vb
    Private Sub m_objOM_RemoveClassificationItem(ByVal id As String)
        ' Slashes in the ID are changed to dashes before the UI call, so "A/10" becomes "A-10".
        id = id.Replace("/", "-")
        _uiManager.RemoveClassificationItem(id)
    End Sub

    Private Sub m_objOM_UpdatedKeyword(ByVal keyword As DorvaBex.Keyword, ByVal isStatusChanged As Boolean, ByVal isComponentChanged As Boolean)
        Dim strKeywordValue As String = keyword.KeywordValue

        ' An empty value is replaced by an empty Txt element so that XElement.Parse always
        ' receives markup.
        If (String.IsNullOrEmpty(strKeywordValue)) Then
            strKeywordValue = "<Txt />"
        End If
        Dim objXElement As XElement = XElement.Parse(strKeywordValue, LoadOptions.PreserveWhitespace)

        If Not objXElement Is Nothing Then
            _uiManager.UpdatedKeyword(objXElement, keyword.KeywordID.ToString(), keyword.UpdateInfoText, False, False)
        End If

        If (isStatusChanged = True) Then
            _uiManager.SetKeywordVisibility(keyword.KeywordID.ToString(), keyword.KeywordStatus)
        End If

        If (isComponentChanged = True) Then
            ' When isComponentChanged is True, IsComponent must hold a value, because .Value is
            ' read directly.
            _uiManager.SetKeywordComponentState(keyword.KeywordID.ToString(), keyword.IsComponent.Value)
        End If

        If keyword.KeywordType = DorvaBex.Keyword.KeywordTypes.Text Then

            ' Identifier text keywords always get bullet style 4. Other text keywords use their
            ' KeywordLevel. An unset IsIdentifier counts as False.
            If keyword.IsIdentifier.GetValueOrDefault Then
                _uiManager.SetKeywordBulletStyle(keyword.KeywordID.ToString, 4)
            Else
                _uiManager.SetKeywordBulletStyle(keyword.KeywordID.ToString, keyword.KeywordLevel)
            End If

        End If

        If (keyword.AuthEnvID = "1191") OrElse (keyword.AuthEnvID = "16692") Then 'standard paragraph
            If Not (keyword.KeywordValue Is Nothing) Then
                ' An exact "<Txt />" value updates the parent entity from the QUAVOVEXPlus form.
                ' Any other value updates it to that form only when the first Man child has a
                ' non-empty quavovexPlusID attribute.
                If (keyword.KeywordValue.Equals("<Txt />")) Then
                    _uiManager.UpdateEntityFromQUAVOVEXPlus(keyword.ParentEntity.EntityID.ToString())
                Else
                    ' The <Man> axis selects child elements and never yields Nothing. The
                    ' @quavovexPlusID axis reads the attribute of the first match and returns
                    ' Nothing when there is no match.
                    If Not (objXElement Is Nothing) AndAlso Not (objXElement.<Man> Is Nothing) AndAlso Not (String.IsNullOrEmpty(objXElement.<Man>.@quavovexPlusID)) Then
                        _uiManager.UpdateEntityToQUAVOVEXPlus(keyword.ParentEntity.EntityID.ToString())
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub m_objOM_RemoveKeyword(ByVal strID As String)
        _uiManager.SetKeywordVisibility(strID, -1)
    End Sub

    Private Sub m_objOM_ComplicatedKeywordUpdate(sender As Object, e As ElteNex.QUAVOVEXSuperBoxResultEventArgs)
        ' Complicated keyword updates go through the same handler as super box selections.
        m_objSuperBoxManager_HandleSuperBoxSelections(sender, e)
    End Sub

    Private Sub m_objOM_UpdateEntityTitle(ByVal strGUID As String, ByVal objEntity As DorvaBex.Entity, bStatusChanged As Boolean)
        ' The title and display suffix are always pushed. The type keyword is updated only when
        ' the entity shows its suffix.
        _uiManager.UpdatedEntityTitle(strGUID, objEntity.Title, objEntity.DisplaySuffix)

        If (objEntity.ShowSuffix = True) Then
            _uiManager.UpdateTypeKeyword(strGUID, True, objEntity.DisplaySuffix)
        End If
        If TypeOf objEntity Is DorvaBex.SystemEntity Then
            RaiseEvent SystemUpdated(Me, objEntity)
        End If

        If (objEntity.IsOfficeMaster = True) Then
            _uiManager.UpdateEntityAsOM(objEntity.OfficeMasterID.ToString())
        End If

        ' After a status change, visibility is updated. The schedule text is refreshed only
        ' outside Schedule editors and only when at least one schedule link is not excluded.
        If bStatusChanged Then
            _uiManager.SetEntityVisibility(strGUID, objEntity)

            Dim scheduleLinks() As DorvaBex.ScheduleLinkInfo = objEntity.GetScheduleLinks()
            If scheduleLinks.Any(Function(s) s.IsExcluded = False) AndAlso m_EditorType <> EditorTypes.Schedule Then
                _uiManager.refreshScheduleTextVisibility(strGUID, objEntity)
            End If
        End If

    End Sub

    Private Sub m_objOM_UpdateEntityAsOfficeMaster(entity As DorvaBex.Entity)
        If (entity.IsOfficeMaster = True) Then
            _uiManager.UpdateEntityAsOM(entity.OfficeMasterID.ToString())
        End If
    End Sub

    Private Sub m_objOM_SystemDeleted(sender As Object, objSystem As DorvaBex.SystemEntity)
        RaiseEvent SystemDeleted(Me, objSystem)
    End Sub

    Private Sub m_objOM_WorkSectionDeleted(sender As Object, objWorkSection As DorvaBex.ClassificationItem)
        RaiseEvent WorkSectionDeleted(Me, objWorkSection)
    End Sub

    Private Sub m_objOM_RefreshSchedule(ByVal sender As Object, objUserData As System.Collections.Hashtable)
        ' The whole editor is reloaded from the schedule XML with the current read-only flag.
        ' ScheduleUpdated is raised only when the sender is this editor's schedule, compared by
        ' ScheduleID.
        Dim XMLReader As System.Xml.XmlReader = m_objOM.GetScheduleXMLReader(m_bReadOnly, False)
        _uiManager.LoadEditor(XMLReader, m_bReadOnly)

        Dim schedule As DorvaBex.Schedule = TryCast(sender, DorvaBex.Schedule)
        If schedule IsNot Nothing AndAlso m_objSchedule IsNot Nothing Then
            If m_objSchedule.ScheduleID = schedule.ScheduleID Then
                RaiseEvent ScheduleUpdated(sender, m_objSchedule)
            End If
        End If
    End Sub

    Private Sub m_objOM_ScheduleDeleted(sender As Object, objSchedule As DorvaBex.Schedule)
        RaiseEvent ScheduleDeleted(Me, objSchedule)
    End Sub

    Private Sub m_objOM_UpdatedEntityScheduleLink(objSLI As DorvaBex.ScheduleLinkInfo)
        ' An excluded link makes entity visibility be checked again. The schedule text visibility
        ' is updated in every case.
        If (objSLI.IsExcluded = True) Then
            _uiManager.SetEntityVisibility(objSLI.EntityID.ToString(), objSLI.EntityLink)
        End If

        _uiManager.SetScheduleTextVisability(objSLI.EntityID.ToString(), objSLI)
    End Sub

    Private Sub m_objOM_KeywordMovedUpDown(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        ' The UI manager applies the move using the same sender and table, and then the context
        ' menu is refreshed for the new position.
        _uiManager.MoveKeywordUpDown(objSender, objUserInfo)
        UpdateContextMenu(False)
    End Sub

    Private Sub m_objOM_KeywordPromoteDemote(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        _uiManager.PromoteDemoteKeyword(objSender, objUserInfo)
        UpdateContextMenu(False)
    End Sub

    Private Sub m_objOM_DrawingAndDocumentDeleted(objSender As Object, objUserInfo As System.Collections.Hashtable)
        ' Unlike entity removal, False is passed for the skip flag, so every keyword listed under
        ' "KeywordsUpdated", including the selected one, is redrawn.
        If objUserInfo.ContainsKey("KeywordsUpdated") = True AndAlso objUserInfo.ContainsKey("Specification") Then


            UpdateKeywords(objUserInfo.Item("Specification"), objUserInfo.Item("KeywordsUpdated"), False)

        End If
    End Sub

    ReadOnly Property CurrentlySelectedType() As enSelectionTypes
        Get
            Dim tmpType As enSelectionTypes

            ' The checks run in order of priority: keyword, entity, classification item, heading,
            ' then nothing. A keyword ID starting with "ClsSchedule" or "PEntsVal" still counts as
            ' an Entity. For example, an empty keyword ID and an entity ID of "x" give Entity.
            If (m_selectedKeywordGUID <> "") Then
                If (m_selectedKeywordGUID.StartsWith("ClsSchedule")) Then
                    tmpType = enSelectionTypes.Entity
                ElseIf (m_selectedKeywordGUID.StartsWith("PEntsVal")) Then
                    tmpType = enSelectionTypes.Entity
                Else
                    tmpType = enSelectionTypes.Keyword
                End If
            ElseIf (m_selectedEntityGUID <> "") Then
                tmpType = enSelectionTypes.Entity
            ElseIf (m_selectedClassificationNotation <> "") Then
                If (m_bClassificationItemKeywordSelected = True) Then
                    tmpType = enSelectionTypes.ClassificationItemKeyword
                Else
                    tmpType = enSelectionTypes.ClassificationItem
                End If
            ElseIf (m_bHeadingSelected = True) Then
                tmpType = enSelectionTypes.Heading
            Else
                tmpType = enSelectionTypes.NothingSelected
            End If

            Return tmpType
        End Get
    End Property

    ReadOnly Property IsPendingAddedClause() As Boolean
        Get
            ' True only while the validate action type saved in m_enmValidateActionType is
            ' PendingAddedClause.
            Return m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause
        End Get
    End Property

    Private Sub m_objUI_KeywordSelected(ByVal strItemID As String, ByVal strEntityID As String, ByVal strKeywordID As String, strGuidanceID As String, bAllowFormatting As Boolean, bEditable As Boolean)

        UpdateFormattingItems(bAllowFormatting)

        ' Paste is possible only when formatting is allowed and the editor can paste at that
        ' moment.
        If (bAllowFormatting = True) Then
            m_objPasteCommand.Enabled = wbEditor.CanPaste
        Else
            m_objPasteCommand.Enabled = False
        End If
        EditableField = bEditable

        ' The item ID is stored as the classification notation even for keywords. When both the
        ' entity and keyword IDs are empty, m_bClassificationItemKeywordSelected keeps its
        ' previous value, and CurrentlySelectedType can then report a classification item.
        m_selectedClassificationNotation = strItemID

        If (String.IsNullOrEmpty(strEntityID) = False) OrElse (String.IsNullOrEmpty(strKeywordID) = False) Then
            m_bClassificationItemKeywordSelected = False
        End If

        m_bHeadingSelected = False
        m_selectedEntityGUID = strEntityID
        m_selectedKeywordGUID = strKeywordID

        If (m_EditorType = EditorTypes.Specification) OrElse (m_EditorType = EditorTypes.Schedule) Then
            Dim entGUID As Guid = Nothing
            ' If the entity ID is empty or not valid, TryParse leaves entGUID as Guid.Empty, and
            ' that value is sent with ShowGuidance.
            Guid.TryParse(m_selectedEntityGUID, entGUID)


            RaiseEvent ShowGuidance(Me, strGuidanceID, entGUID)
        End If
    End Sub

    Private Sub m_objUI_ClassificationItemSelected(ByVal strClassNotation As String, bKeyword As Boolean)
        ' Only Specification editors react. Keyword and entity selection is cleared so that
        ' CurrentlySelectedType reports a classification item or a classification keyword,
        ' depending on bKeyword.
        If (m_EditorType = EditorTypes.Specification) Then

            UpdateFormattingItems(False)
            m_objPasteCommand.Enabled = False
            EditableField = False

            UpdateValidateRibbonItems(ValidateActionAcceptType.None)
            m_selectedClassificationNotation = strClassNotation
            m_bClassificationItemKeywordSelected = bKeyword
            m_bHeadingSelected = False
            m_selectedEntityGUID = String.Empty
            m_selectedKeywordGUID = String.Empty
            m_objSelectedEntity = Nothing
            m_objSelectedKeyword = Nothing

            ' If the lookup throws, the error is logged and m_objSelectedClassificationItem keeps
            ' its previous value.
            Try
                m_objSelectedClassificationItem = m_objOM.GetSpecification().GetClassificationItemByCawsNotation(strClassNotation)
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)
            End Try

            UpdateContextMenu(False)
            RaiseEvent ShowGuidance(Me, strClassNotation, Nothing)
        End If
    End Sub


    Private Sub m_objUI_HeadingSelected(ByVal strGuidanceID As String)
        ' Only WorkSection editors react. This method sets the same heading-only selection state
        ' as HeadingMouseDown, but it also raises ShowGuidance.
        If (m_EditorType = EditorTypes.WorkSection) Then

            UpdateFormattingItems(False)
            m_objPasteCommand.Enabled = False
            EditableField = False

            UpdateValidateRibbonItems(ValidateActionAcceptType.None)
            m_selectedClassificationNotation = String.Empty
            m_bClassificationItemKeywordSelected = False
            m_bHeadingSelected = True
            m_selectedEntityGUID = String.Empty
            m_selectedKeywordGUID = String.Empty
            m_objSelectedEntity = Nothing
            m_objSelectedKeyword = Nothing

            UpdateContextMenu(False)
            RaiseEvent ShowGuidance(Me, strGuidanceID, Nothing)
        End If
    End Sub
#End If

End Class
