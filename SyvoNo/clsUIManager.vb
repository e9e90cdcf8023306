' Bridges an HTML page in a WinForms browser and the editor that hosts it. The public WB_ members
' take element IDs from the page, such as KWVal_, KWName_, Ttle_, CLA_, KWRow_ and SBDrop_. They
' strip those prefixes into GUIDs or classification notations and raise Friend events for the
' host. In the other direction, the host calls Friend and Public methods that rewrite element
' contents or run named page scripts through InvokeScript, with the translator converting XML to
' HTML on the way in. Init or InitForGenericEditor must run first, because they set the document,
' editor type, service level and translator. The selected IDs, the keyword-update flag and the
' three Show* flags are shared state that later calls read and re-apply to the page.
Imports DorvaBex
''' <summary>
''' ComVisible(True) exposes the public members to COM callers, and the PermissionSet attribute
''' demands FullTrust from callers under code access security.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class clsUIManager
    Implements System.IDisposable

#Region "Declarations"
    ''' <summary>
    ''' Page document set by Init and cleared by Closing and Dispose. Some methods guard against
    ''' Nothing, but many call GetElementById or InvokeScript on it directly, so those need a loaded
    ''' document.
    ''' </summary>
    Private m_htmlDoc As System.Windows.Forms.HtmlDocument
    ''' <summary>
    ''' ID of the element last reported by WB_KWSelected. It is the default target for
    ''' UpdatedKeyword and UpdatedKeywordName, the fallback parent in WB_ATagSelected and the
    ''' element that ForceSelectedToSave pushes through UpdateKeyword.
    ''' </summary>
    Private m_strSelectedId As String
    ''' <summary>
    ''' Row ID last reported by WB_KWRowSelected. Row events fire only when this changes.
    ''' AddGenericItem inserts after it and RemoveGenericItem deletes it. WB_ClickedOutsideTable and
    ''' WB_HeadingMouseDown reset it to empty.
    ''' </summary>
    Private m_strSelectedRowId As String
    ''' <summary>
    ''' Written on every call to WB_KWRowSelected, including repeat clicks on the same row, before
    ''' the row-change test.
    ''' </summary>
    Private m_strSelectedElementId As String
    ''' <summary>
    ''' When False, UpdateKeyword returns immediately. InsertHyperlink lowers it while the link
    ''' dialog is open, so keyword updates that arrive in that window are ignored, and restores it
    ''' in its Finally block.
    ''' </summary>
    Private m_bEnableKeywordUpdate As Boolean = True
    ''' <summary>
    ''' Converts between editor XML and page HTML and cleans edited HTML. It is built in Init from
    ''' the editor type, plus the generic type in InitForGenericEditor.
    ''' </summary>
    Private m_objTranslator As clsTranslator
#End Region

#Region "Events"
    ''' <summary>
    ''' bResult is ByRef so a handler can set it. ChangeKeywordVisibility always passes in False and
    ''' does not read it back afterwards.
    ''' </summary>
    Friend Event SetKeywordStatus(strItemID As String, objNewStatus As Keyword.KeywordStatuses, strEntityID As String, ByRef bResult As Boolean)
    ''' <summary>
    ''' Same ByRef pattern as SetKeywordStatus. ChangeEntityVisibility passes False and ignores what
    ''' a handler leaves in it.
    ''' </summary>
    Friend Event SetEntityStatus(strEntityID As String, objNewStatus As Entity.EntityStatus, ByRef bResult As Boolean)
    Friend Event AddNewType(strClassificationNotation As String)
    ''' <summary>
    ''' Raised by WB_KWRowSelected for clause, parked-entity and keyword rows, and by WB_KWSelected
    ''' in Schedule editors. The accept type comes from the row's validate attribute, or None.
    ''' </summary>
    Friend Event ElementSelected(strEntityID As String, strKeywordID As String, strGuidanceId As String, objValidateActionAcceptType As ucOfficeMasterEditor.ValidateActionAcceptType)
    Friend Event ElementUnselected(strElementID As String, bAllowEdit As Boolean)
    Friend Event GenericItemClicked(strRowID As String)
    Friend Event KeywordSelected(strClassNotation As String, strEntityID As String, strKeywordID As String, strGuid As String, bAllowFormatting As Boolean, bEditable As Boolean)
    Friend Event ClassificationItemSelected(strClassNotation As String, bKeyword As Boolean)
    Friend Event HeadingSelected(strGuidanceID As String)
    ''' <summary>
    ''' UpdatedItemType is one of "Type", "ClassificationUniversalKeyword", "EntityTitle",
    ''' "KeywordName", "KeywordValue" or "ScheduleTitle". The hashtable always holds "GUID" and
    ''' "data", and for some types also "EntID" and "innerText".
    ''' </summary>
    Friend Event EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As Hashtable)
    ''' <summary>
    ''' Each of these popup events carries a rectangle built from the element's offsets, summed up
    ''' its offsetParent chain, less the page scroll passed in by the caller.
    ''' </summary>
    Friend Event ShowSuperbox(quavovexID As String, rect As Rectangle)
    Friend Event ShowSuperPanel(strSelectedId As String, strParentID As String, strHref As String, strDisplayText As String, rect As Rectangle, bReadOnly As Boolean, bMissingFlag As Boolean)
    Friend Event ShowParkButtonPopupMenu(quavovexID As String, rect As Rectangle)
    Friend Event ShowGeneralDetailsDropDown(quavovexID As String, rect As Rectangle)
    Friend Event ScrollToEntityInAnotherEditor(strEntityID As String)
    Friend Event ShowSchedule(strScheduleID As String)
    Friend Event ViewUserComment(ByVal strEntityID As String, ByVal strElementID As String)
    Friend Event TextSelected(bSelected As Boolean)
    Friend Event UpdateFormattingToolbar(bAllowFormatting As Boolean)
    Friend Event ShowToolTip(ByVal strToolTipType As String, objLocation As Rectangle)
    Friend Event HideToolTip()
    Friend Event AddNewRow(ByVal strRowTypeToAdd As String)
    Friend Event RefreshEditor()
    Friend Event ClearAllContractProperties()
    Friend Event HeadingMouseDown()
    ''' <summary>
    ''' Raised instead of a KeywordName update when the edited name is empty, or when it is rejected
    ''' as a duplicate and the warning flag is set. UpdateKeywordName can then write a name back
    ''' into the same KWName_ element.
    ''' </summary>
    Friend Event GetOriginalKeywordName(objKeywordID As System.Guid)
    Friend Event OfficeMasterTags(omID As System.Guid)
    Friend Event ShowValidatePopupMenu(quavovexID As String, rect As Rectangle)
    Friend Event AcceptValidate(quavovexID As String)
    Friend Event DownloadCurrentClausePreview(strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String)
#End Region

#Region "Initialisation"
    ''' <summary>
    ''' Passed as the last argument of every convertXMLtoHTML call in this class.
    ''' </summary>
    Private m_intCurrentServiceLevel As Integer = 0

    ''' <summary>
    ''' Must run before any page call. It resets the selected element ID but not the selected row
    ''' ID, and each call builds a new translator for the editor type.
    ''' </summary>
    Friend Sub Init(doc As HtmlDocument, objEditorType As ucOfficeMasterEditor.EditorTypes, intCurrentServiceLevel As Integer)
        m_htmlDoc = doc
        m_strSelectedId = ""
        m_objEditorType = objEditorType
        m_intCurrentServiceLevel = intCurrentServiceLevel
        m_objTranslator = New clsTranslator(objEditorType)
    End Sub

    ''' <summary>
    ''' Same as Init except that the translator also receives the generic project-detail editor
    ''' type.
    ''' </summary>
    Friend Sub InitForGenericEditor(doc As HtmlDocument, objEditorType As ucOfficeMasterEditor.EditorTypes, enmGenericType As ElteNex.Enums.modEnum.ProjectDetailEditorTypes, intCurrentServiceLevel As Integer)
        m_htmlDoc = doc
        m_strSelectedId = ""
        m_objEditorType = objEditorType
        m_intCurrentServiceLevel = intCurrentServiceLevel
        m_objTranslator = New clsTranslator(objEditorType, enmGenericType)
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' These three flags are pushed into the page after every load and insert.
    ''' ToggleOptionalColumn, ToggleHiddenKeywords and ToggleClauseNumbers change the page and the
    ''' flag together.
    ''' </summary>
    Friend Property ShowOptionalInfoColumn As Boolean
    Friend Property ShowHiddenKeywords As Boolean
    Friend Property ShowClauseNumbers As Boolean
    ''' <summary>
    ''' Chooses which page scripts run and how IDs are read. The code tests for the System,
    ''' WorkSection, Schedule, Clause and ProjectDetails editor types.
    ''' </summary>
    Private m_objEditorType As ucOfficeMasterEditor.EditorTypes


#End Region

    ''' <summary>
    ''' Replaces mainDiv with translated HTML, then runs the page scripts in a fixed order:
    ''' bindings, documentComplete, column and keyword toggles, clause numbers, read-only state and
    ''' the permission check. It returns True even when mainDiv is absent and nothing is loaded. It
    ''' returns False only after an exception has been logged and shown.
    ''' </summary>
    Friend Function LoadEditor(xmlToLoad As System.Xml.XmlReader, bIsReadOnly As Boolean) As Boolean
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim elem As HtmlElement = m_htmlDoc?.GetElementById("mainDiv") ' (no page where the browser has no engine: Mono)
            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                ' A bullet override of -1 is the value every caller passes here except
                ' AddKeywordItem, which forwards a caller-supplied level.
                elem.InnerHtml = m_objTranslator.convertXMLtoHTML(xmlToLoad, -1, bIsReadOnly, m_intCurrentServiceLevel)
                If m_objEditorType <> ucOfficeMasterEditor.EditorTypes.System Then
                    ' Bindings are rebuilt on the new markup before documentComplete runs. System
                    ' editors skip this step on load, although AddItem and AddKeywordItem call
                    ' UpdateBindings for every editor type.
                    m_htmlDoc.InvokeScript("UpdateBindings")
                End If
                m_htmlDoc.InvokeScript("documentComplete")
                ' The toggles are re-applied after the inner HTML is replaced, so the new rows
                ' follow the current property values rather than whatever the markup shows by
                ' default.
                m_htmlDoc.InvokeScript("toggleOptionalColumn", {ShowOptionalInfoColumn})
                m_htmlDoc.InvokeScript("toggleHiddenKeywords", {ShowHiddenKeywords})
                If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Then
                    m_htmlDoc.InvokeScript("toggleClauseNumbers", {ShowClauseNumbers})
                End If
                ' Read-only wins whenever it is requested. Only WorkSection editors get an
                ' explicit RemoveReadOnly when the editor is editable; other types keep the page's
                ' existing state.
                If bIsReadOnly Then
                    m_htmlDoc.InvokeScript("SetReadOnly")
                ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
                    m_htmlDoc.InvokeScript("RemoveReadOnly")
                End If
                ' Runs after the read-only step, so lacking permission to update office masters
                ' revokes updating even on an editable load.
                If Not LorneRen.ValidateOptions.CurrentOptions().HasPermissionToUpdateOfficeMaster(False) Then
                    m_htmlDoc.InvokeScript("RevokePermissionToUpdate")
                End If

            End If
            Return True
        Catch ex As Exception
            ' Only the message is logged, at Information severity, while the message box shows the
            ' full exception text.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the page script SetNotReadOnly to unlock, whereas LoadEditor uses RemoveReadOnly. With
    ''' no document loaded, the null-conditional call does nothing.
    ''' </summary>
    Friend Sub SetReadOnlyStatus(bIsReadOnly As Boolean)
        If bIsReadOnly Then
            m_htmlDoc?.InvokeScript("SetReadOnly") ' (no page where the browser has no engine: Mono)
        Else
            m_htmlDoc?.InvokeScript("SetNotReadOnly")
        End If
    End Sub

    ''' <summary>
    ''' Always returns True.
    ''' </summary>
    Public Function IsEmbedded() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Pushes the current selection through UpdateKeyword with the duplicate warning off. Empty
    ''' selections and parked-entity value IDs (PEntsVal_) are skipped. Exceptions from
    ''' UpdateKeyword propagate to the caller here.
    ''' </summary>
    Public Sub ForceSelectedToSave(bAllowDuplicateNames As Boolean)
        If Not String.IsNullOrEmpty(m_strSelectedId) AndAlso Not m_strSelectedId.StartsWith("PEntsVal_") Then
            UpdateKeyword(m_strSelectedId, bAllowDuplicateNames, False)
        End If
    End Sub


    ''' <summary>
    ''' After this, only the guarded methods are no-ops. Unguarded ones still dereference m_htmlDoc.
    ''' </summary>
    Public Sub Closing()
        m_htmlDoc = Nothing
    End Sub

    Public Sub WB_Refresh()
    End Sub

    ''' <summary>
    ''' A checked box makes the entity Available and an unchecked one sets OMExcluded. The tooltip
    ''' is hidden first.
    ''' </summary>
    Public Sub WB_EntExclude(strID As String, bChecked As Boolean)
        WB_HideToolTip()
        Dim objNewStatus As Entity.EntityStatus = If(bChecked, Entity.EntityStatus.Available, Entity.EntityStatus.OMExcluded)

        ChangeEntityVisibility(strID, objNewStatus)
    End Sub

    ''' <summary>
    ''' Parking is carried out as an exclude with bChecked False, so a parked entity gets the
    ''' OMExcluded status.
    ''' </summary>
    Public Sub WB_EntPark(strID As String)
        WB_HideToolTip()
        WB_EntExclude(strID, False)
    End Sub

    ''' <summary>
    ''' Only hides the tooltip.
    ''' </summary>
    Public Sub WB_EntUnPark(strID As String)
        WB_HideToolTip()
    End Sub

    ''' <summary>
    ''' Sets the entity to Available via ChangeEntityVisibility; the ID is expected to carry the
    ''' ClsActivate_ prefix.
    ''' </summary>
    Public Sub WB_ActivateClause(strID As String)
        WB_HideToolTip()
        ChangeEntityVisibility(strID, Entity.EntityStatus.Available)
    End Sub

    ''' <summary>
    ''' The classification notation is the ID with "AddTpe_" removed, for example "AddTpe_A1" gives
    ''' "A1".
    ''' </summary>
    Public Sub WB_EntAddNew(strID As String)
        WB_HideToolTip()
        RaiseEvent AddNewType(strID.Replace("AddTpe_", ""))
    End Sub

    ''' <summary>
    ''' Nothing is raised unless an element with this ID exists. Either prefix is removed, so both
    ''' "ClsActivate_abc" and "EntExlude_abc" give the GUID "abc"; the prefix spellings match the
    ''' page's IDs.
    ''' </summary>
    Private Sub ChangeEntityVisibility(strID As String, objNewStatus As Entity.EntityStatus)

        Dim strGuid As String
        Dim bResult As Boolean = False
        Dim elem As HtmlElement

        elem = m_htmlDoc.GetElementById(strID)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            strGuid = strID.Replace("ClsActivate_", "")
            strGuid = strGuid.Replace("EntExlude_", "")
            elem = m_htmlDoc.GetElementById(strID)
            RaiseEvent SetEntityStatus(strGuid, objNewStatus, bResult)
        End If
    End Sub

    ''' <summary>
    ''' Duplicate names are allowed unless the page passes False. Unlike ForceSelectedToSave,
    ''' exceptions from UpdateKeyword are logged and swallowed here, and the duplicate warning is
    ''' on.
    ''' </summary>
    Public Sub WB_KWUpdated(strID As String, Optional bAllowDuplicateNames As Boolean = True)
        Try
            UpdateKeyword(strID, bAllowDuplicateNames, True)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the edited element by its ID pattern and raises one EditorItemUpdated, or
    ''' GetOriginalKeywordName for a rejected or empty name. The element's HTML is cleaned first.
    ''' </summary>
    Private Sub UpdateKeyword(strID As String, bAllowDuplicateNames As Boolean, bShowDuplicateWarning As Boolean)
        Try
            ' Returns early for schedule links, schedule clauses, whole keyword rows and a missing
            ' document, none of which have editable content to send.
            If Not m_bEnableKeywordUpdate Then Exit Sub
            If strID.StartsWith("Sched_") Then Exit Sub

            If strID.StartsWith("ClsSchedule") Then
                Exit Sub
            End If
            If strID.StartsWith("KWRow_") Then
                Exit Sub
            End If
            If m_htmlDoc Is Nothing Then
                Exit Sub
            End If
            Dim strGuid As String
            Dim elem As HtmlElement = m_htmlDoc.GetElementById(strID)

            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                Dim hash As New Hashtable

                Dim strHTML As String
                ' Validation runs on a detached copy. The live element is rewritten only when
                ' cleaning changed something, so unchanged content is never reassigned.
                Dim temp As HtmlElement = m_htmlDoc.CreateElement("test")
                temp.InnerHtml = elem.InnerHtml
                strHTML = m_objTranslator.ValidateHTML(temp).InnerHtml
                If strHTML <> elem.InnerHtml Then
                    elem.InnerHtml = strHTML
                End If
                ' Branch order matters. A "U_Tpe" ending is tested before "CLA_", "Ttle_" and
                ' "KWName_", so "KWVal_abc_U_Tpe" is treated as a type and sends GUID "abc" with
                ' plain text as data.
                If strID.EndsWith("U_Tpe") Then
                    hash.Add("GUID", strID.Replace("_U_Tpe", "").Replace("KWVal_", ""))
                    hash.Add("data", elem.InnerText)
                    RaiseEvent EditorItemUpdated("Type", hash)
                ElseIf strID.Contains("CLA_") Then
                    hash.Add("GUID", strID.Replace("KWVal_CLA_", ""))
                    hash.Add("data", m_objTranslator.convertHTMLtoXML(elem))
                    RaiseEvent EditorItemUpdated("ClassificationUniversalKeyword", hash)

                ElseIf strID.Contains("Ttle_") Then

                    ' For a title, the entity ID serves as both GUID and EntID, and the data is
                    ' the plain text, not XML.
                    Dim strEntityID As String = strID.Replace("Ttle_", "")
                    hash.Add("GUID", strEntityID)
                    hash.Add("EntID", strEntityID)
                    hash.Add("data", elem.InnerText)
                    RaiseEvent EditorItemUpdated("EntityTitle", hash)

                ElseIf strID.StartsWith("KWName_") Then
                    Dim bAllowUpdate As Boolean = True
                    ' The duplicate check runs only when duplicates are disallowed. Its script
                    ' result is negated, so a truthy return from the page blocks the update.
                    If bAllowDuplicateNames = False Then
                        bAllowUpdate = Not m_htmlDoc.InvokeScript("IsDuplicateKeywordName", {strID})
                    End If
                    If bAllowUpdate Then
                        strGuid = strID.Replace("KWName_", "")

                        hash.Add("GUID", strGuid)

                        hash.Add("EntID", elem.GetAttribute("EntID"))
                        hash.Add("data", elem.InnerText)

                        ' An empty name element has Nothing as InnerText. It is not sent as a
                        ' name; the host is asked for the original name instead.
                        If elem.InnerText Is Nothing Then
                            RaiseEvent GetOriginalKeywordName(System.Guid.Parse(strGuid))
                        Else
                            RaiseEvent EditorItemUpdated("KeywordName", hash)
                        End If

                    Else
                        ' A rejected duplicate triggers a restore request only on the WB_KWUpdated
                        ' path. The ForceSelectedToSave path leaves the typed text in place.
                        If bShowDuplicateWarning Then
                            strGuid = strID.Replace("KWName_", "")
                            RaiseEvent GetOriginalKeywordName(System.Guid.Parse(strGuid))
                        End If
                    End If
                    ' The displayed name always ends with a colon after an edit, so "Colour"
                    ' becomes "Colour:". The data sent above was captured before the colon was
                    ' added.
                    If elem.InnerText IsNot Nothing AndAlso Not elem.InnerText.EndsWith(":") Then
                        elem.InnerText &= ":"
                    End If
                Else
                    ' Fallback for plain keyword values. After removing "KWVal_", every underscore
                    ' is removed, so "KWVal_ab_cd" gives "abcd".
                    strGuid = strID.Replace("KWVal_", "")

                    strGuid = strGuid.Replace("_", "")

                    hash.Add("GUID", strGuid)
                    hash.Add("EntID", elem.GetAttribute("EntID"))
                    ' Empty text sends data Nothing and innerText as an empty string, so handlers
                    ' can tell a cleared value from converted XML.
                    If Not String.IsNullOrEmpty(elem.InnerText) Then

                        hash.Add("data", m_objTranslator.convertHTMLtoXML(elem))
                        hash.Add("innerText", elem.InnerText)
                    Else
                        hash.Add("data", Nothing)
                        hash.Add("innerText", String.Empty)
                    End If
                    RaiseEvent EditorItemUpdated("KeywordValue", hash)

                End If
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
            ' Rethrows after logging so that callers decide: WB_KWUpdated swallows the exception,
            ' while ForceSelectedToSave lets it surface.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the name as given, with no cleaning and no trailing colon. A missing element is
    ''' ignored.
    ''' </summary>
    Public Sub UpdateKeywordName(objKeywordID As System.Guid, strKeywordName As String)
        Dim KWNameHtml As HtmlElement = m_htmlDoc.GetElementById("KWName_" & objKeywordID.ToString)
        If KWNameHtml IsNot Nothing Then
            KWNameHtml.InnerText = strKeywordName
        End If
    End Sub

    Public Sub WB_AddNewRow(strRowType As String)
        RaiseEvent AddNewRow(strRowType)
    End Sub

    ''' <summary>
    ''' Active only in Schedule editors with a non-null ID. The title is cleaned as in
    ''' UpdateKeyword, then sent as "ScheduleTitle" with "Ttle_" stripped from the GUID.
    ''' </summary>
    Public Sub WB_TitleUpdated(strID As String)
        If strID Is Nothing OrElse Not m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then Exit Sub
        Dim elem As HtmlElement = m_htmlDoc.GetElementById(strID)

        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            Dim hash As New Hashtable
            Dim strHTML As String

            Dim temp As HtmlElement = m_htmlDoc.CreateElement("test")
            temp.InnerHtml = elem.InnerHtml
            strHTML = m_objTranslator.ValidateHTML(temp).InnerHtml
            If strHTML <> elem.InnerHtml Then
                elem.InnerHtml = strHTML
            End If

            hash.Add("GUID", strID.Replace("Ttle_", ""))
            hash.Add("data", elem.InnerText)
            RaiseEvent EditorItemUpdated("ScheduleTitle", hash)

        End If

    End Sub

    ''' <summary>
    ''' Raises row events only when the row differs from the last one, so clicking the same row
    ''' twice raises nothing until the selection is cleared. The row element must exist for any
    ''' event to fire.
    ''' </summary>
    Public Sub WB_KWRowSelected(strRowID As String, strElementID As String)

        Dim strEntityID As String = ""
        Dim strKeywordID As String = ""
        Dim strClassificationNotation As String = ""
        Dim strGuidanceId As String = ""

        ' Nothing is normalised to empty so that the comparisons and Contains calls below never
        ' receive a null reference.
        If String.IsNullOrEmpty(strRowID) Then strRowID = ""
        If String.IsNullOrEmpty(strElementID) Then strElementID = ""
        m_strSelectedElementId = strElementID

        If strRowID <> m_strSelectedRowId Then
            m_strSelectedRowId = strRowID

            Dim elem As HtmlElement = m_htmlDoc.GetElementById(m_strSelectedRowId)

            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                ' A classification title row loses its prefix and has hyphens turned into
                ' underscores. "ClassificationItemTitle_A-1" is raised as "A_1" with bKeyword
                ' False.
                If m_strSelectedRowId.Contains("ClassificationItemTitle_") Then
                    'clicked on a classification keyword value
                    strClassificationNotation = m_strSelectedRowId.Replace("ClassificationItemTitle_", "")
                    strClassificationNotation = strClassificationNotation.Replace("-", "_")
                    RaiseEvent ClassificationItemSelected(strClassificationNotation, False)

                ElseIf m_strSelectedRowId.Contains("CLA_") Then
                    ' A classification keyword row follows the same pattern. "KWRow_CLA_A-1_U_Des"
                    ' becomes "A_1", raised with bKeyword True.
                    strClassificationNotation = m_strSelectedRowId.Replace("KWRow_CLA_", "")
                    strClassificationNotation = strClassificationNotation.Replace("_U_Des", "")
                    strClassificationNotation = strClassificationNotation.Replace("-", "_")
                    RaiseEvent ClassificationItemSelected(strClassificationNotation, True)

                ElseIf m_strSelectedRowId.Contains("AltClauseContentBlock_") Then
                    ' The remainder after "AltClauseContentBlock_" is raised as the guidance ID of
                    ' a heading.
                    strClassificationNotation = m_strSelectedRowId.Replace("AltClauseContentBlock_", "")
                    RaiseEvent HeadingSelected(strClassificationNotation)
                Else
                    If m_strSelectedRowId.Contains("ClsTtle_") Then
                        strEntityID = m_strSelectedRowId.Replace("ClsTtle_", "")
                        strGuidanceId = elem.GetAttribute("GuidanceID")
                    ElseIf m_strSelectedRowId.Contains("PEntsRow_") Then
                        strEntityID = m_strSelectedRowId.Replace("PEntsRow_", "")
                    Else
                        ' Any other row is a keyword row. "KWRow_ab_cd" gives keyword "abcd", and
                        ' the entity and guidance IDs come from the row's EntID and GuidanceID
                        ' attributes.
                        strKeywordID = m_strSelectedRowId.Replace("KWRow_", "")
                        strKeywordID = strKeywordID.Replace("_", "")
                        strEntityID = elem.GetAttribute("EntID")
                        strGuidanceId = elem.GetAttribute("GuidanceID")
                    End If
                    ' Project-detail editors also receive the raw row ID, before ElementSelected
                    ' is raised.
                    If m_objEditorType = ucOfficeMasterEditor.EditorTypes.ProjectDetails Then
                        RaiseEvent GenericItemClicked(m_strSelectedRowId)
                    End If

                    Dim objValidateActionAcceptType As ucOfficeMasterEditor.ValidateActionAcceptType = ucOfficeMasterEditor.ValidateActionAcceptType.None
                    ' The validate attribute selects the accept type: "true",
                    ' "true-acknowledgeonly", "true-omLocked" and "true-pendingAdd" each map to
                    ' one value. Any other value, or no attribute, leaves None.
                    Select Case elem.GetAttribute("validate")
                        Case "true" : objValidateActionAcceptType = ucOfficeMasterEditor.ValidateActionAcceptType.AcceptOrReject
                        Case "true-acknowledgeonly" : objValidateActionAcceptType = ucOfficeMasterEditor.ValidateActionAcceptType.Acknowledge
                        Case "true-omLocked" : objValidateActionAcceptType = ucOfficeMasterEditor.ValidateActionAcceptType.OfficeMasterLocked
                        Case "true-pendingAdd" : objValidateActionAcceptType = ucOfficeMasterEditor.ValidateActionAcceptType.PendingAddedClause
                    End Select
                    RaiseEvent ElementSelected(strEntityID, strKeywordID, strGuidanceId, objValidateActionAcceptType)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clearing the row lets the next click on any row raise events again, and makes AddGenericItem
    ''' append at the end of the table.
    ''' </summary>
    Public Sub WB_ClickedOutsideTable()
        m_strSelectedRowId = String.Empty
        RaiseEvent GenericItemClicked(Nothing)
    End Sub

    ''' <summary>
    ''' The ID is stored before the KWRow_ check, so whole rows still become the current selection
    ''' even though no event is raised for them.
    ''' </summary>
    Public Sub WB_KWSelected(value As String, bAllowFormatting As Boolean)
        If String.IsNullOrEmpty(value) Then value = ""
        m_strSelectedId = value
        If m_strSelectedId.StartsWith("KWRow_") Then
            Exit Sub
        End If
        Dim elem As HtmlElement = m_htmlDoc.GetElementById(m_strSelectedId)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            Dim strKeywordID As String = ""
            Dim strClassificationNotation As String = ""
            Dim strEntityId As String = ""
            Dim strGuidanceId As String = ""
            Dim bEditable As Boolean = bAllowFormatting

            ' Classification values reduce to the notation before "_U_", so "KWVal_CLA_A1_U_Des"
            ' gives "A1". The notation also serves as the guidance ID, and the ID is expected to
            ' contain "_U_".
            If m_strSelectedId.Contains("CLA_") Then
                strClassificationNotation = m_strSelectedId.Replace("KWVal_CLA_", "")
                strClassificationNotation = strClassificationNotation.Substring(0, strClassificationNotation.IndexOf("_U_"))
                strGuidanceId = strClassificationNotation

            ElseIf m_strSelectedId.Contains("Ttle_") Then
                strEntityId = m_strSelectedId.Replace("Ttle_", "")
                strGuidanceId = elem.GetAttribute("GuidanceID")

            ElseIf m_strSelectedId.Contains("_U_") Then
                strKeywordID = m_strSelectedId.Replace("KWVal_", "")
                strKeywordID = strKeywordID.Substring(0, strKeywordID.IndexOf("_U_"))
                strEntityId = elem.GetAttribute("EntID")
                strGuidanceId = elem.GetAttribute("GuidanceID")
            Else
                ' For names, formatting is turned off while bEditable keeps the caller's original
                ' value, so handlers see an editable but unformattable element.
                If m_strSelectedId.Contains("KWName_") Then
                    'Disable formatting if keyword name is selected
                    If bEditable Then bAllowFormatting = False
                End If
                strKeywordID = m_strSelectedId.Replace("KWVal_", "")
                strKeywordID = strKeywordID.Replace("KWName_", "")
                ' All underscores are dropped after the prefixes, so "KWName_ab_cd" gives "abcd".
                strKeywordID = strKeywordID.Replace("_", "")
                strEntityId = elem.GetAttribute("EntID")
                strGuidanceId = elem.GetAttribute("GuidanceID")
            End If

            RaiseEvent KeywordSelected(strClassificationNotation, strEntityId, strKeywordID, strGuidanceId, bAllowFormatting, bEditable)
            ' Schedule editors also get ElementSelected, always with the None accept type.
            If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
                RaiseEvent ElementSelected(strEntityId, strKeywordID, strGuidanceId, ucOfficeMasterEditor.ValidateActionAcceptType.None)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only hides the tooltip.
    ''' </summary>
    Public Sub WB_KWExclude(strID As String)
        WB_HideToolTip()
    End Sub

    Public Sub WB_KWUnPark(strID As String)
        WB_HideToolTip()
    End Sub

    ''' <summary>
    ''' Takes a KWExlude_ ID, raises SetKeywordStatus with the GUID and entity, and ignores type
    ''' rows ending in "U_Tpe". Classification IDs such as "KWExlude_CLA_A1_U_Des" give "A1" with an
    ''' empty entity ID.
    ''' </summary>
    Private Sub ChangeKeywordVisibility(strID As String, objNewStatus As Keyword.KeywordStatuses)
        Dim strGuid As String
        Dim bResult As Boolean = False
        Dim elem As HtmlElement = m_htmlDoc.GetElementById(strID)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing AndAlso Not strID.EndsWith("U_Tpe") Then
            If strID.Contains("CLA_") Then
                strGuid = strID.Replace("KWExlude_CLA_", "").Replace("_U_Des", "")
                RaiseEvent SetKeywordStatus(strGuid, objNewStatus, "", bResult)
                strGuid = strID.Replace("KWExlude_", "")
            ElseIf strID.Contains("_U_") Then
                ' The entity ID is read from the matching KWVal_ element, found by swapping the
                ' prefix on the same ID.
                strGuid = strID.Replace("KWExlude_", "")
                strGuid = strGuid.Substring(0, strGuid.IndexOf("_U_"))
                Dim strEntityID As String = String.Empty
                Dim elemKeyWord As HtmlElement = m_htmlDoc.GetElementById(strID.Replace("KWExlude_", "KWVal_"))
                If elemKeyWord IsNot Nothing Then
                    strEntityID = elemKeyWord.GetAttribute("EntID")
                End If
                RaiseEvent SetKeywordStatus(strGuid, objNewStatus, strEntityID, bResult)
            Else
                ' Without "_U_", the entity attribute is read from the KWExlude_ element itself.
                strGuid = strID.Replace("KWExlude_", "")
                Dim strEntityID As String = String.Empty
                Dim elemKeyWord As HtmlElement = m_htmlDoc.GetElementById(strID)
                If elemKeyWord IsNot Nothing Then
                    strEntityID = elemKeyWord.GetAttribute("EntID")
                End If
                RaiseEvent SetKeywordStatus(strGuid, objNewStatus, strEntityID, bResult)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Converts the element's offset into a position relative to the page by adding each
    ''' offsetParent's offset. For example, offset (10,5) inside a parent at (100,200) gives
    ''' (110,205), and scrollTop "50" then gives (110,155). The element must exist, and scrollTop
    ''' must parse as an integer.
    ''' </summary>
    Public Sub WB_KWShowMenu(strID As String, scrollTop As String)
        WB_HideToolTip()
        Dim strGUID As String = strID.Replace("KWExludeDrop_", "")

        Dim elem As HtmlElement = m_htmlDoc.GetElementById(strID)

        Dim rect As Rectangle = elem.OffsetRectangle

        Dim pos As Point = rect.Location
        Dim parent As HtmlElement = elem.OffsetParent
        While parent IsNot Nothing AndAlso parent.DomElement IsNot Nothing
            pos += parent.OffsetRectangle.Location
            parent = parent.OffsetParent
        End While

        ' The rectangle is re-read to get the element's size. Its location is then replaced by the
        ' computed position and its width widened by 20.
        rect = elem.OffsetRectangle
        rect.Width += 20
        pos.Y -= Integer.Parse(scrollTop)
        rect.Location = pos
        RaiseEvent ShowParkButtonPopupMenu(strGUID, rect)
    End Sub

    Public Sub WB_ElementUnselected(strElementID As String, bAllowFormatting As Boolean)
        RaiseEvent ElementUnselected(strElementID, bAllowFormatting)
    End Sub

    Public Sub WB_Debug(value As String)
    End Sub

    ''' <summary>
    ''' bSetTo is sent to the page as the string "True" or "False", not as a Boolean. Script errors
    ''' are logged and swallowed.
    ''' </summary>
    Friend Sub FormatSelection(strCommand As String, Optional bSetTo As Boolean = True)
        Try
            m_htmlDoc.InvokeScript("FormatSelection", {strCommand, CStr(bSetTo)})
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
        End Try

    End Sub

    Public Event FormatChange(strID As String, bSetTo As Boolean)

    ''' <summary>
    ''' "Reset" raises all six formatting states as False; the named commands forward bSetTo. Any
    ''' other command is ignored.
    ''' </summary>
    Public Sub WB_Formatting(strCommand As String, Optional bSetTo As Boolean = True)
        Select Case strCommand
            Case "Reset" : RaiseEvent FormatChange("Bold", False) : RaiseEvent FormatChange("Underline", False) : RaiseEvent FormatChange("Italic", False) : RaiseEvent FormatChange("StrikeThrough", False) : RaiseEvent FormatChange("Subscript", False) : RaiseEvent FormatChange("Superscript", False)
            Case "Bold" : RaiseEvent FormatChange("Bold", bSetTo)
            Case "Underline" : RaiseEvent FormatChange("Underline", bSetTo)
            Case "Italic" : RaiseEvent FormatChange("Italic", bSetTo)
            Case "StrikeThrough" : RaiseEvent FormatChange("StrikeThrough", bSetTo)
            Case "Subscript" : RaiseEvent FormatChange("Subscript", bSetTo)
            Case "Superscript" : RaiseEvent FormatChange("Superscript", bSetTo)
        End Select
    End Sub

    ''' <summary>
    ''' The office master ID is the ID with "Tag_" removed. If it is not a valid GUID, the parse
    ''' error is swallowed and no event is raised.
    ''' </summary>
    Public Sub WB_OMTagEdit(strID As String)
        Try
            Dim objOMID As System.Guid = System.Guid.Parse(strID.Replace("Tag_", ""))
            RaiseEvent OfficeMasterTags(objOMID)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every tag is followed by "; ", so ["a","b"] displays "a; b; " and an empty list clears the
    ''' text. Any exception is swallowed.
    ''' </summary>
    Public Sub SetTagInUI(OMID As Guid, strTags As List(Of String))
        Try
            If m_htmlDoc IsNot Nothing AndAlso m_htmlDoc.DomDocument IsNot Nothing Then
                Dim elem As HtmlElement = m_htmlDoc.GetElementById("TagVal_" & OMID.ToString)

                If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                    Dim strTagString As String = ""
                    For Each strTag As String In strTags
                        strTagString = strTagString & strTag & "; "
                    Next
                    elem.InnerText = strTagString
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The GUID drops "SBDrop_" and every underscore, but the element lookup keeps the underscores.
    ''' "SBDrop_abc_U_Lst" raises GUID "abcULst" positioned at "KWVal_abc_U_Lst". The ID is trimmed
    ''' first.
    ''' </summary>
    Public Sub WB_ShowSuperBox(strID As String, scrollTop As String, Optional scrollLeft As String = "0")
        Try
            Dim elemX As HtmlElement = m_htmlDoc.GetElementById(strID)
            strID = strID.Trim
            'I have added trim method call to avoid blank space that exists in some places.
            Dim strGUID As String = strID.Replace("SBDrop_", "")
            strGUID = strGUID.Replace("_", "")

            Dim strID2 As String = strID.Replace("SBDrop_", "")
            'Implemented above two lines in one line to make the code more cleaner
            Dim elem As HtmlElement = m_htmlDoc.GetElementById("KWVal_" & strID2)

            Dim rect As Rectangle = elem.OffsetRectangle

            Dim pos As Point = rect.Location
            Dim parent As HtmlElement = elem.OffsetParent
            While parent IsNot Nothing AndAlso parent.DomElement IsNot Nothing
                pos += parent.OffsetRectangle.Location
                parent = parent.OffsetParent
            End While

            rect = elem.OffsetRectangle
            rect.Width += 20

            pos.Y -= Integer.Parse(scrollTop)
            ' Horizontal scroll is also subtracted, defaulting to "0". Parse and lookup errors are
            ' logged by the surrounding Catch.
            pos.X -= Integer.Parse(scrollLeft)
            rect.Location = pos

            RaiseEvent ShowSuperbox(strGUID, rect)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same ID parsing and positioning as WB_ShowSuperBox, but with no trim, no horizontal scroll
    ''' and no exception handling.
    ''' </summary>
    Public Sub WB_ShowProjectInfoDropDown(strID As String, scrollTop As String)
        Dim elemX As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim strGUID As String = strID.Replace("SBDrop_", "")
        strGUID = strGUID.Replace("_", "")

        Dim strID2 As String = strID.Replace("SBDrop_", "")
        'Implemented above two lines in one line to make the code more cleaner
        Dim elem As HtmlElement = m_htmlDoc.GetElementById("KWVal_" & strID2)

        Dim rect As Rectangle = elem.OffsetRectangle

        Dim pos As Point = rect.Location
        Dim parent As HtmlElement = elem.OffsetParent
        While parent IsNot Nothing AndAlso parent.DomElement IsNot Nothing
            pos += parent.OffsetRectangle.Location
            parent = parent.OffsetParent
        End While

        rect = elem.OffsetRectangle
        rect.Width += 20

        pos.Y -= Integer.Parse(scrollTop)
        rect.Location = pos


        RaiseEvent ShowGeneralDetailsDropDown(strGUID, rect)

    End Sub

    ''' <summary>
    ''' Does nothing without an href. A "||missing||" marker in the parent ID is removed and
    ''' reported as bMissingFlag, and the stripped parent ID is the one passed on in ShowSuperPanel.
    ''' </summary>
    Public Sub WB_ATagSelected(strSelectedId As String, strParentID As String, strHref As String, strDisplayText As String, strScrollTop As String, bReadOnly As Boolean)

        If Not String.IsNullOrEmpty(strHref) Then
            Dim bMissingFlag As Boolean = False
            If strParentID.Contains("||missing||") Then
                strParentID = strParentID.Replace("||missing||", "")
                bMissingFlag = True
            End If

            Dim elem As HtmlElement
            ' Parked-entity parents are looked up as given. Other parents get "KWVal_" prepended,
            ' and an empty parent falls back to the current selection with "KWVal_" removed.
            If Not String.IsNullOrEmpty(strParentID) AndAlso strParentID.StartsWith("PEntsVal_") Then
                elem = m_htmlDoc.GetElementById(strParentID)
            Else
                If String.IsNullOrEmpty(strParentID) Then
                    strParentID = m_strSelectedId.Replace("KWVal_", "")
                End If
                elem = m_htmlDoc.GetElementById("KWVal_" & strParentID)
            End If
            If elem IsNot Nothing Then

                Dim rect As Rectangle = elem.OffsetRectangle

                Dim pos As Point = rect.Location
                Dim parent As HtmlElement = elem.OffsetParent
                While parent IsNot Nothing AndAlso parent.DomElement IsNot Nothing
                    pos += parent.OffsetRectangle.Location
                    parent = parent.OffsetParent
                End While

                rect = elem.OffsetRectangle
                rect.Width += 20

                pos.Y -= Integer.Parse(strScrollTop)
                rect.Location = pos

                RaiseEvent ShowSuperPanel(strSelectedId, strParentID, strHref, strDisplayText, rect, bReadOnly, bMissingFlag)
            End If
        End If

    End Sub


    ''' <summary>
    ''' WorkSection editors forward every entity link. System editors act only on "Sched_" links,
    ''' raising ShowSchedule with the prefix removed; other editor types ignore the call.
    ''' </summary>
    Public Sub WB_ATagEntityLink(strId As String, strDisplayText As String)
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
            RaiseEvent ScrollToEntityInAnotherEditor(strId)
        ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Then
            If strId.StartsWith("Sched_") Then
                RaiseEvent ShowSchedule(strId.Replace("Sched_", ""))
            End If
        End If
    End Sub

    Public Sub WB_ViewUserComment(ByVal strEntityID As String, ByVal strElementID As String)
        RaiseEvent ViewUserComment(strEntityID, strElementID)
    End Sub

    Public Sub WB_TextSelected(bSelected As Boolean)
        RaiseEvent TextSelected(bSelected)
    End Sub

    Public Sub WB_UpdateFormattingToolbar(bAllowFormatting As Boolean)
        RaiseEvent UpdateFormattingToolbar(bAllowFormatting)
    End Sub

    ''' <summary>
    ''' Schedule editors show tooltips only while the optional info column is visible.
    ''' </summary>
    Public Sub WB_ShowToolTip(strItemType As String, intX As Integer, intY As Integer, intWidth As Integer, intHeight As Integer)

        Dim objLocation As New Rectangle(intX, intY, intWidth, intHeight)
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
            If ShowOptionalInfoColumn Then
                RaiseEvent ShowToolTip(strItemType, objLocation)
            End If
        Else
            RaiseEvent ShowToolTip(strItemType, objLocation)
        End If
    End Sub

    Public Sub WB_HideToolTip()
        RaiseEvent HideToolTip()
    End Sub

    Public Sub WB_ClearAllContractProperties()
        RaiseEvent ClearAllContractProperties()
    End Sub

    ''' <summary>
    ''' Clears the row selection, then raises GenericItemClicked with Nothing before
    ''' HeadingMouseDown.
    ''' </summary>
    Public Sub WB_HeadingMouseDown()
        m_strSelectedRowId = String.Empty
        RaiseEvent GenericItemClicked(Nothing)
        RaiseEvent HeadingMouseDown()
    End Sub

#Region "HTML Dom Manipulations"

    ''' <summary>
    ''' Runs only in System, WorkSection and Clause editors and returns False otherwise. The page is
    ''' given the "Ttle_" element ID and a False placeholder, and its return value is converted to
    ''' Boolean.
    ''' </summary>
    Public Function ScrollToEntity(strEntityID As String) As Boolean
        Dim bResult As Boolean = False
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Or m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Or m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
            bResult = m_htmlDoc.InvokeScript("scrollToEntity", {"Ttle_" & strEntityID, bResult})
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Runs only in System and WorkSection editors, passing both the entity title ID and the
    ''' keyword value ID to the page.
    ''' </summary>
    Public Function ScrollToKeyword(strParentEntityID As String, strKeywordID As String) As Boolean
        Dim bResult As Boolean = False
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Or m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
            bResult = m_htmlDoc.InvokeScript("scrollToKeyword", {"Ttle_" & strParentEntityID, "KWVal_" & strKeywordID, bResult})
        End If
        Return bResult
    End Function


    ''' <summary>
    ''' Writes plain text to the KWVal_ element. The KWModified_ element is updated only when
    ''' metadata is supplied and the value element exists.
    ''' </summary>
    Public Sub UpdateProjectDetailsProperty(strId As String, strValue As String, Optional strMetaData As String = "")


        Dim elem As HtmlElement
        elem = m_htmlDoc.GetElementById("KWVal_" & strId)


        If elem IsNot Nothing Then
            elem.InnerText = strValue
            If Not String.IsNullOrEmpty(strMetaData) Then
                elem = m_htmlDoc.GetElementById("KWModified_" & strId)
                If elem IsNot Nothing Then
                    elem.InnerText = strMetaData
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns an empty string when there is no document or no element. A positive limit truncates,
    ''' so limit 5 on "Concrete" gives "Concr"; zero or a negative limit returns the full text.
    ''' </summary>
    Friend Function GetKeywordValueInnerText(strID As String, Optional intLimitLength As Integer = 0) As String
        Dim strInnerText As String = String.Empty

        If m_htmlDoc Is Nothing Then Return strInnerText

        Dim elem As HtmlElement = m_htmlDoc.GetElementById("KWVal_" & strID)
        If elem IsNot Nothing Then
            strInnerText = elem.InnerText
        End If

        If intLimitLength > 0 AndAlso Not String.IsNullOrEmpty(strInnerText) AndAlso strInnerText.Length > intLimitLength Then
            strInnerText = strInnerText.Substring(0, intLimitLength)
        End If
        Return strInnerText

    End Function

    ''' <summary>
    ''' Removes the content block, then the title block, then refreshes heading visibility. AddItem
    ''' relies on this to replace an existing entity.
    ''' </summary>
    Friend Sub RemoveEntity(strID As String)
        m_htmlDoc.InvokeScript("removeRow", {"SystemContentBlock_" & strID})
        m_htmlDoc.InvokeScript("removeRow", {"SystemTitleBlock_" & strID})
        m_htmlDoc.InvokeScript("updateHeadingVisibility")
    End Sub

    Friend Sub RemoveClassificationItem(strNotation As String)
        m_htmlDoc.InvokeScript("removeRow", {"ClassificationItemTitle_" & strNotation})
        m_htmlDoc.InvokeScript("removeRow", {"ClassificationItem_" & strNotation})
    End Sub

    ''' <summary>
    ''' Deletes the selected row and clears the selection, so a second call does nothing.
    ''' </summary>
    Friend Sub RemoveGenericItem()
        If Not String.IsNullOrEmpty(m_strSelectedRowId) Then
            m_htmlDoc.InvokeScript("removeRow", {m_strSelectedRowId})
            m_strSelectedRowId = String.Empty
        End If
    End Sub


    ''' <summary>
    ''' The status goes to the page as an integer, together with the current hidden-keyword flag.
    ''' </summary>
    Friend Sub SetKeywordVisibility(strID As String, objKeywordStatus As Keyword.KeywordStatuses)
        m_htmlDoc.InvokeScript("setKeywordVisibility", {strID, ShowHiddenKeywords, Convert.ToInt32(objKeywordStatus)})
    End Sub

    ''' <summary>
    ''' Component keywords have their value box hidden; otherwise it is shown.
    ''' </summary>
    Friend Sub SetKeywordComponentState(keywordID As String, isComponent As Boolean)
        If (isComponent) Then
            m_htmlDoc.InvokeScript("hideValueBox", {keywordID})
        Else
            m_htmlDoc.InvokeScript("showValueBox", {keywordID})
        End If

    End Sub


    ''' <summary>
    ''' Inserts the row HTML after the element whose ID is given.
    ''' </summary>
    Private Sub AddTableRow(strPrevID As String, strHtml As String)
        m_htmlDoc.InvokeScript("addRow", {strPrevID, strHtml})
    End Sub

    Private Sub AddTableRowAtEnd(strHtml As String)
        m_htmlDoc.InvokeScript("addRowToEndOfTable", {strHtml})

    End Sub

    ''' <summary>
    ''' Schedule editors write the value into ClsTpe_ only when it differs, and bShow is not used
    ''' there. Other editors toggle the row "KWRow_&lt;id&gt;_U_Tpe" and do not use strValue.
    ''' </summary>
    Friend Sub UpdateTypeKeyword(strID As String, bShow As Boolean, strValue As String)

        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
            Dim elem As HtmlElement = m_htmlDoc.GetElementById("ClsTpe_" & strID)
            If elem IsNot Nothing AndAlso elem.InnerText <> strValue Then
                elem.InnerText = strValue
            End If

        Else

            Dim strID2 As String = strID & "_U_Tpe"
            m_htmlDoc.InvokeScript("toggleTypeKeyword", {"KWRow_" & strID2, bShow})
        End If
    End Sub


    ''' <summary>
    ''' Translates XML into one new element and inserts it next to an anchor that depends on the
    ''' editor type. The page's bindings and toggles are then refreshed. An existing entity is
    ''' replaced or left alone according to replaceIfExists.
    ''' </summary>
    Friend Sub AddItem(elemXML As System.Xml.XmlReader, strElementID As String, strInsertAfterElementID As String, objElementType As ucOfficeMasterEditor.ElementTypes, replaceIfExists As Boolean)
        Try
            Dim elem As HtmlElement = Nothing
            Dim elemNew As HtmlElement = Nothing
            Dim strHMTL As String
            Dim loc As HtmlElementInsertionOrientation = Windows.Forms.HtmlElementInsertionOrientation.AfterEnd
            If objElementType = ucOfficeMasterEditor.ElementTypes.Entity Then
                Dim elemExists As HtmlElement = m_htmlDoc.GetElementById("SystemContentBlock_" & strElementID)
                If elemExists IsNot Nothing AndAlso elemExists.DomElement IsNot Nothing Then

                    ' When the entity exists and replacement is off, the method returns before any
                    ' insertion or refresh.
                    If replaceIfExists Then
                        RemoveEntity(strElementID)
                    Else
                        Exit Sub
                    End If
                End If
            End If
            If Not String.IsNullOrEmpty(strInsertAfterElementID) Then
                elem = m_htmlDoc.GetElementById(strInsertAfterElementID)
            End If
            ' A missing anchor falls back to mainDiv. WorkSection editors then insert at its
            ' start, while others keep AfterEnd unless changed below.
            If elem Is Nothing Then
                elem = m_htmlDoc.GetElementById("mainDiv")
                If m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
                    loc = Windows.Forms.HtmlElementInsertionOrientation.AfterBegin
                End If
            End If
            ' Schedule editors insert at the start of the target when no anchor is given, and
            ' after it otherwise.
            If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
                If String.IsNullOrEmpty(strInsertAfterElementID) Then
                    loc = HtmlElementInsertionOrientation.AfterBegin
                Else

                    If strInsertAfterElementID.StartsWith("SystemContentBlock") Then
                        loc = HtmlElementInsertionOrientation.AfterEnd
                    Else
                        loc = HtmlElementInsertionOrientation.AfterEnd
                    End If
                End If
            ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.System OrElse m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
                ' In System and Clause editors, an "Ents_x" anchor redirects insertion to the
                ' start of its child "HeadingItem_x". A heading holding a single space is emptied
                ' first.
                If Not String.IsNullOrEmpty(strInsertAfterElementID) AndAlso strInsertAfterElementID.StartsWith("Ents_") Then
                    loc = HtmlElementInsertionOrientation.AfterBegin
                    elem = elem.Children(strInsertAfterElementID.Replace("Ents_", "HeadingItem_"))
                    If elem.InnerText = " " Then elem.InnerText = ""
                ElseIf String.IsNullOrEmpty(strInsertAfterElementID) Then
                    ' With no anchor, insertion goes to the start of "HeadingItem_0" rather than
                    ' mainDiv.
                    If elem.Id = "mainDiv" Then
                        elem = m_htmlDoc.GetElementById("HeadingItem_0")
                        If elem.InnerText = " " Then elem.InnerText = ""
                    End If
                    loc = HtmlElementInsertionOrientation.AfterBegin
                End If
            End If

            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                strHMTL = m_objTranslator.convertXMLtoHTML(elemXML, -1, False, m_intCurrentServiceLevel)

                If String.IsNullOrEmpty(strHMTL) Then Exit Sub

                ' The HTML is parsed inside a temporary span. Schedule editors insert the whole
                ' span, while other editors insert only its first child, so any further top-level
                ' elements are dropped.
                elemNew = m_htmlDoc.CreateElement("span")
                elemNew.InnerHtml = strHMTL

                Dim temp As HtmlElement
                If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
                    temp = elemNew
                    elem.InsertAdjacentElement(loc, temp)
                Else
                    temp = elemNew.FirstChild
                    elem.InsertAdjacentElement(loc, temp)
                End If
            End If

            ' This refresh runs even when no anchor element was found, as long as no exception
            ' occurred.
            m_htmlDoc.InvokeScript("UpdateBindings")
            m_htmlDoc.InvokeScript("toggleOptionalColumn", {ShowOptionalInfoColumn})
            m_htmlDoc.InvokeScript("toggleHiddenKeywords", {ShowHiddenKeywords})
            If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Or m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
                m_htmlDoc.InvokeScript("toggleClauseNumbers", {ShowClauseNumbers})
                m_htmlDoc.InvokeScript("updateHeadingVisibility")
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a keyword row after an existing anchor and focuses the new name in System and
    ''' WorkSection editors. Without an anchor, for example when that keyword was deleted, nothing
    ''' happens and nothing is refreshed.
    ''' </summary>
    Friend Sub AddKeywordItem(elemXML As System.Xml.XmlReader, strElementID As String, strInsertAfterElementID As String, strEntityID As String, intBulletOverried As Integer)
        Try
            Dim elem As HtmlElement = Nothing
            Dim elemNew As HtmlElement = Nothing
            Dim strHMTL As String
            Dim loc As HtmlElementInsertionOrientation = Windows.Forms.HtmlElementInsertionOrientation.AfterEnd


            If Not String.IsNullOrEmpty(strInsertAfterElementID) Then
                elem = m_htmlDoc.GetElementById(strInsertAfterElementID)
            End If
            If elem Is Nothing Then
                'or - a keyword has been deleted
                Exit Sub
            End If

            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                strHMTL = m_objTranslator.convertXMLtoHTML(elemXML, intBulletOverried, False, m_intCurrentServiceLevel)
                Dim strKeywordID As String = elemXML.GetAttribute(0)
                If String.IsNullOrEmpty(strHMTL) Then Exit Sub

                ' Only empty EntID attributes are filled: EntID="" becomes EntID="e1" for entity
                ' "e1", while populated attributes are left alone.
                If Not String.IsNullOrEmpty(strEntityID) Then
                    strHMTL = strHMTL.Replace("EntID=""""", "EntID=""" & strEntityID & """")
                End If

                AddTableRow(strInsertAfterElementID, strHMTL)

            End If


            m_htmlDoc.InvokeScript("UpdateBindings")
            m_htmlDoc.InvokeScript("toggleOptionalColumn", {ShowOptionalInfoColumn})
            m_htmlDoc.InvokeScript("toggleHiddenKeywords", {ShowHiddenKeywords})
            If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Then
                m_htmlDoc.InvokeScript("toggleClauseNumbers", {ShowClauseNumbers})
                m_htmlDoc.InvokeScript("setFocusOnKeyword", {"KWName_" & strElementID, True})

            ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
                m_htmlDoc.InvokeScript("setFocusOnKeyword", {"KWName_" & strElementID, True})
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts after the selected row, or appends to the end of the table when nothing is selected.
    ''' A null reader or empty HTML does nothing.
    ''' </summary>
    Friend Sub AddGenericItem(elemXML As System.Xml.XmlReader)
        Try
            Dim elem As HtmlElement = Nothing
            Dim elemNew As HtmlElement = Nothing
            Dim strHMTL As String

            If elemXML Is Nothing Then Exit Sub
            strHMTL = m_objTranslator.convertXMLtoHTML(elemXML, -1, False, m_intCurrentServiceLevel)
            If String.IsNullOrEmpty(strHMTL) Then Exit Sub

            If String.IsNullOrEmpty(m_strSelectedRowId) Then
                AddTableRowAtEnd(strHMTL)
            Else
                AddTableRow(m_strSelectedRowId, strHMTL)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to the current selection, then reduces any element ID to its GUID, so
    ''' "KWVal_&lt;guid&gt;_2" targets "KWName_&lt;guid&gt;".
    ''' </summary>
    Friend Sub UpdatedKeywordName(strKeywordID As String, strValue As String)
        Dim strElemID As String
        Dim elem As HtmlElement

        If String.IsNullOrEmpty(strKeywordID) Then strKeywordID = m_strSelectedId
        strElemID = "KWName_" & returnGUIDfromHTMLID(strKeywordID)
        elem = m_htmlDoc.GetElementById(strElemID)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            elem.InnerText = strValue
        End If
    End Sub


    ''' <summary>
    ''' Skips XML whose root is "Txt". A Nothing XML empties the value, and the HTML is written only
    ''' when it differs. Optional info is pushed to the KWModified_ cell with newlines converted to
    ''' &lt;BR&gt;.
    ''' </summary>
    Friend Sub UpdatedKeyword(kwXML As XElement, Optional strKeywordID As String = "", Optional strOptionalInfo As String = "", Optional bFocus As Boolean = False, Optional bForceUnSelect As Boolean = False)
        If kwXML Is Nothing OrElse kwXML.Name <> "Txt" Then
            Dim strElemID As String
            Dim elem As HtmlElement

            If String.IsNullOrEmpty(strKeywordID) Then strKeywordID = m_strSelectedId
            strElemID = "KWVal_" & returnGUIDfromHTMLID(strKeywordID)
            elem = m_htmlDoc.GetElementById(strElemID)
            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then

                Dim strHTML As String = ""
                If kwXML IsNot Nothing Then
                    strHTML = m_objTranslator.convertXMLtoHTML(kwXML.CreateReader, -1, False, m_intCurrentServiceLevel)
                End If
                If elem.InnerHtml <> strHTML Then
                    elem.InnerHtml = strHTML
                End If

                If Not String.IsNullOrEmpty(strOptionalInfo) Then
                    strOptionalInfo = strOptionalInfo.Replace(System.Environment.NewLine, "<BR>")
                    m_htmlDoc.InvokeScript("updateOptionalInfoColumn", {strElemID.Replace("KWVal_", "KWModified_"), strOptionalInfo})
                    m_htmlDoc.InvokeScript("toggleOptionalColumn", {ShowOptionalInfoColumn})
                    m_htmlDoc.InvokeScript("toggleHiddenKeywords", {ShowHiddenKeywords})
                    If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Then
                        m_htmlDoc.InvokeScript("toggleClauseNumbers", {ShowClauseNumbers})
                    ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
                        ' Schedule meta info is single-line, so the <BR> tags just added are
                        ' turned into spaces there.
                        strOptionalInfo = strOptionalInfo.Replace("<BR>", " ")
                        m_htmlDoc.InvokeScript("updateSchduleMetaInfo", {strElemID, strOptionalInfo})
                    End If
                End If
                If bFocus Then
                    elem.Focus()
                End If
                ' Asks the page to clear the selected state of the value element after the update.
                If bForceUnSelect Then
                    m_htmlDoc.InvokeScript("updateUnSelected", {strElemID})
                End If

            End If
        End If

    End Sub

    Friend Sub SetKeywordBulletStyle(strID As String, intBulletLevel As Integer)
        m_htmlDoc.InvokeScript("setKeywordBulletStyle", {"KWBullet_" & strID, intBulletLevel})
    End Sub


    ''' <summary>
    ''' Swaps a path segment in the icon's src to show the draft office-master image, and removes
    ''' the Tag_ element's inline style.
    ''' </summary>
    Friend Sub UpdateEntityAsOM(strGUID As String)
        Dim elem As HtmlElement = m_htmlDoc.GetElementById("OMicon_" & strGUID)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            Dim strImgSrc As String = elem.GetAttribute("src")

            elem.SetAttribute("src", strImgSrc.Replace("quavovex-resources", "office-masters-draft"))

        End If
        elem = m_htmlDoc.GetElementById("Tag_" & strGUID)
        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            elem.Style = ""

        End If

    End Sub


    Friend Sub UpdatedEntityTitle(strGUID As String, strNewTitle As String, strSuffix As String)
        Dim elem As HtmlElement
        elem = m_htmlDoc.GetElementById("Ttle_" & strGUID)
        ' In System editors the title text lives in a child of the Ttle_ element addressed by the
        ' GUID.
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System AndAlso elem IsNot Nothing Then
            elem = elem.Children(strGUID)
        End If

        If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
            Dim strHMTL As String = ""
            ' Trailing whitespace is trimmed, and a null or empty title clears the text.
            If Not String.IsNullOrEmpty(strNewTitle) Then

                strHMTL = strNewTitle
                strHMTL = strHMTL.TrimEnd()
            End If
            elem.InnerText = strHMTL

            ' The next sibling always gets a leading space, so suffix "(2)" shows " (2)" and a
            ' null suffix shows a single space.
            If strSuffix Is Nothing Then strSuffix = ""
            elem = elem.NextSibling
            If elem IsNot Nothing AndAlso elem.DomElement IsNot Nothing Then
                elem.InnerText = " " & strSuffix
            End If
        End If
    End Sub

    Friend Sub SetEntityVisibility(strGUID As String, objEntity As DorvaBex.Entity)
        m_htmlDoc.InvokeScript("setEntityVisibility", {strGUID, Convert.ToInt32(objEntity.Status), ShowHiddenKeywords})
    End Sub

    Friend Sub refreshScheduleTextVisibility(strGUID As String, objEntity As DorvaBex.Entity)
        m_htmlDoc.InvokeScript("refreshScheduleTextVisability", {strGUID})
    End Sub

    ''' <summary>
    ''' The flag changes only when a document exists. Without one, the old value stays and the next
    ''' LoadEditor applies it.
    ''' </summary>
    Friend Sub ToggleOptionalColumn(bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleOptionalColumn", {bVisible})
            ShowOptionalInfoColumn = bVisible
        End If
    End Sub

    Friend Sub SetScheduleTextVisability(strGUID As String, objSLI As DorvaBex.ScheduleLinkInfo)
        ' "%1" appears twice and both occurrences are replaced by the schedule ID. The title is
        ' HTML-encoded, so "Doors & Windows" becomes "Doors &amp; Windows".
        Dim strHTML As String = "As <a class='scheduleTitle' href='nbso://RlEnt?id=%1' id='Sched_%1'>%2</a>"
        If Not objSLI.IsExcluded Then
            strHTML = strHTML.Replace("%1", objSLI.ScheduleID.ToString)
            strHTML = strHTML.Replace("%2", System.Net.WebUtility.HtmlEncode(objSLI.ScheduleLink.Title))
        Else
            ' Excluded links send an empty HTML string, and the visibility flag given to the page
            ' is False.
            strHTML = ""
        End If
        m_htmlDoc.InvokeScript("setScheduleTextVisability", {strGUID, Not objSLI.IsExcluded, strHTML})
    End Sub

    Friend Sub ToggleHiddenKeywords(bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleHiddenKeywords", {bVisible})
            ShowHiddenKeywords = bVisible
        End If
    End Sub

    Friend Sub ToggleClauseNumbers(bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleClauseNumbers", {bVisible})
            ShowClauseNumbers = bVisible
        End If
    End Sub

    Friend Sub UnParkMenuClosed()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("unParkMenuClosed")
        End If
    End Sub



    Friend Sub InsertHyperlink()
        ' The page is asked twice with arguments 1 and 0. If either answer is true, the existing
        ' link is edited; otherwise a new link is made from the selection.
        Dim bIsInLink As Boolean = m_htmlDoc.InvokeScript("SelectionInHyperLink", {1})
        Dim bIsHoldingLink As Boolean = m_htmlDoc.InvokeScript("SelectionInHyperLink", {0})
        Dim frm As ElteNex.frmAddGuidanceLink
        If bIsInLink Or bIsHoldingLink Then
            ' The unquoted target=_blank is quoted so that XElement.Parse accepts the page's HTML.
            Dim elemXML As XElement = XElement.Parse(CStr(m_htmlDoc.InvokeScript("GetLinkHTML", {bIsInLink})).Replace("target=_blank", "target=""_blank"""))
            Dim intType As Integer = 0
            ' A missing or non-numeric quavovexTpe is treated as link type 1.
            If Not Integer.TryParse(CStr(elemXML.Attribute("quavovexTpe")), intType) Then
                intType = 1
            End If

            frm = New ElteNex.frmAddGuidanceLink(CStr(elemXML.Attribute("quavovexID")), elemXML.Value, intType, True)
        Else
            Dim strHTML As String = CStr(m_htmlDoc.InvokeScript("GetSelectedHTML"))
            ' Selections containing markup are refused. "a <b>x</b>" matches the pattern, while "a
            ' < b" does not, because the character after "<" is a space.
            If System.Text.RegularExpressions.Regex.IsMatch(strHTML, "<\S+>") Then
                'html has been selected - do not allow
                MsgBox("Sorry. This selection is not valid for inserting a link", MsgBoxStyle.Exclamation, "Add link")

                Exit Sub
            End If
            frm = New ElteNex.frmAddGuidanceLink(strHTML, True)
        End If


        Try
            ' Keyword updates are suspended while the dialog is open. The flag is restored before
            ' InsertLink and again in Finally, which also disposes the form whatever the outcome.
            m_bEnableKeywordUpdate = False
            If frm.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrEmpty(frm.LinkLocation) Then
                Dim strLocation As String = frm.LinkLocation
                If frm.LinkType = ElteNex.Enums.modEnum.ExternalLinkType.EmailAddress Then
                    ' Email links get exactly one "mailto:" prefix, because any existing prefix is
                    ' removed before it is added.
                    strLocation = "mailto:" & strLocation.Replace("mailto:", "")
                End If
                If frm.LinkType = ElteNex.Enums.modEnum.ExternalLinkType.ExternalWebLink AndAlso Not (strLocation.StartsWith("http://") OrElse strLocation.StartsWith("https://")) Then
                    strLocation = "http://" & strLocation
                End If
                m_bEnableKeywordUpdate = True
                m_htmlDoc.InvokeScript("InsertLink", {strLocation, frm.DisplayText, 0, frm.LinkType, 0, bIsInLink})
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
        Finally
            m_bEnableKeywordUpdate = True
            frm.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' "MoveAfterKeywordID" sets bMoveAfter False and "MoveBeforeKeywordID" sets it True. Both are
    ''' passed to the page as-is, and the After key wins when both are present. Neither key throws.
    ''' The sender must be a Keyword, and both moved rows then receive their new bullet levels.
    ''' </summary>
    Public Sub MoveKeywordUpDown(objSender As Object, objUserInfo As Hashtable)
        Dim strAdjacentID As String
        Dim strMoveID As String
        Dim bMoveAfter As Boolean
        If objUserInfo.ContainsKey("MoveAfterKeywordID") AndAlso objUserInfo("MoveAfterKeywordID") IsNot Nothing Then
            strAdjacentID = objUserInfo("MoveAfterKeywordID").ToString
            bMoveAfter = False
        ElseIf objUserInfo.ContainsKey("MoveBeforeKeywordID") AndAlso objUserInfo("MoveBeforeKeywordID") IsNot Nothing Then
            strAdjacentID = objUserInfo("MoveBeforeKeywordID").ToString
            bMoveAfter = True
        Else
            Throw New Exception("Invalid arguments")
        End If

        strMoveID = CType(objSender, DorvaBex.Keyword).KeywordID.ToString

        m_htmlDoc.InvokeScript("moveKeyword", {"KWRow_" & strAdjacentID, "KWRow_" & strMoveID, bMoveAfter})
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", {strMoveID, objUserInfo("BulletLevel")})
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", {strAdjacentID, objUserInfo("AdjacentBulletLevel")})
    End Sub

    ''' <summary>
    ''' Applies the keyword's level, then each child hashtable's level in order. The first-level
    ''' value boxes named in the hashtable are hidden or shown when their IDs are non-empty.
    ''' </summary>
    Public Sub PromoteDemoteKeyword(objSender As Object, objUserInfo As Hashtable)
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", {objUserInfo("KeywordID").ToString, objUserInfo("BulletLevel")})
        For Each objChildKW As Hashtable In objUserInfo("ChildKeywords")
            m_htmlDoc.InvokeScript("promoteDemoteKeyword", {objChildKW("ChildKeywordID").ToString, objChildKW("ChildBulletLevel")})
        Next
        If Not String.IsNullOrEmpty(objUserInfo("Hide1stLevelKeywordValueID")) Then m_htmlDoc.InvokeScript("hideValueBox", {objUserInfo("Hide1stLevelKeywordValueID")})
        If Not String.IsNullOrEmpty(objUserInfo("Show1stLevelKeywordValueID")) Then m_htmlDoc.InvokeScript("showValueBox", {objUserInfo("Show1stLevelKeywordValueID")})

    End Sub


    ''' <summary>
    ''' Reduces an element ID or a bare GUID to the GUID. If an underscore appears in the second
    ''' half of the string, the first one there and everything after it are dropped. Then everything
    ''' up to each remaining underscore is stripped. Example: "KWVal_" plus a 36-character GUID plus
    ''' "_2" is 44 characters long, so the check starts at index 22, finds "_2" and trims it; the
    ''' loop then removes "KWVal_". A bare GUID has no underscore and is returned unchanged, and an
    ''' empty string returns empty.
    ''' </summary>
    Private Function returnGUIDfromHTMLID(strhtmlID As String) As String

        Dim strTemp As String = strhtmlID
        ' Integer division sets the search start, so a 45-character ID is checked from index 22.
        If strTemp.Substring(strTemp.Length \ 2).Contains("_") Then strTemp = strTemp.Substring(0, strTemp.IndexOf("_", strTemp.Length \ 2))

        While strTemp.Contains("_")
            strTemp = strTemp.Substring(strTemp.IndexOf("_") + 1)
        End While

        Return strTemp
    End Function

    Friend Sub InsertNewSymbol(strCommand As String)
        Try

            m_htmlDoc.InvokeScript("insertSymbol", {strCommand})
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Information, ex.Message)
        End Try

    End Sub

#Region "Injected Validate Actions"

    ''' <summary>
    ''' The methods in this region run page scripts only when a document is loaded, and otherwise do
    ''' nothing or return False or an empty string.
    ''' </summary>
    Public Sub ClauseSwitchToUser(objEntityID As Guid)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClauseSwitchToUser", {objEntityID.ToString})
        End If
    End Sub

    Public Sub KeywordSwitchToUser(objKeywordID As Guid)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("KeywordSwitchToUser", {objKeywordID.ToString})
        End If
    End Sub

    Public Sub ShowClauseValidateFlags(objEntityID As Guid, strTooltipHeading As String, strTooltipBody As String)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ShowClauseValidateFlags", {objEntityID.ToString, strTooltipHeading, strTooltipBody})
        End If
    End Sub

    Public Sub ClearClauseValidateFlags(objEntityID As Guid)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearClauseValidateFlags", {objEntityID.ToString})
        End If
    End Sub

    Public Sub ClearKeywordValidateFlags(objKeywordID As Guid)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearKeywordValidateFlags", {objKeywordID.ToString})
        End If
    End Sub

    Public Sub KeywordAcceptChange(objKeywordID As Guid, strNewID As String, strNewTitle As String, strNewValue As String, bAdded As Boolean, strInsertAfterKeywordID As String, intLevel As Integer, strLastModifiedMetaData As String)

        If m_htmlDoc IsNot Nothing Then
            ' The argument order must match the page's KeywordAcceptChange parameters: ID, new ID,
            ' title, value, added flag, insert-after ID, level and metadata.
            m_htmlDoc.InvokeScript("KeywordAcceptChange", {objKeywordID.ToString, strNewID, strNewTitle, strNewValue, bAdded, strInsertAfterKeywordID, intLevel, strLastModifiedMetaData})
        End If
    End Sub

    Public Sub ClauseAcceptChange(objEntityID As Guid, strNewNumber As String, strNewTitle As String, bAdded As Boolean, strLastModifiedMetaData As String)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClauseAcceptChange", {objEntityID.ToString, strNewNumber, strNewTitle, bAdded, strLastModifiedMetaData})
        End If
    End Sub

    Public Sub ClearAllValidateFlags()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearAllValidateFlags")
        End If
    End Sub

    Public Sub ScrollToNextValidateAction(objAfterID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ScrollToNextValidateAction", {objAfterID.ToString})
        End If

    End Sub

    Public Sub ScrollToPreviousValidateAction(objBeforeID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ScrollToPreviousValidateAction", {objBeforeID.ToString})
        End If

    End Sub

    ''' <summary>
    ''' Has no declared return type, so the page's answer is returned as an Object without
    ''' conversion.
    ''' </summary>
    Public Function HasNextValidateAction(objAfterID As Guid)
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("HasNextValidateAction", {objAfterID.ToString})
        Else
            Return False
        End If

    End Function

    Public Function HasPreviousValidateAction(objBeforeID As Guid)
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("HasPreviousValidateAction", {objBeforeID.ToString})
        Else
            Return False
        End If
    End Function

    Public Sub ValidateMenuClosed()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ValidateMenuClosed")
        End If
    End Sub

    ''' <summary>
    ''' The page's return value is converted to String implicitly.
    ''' </summary>
    Public Function GetSourceID(objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetSourceID", {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Function GetOfficeMasterID(objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetOfficeMasterID", {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Function GetNotation(objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetNotation", {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Sub RemovePendingClauseAdd(strClauseSourceOrOfficeMasterID As String)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("RemovePendingClauseAdd", {strClauseSourceOrOfficeMasterID})
        End If
    End Sub

    Public Sub InsertAddedClausePreview(objEntityID As Guid, strKeywordHTML As String)

        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("InsertAddedClausePreview", {objEntityID.ToString, strKeywordHTML})
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Positions the menu like WB_KWShowMenu, and strips either the clause prefix ClsVdtDD_ or the
    ''' keyword prefix KWVdtDD_ to get the GUID.
    ''' </summary>
    Public Sub WB_ShowValidateOptionMenu(strID As String, scrollTop As String)
        WB_HideToolTip()
        Dim elem As HtmlElement = m_htmlDoc.GetElementById(strID)

        Dim rect As Rectangle = elem.OffsetRectangle

        Dim pos As Point = rect.Location
        Dim parent As HtmlElement = elem.OffsetParent
        While parent IsNot Nothing AndAlso parent.DomElement IsNot Nothing
            pos += parent.OffsetRectangle.Location
            parent = parent.OffsetParent
        End While

        rect = elem.OffsetRectangle
        rect.Width += 20
        pos.Y -= Integer.Parse(scrollTop)
        rect.Location = pos

        Dim strGUID As String = strID.Replace("ClsVdtDD_", "").Replace("KWVdtDD_", "")
        RaiseEvent ShowValidatePopupMenu(strGUID, rect)
    End Sub

    Public Sub WB_AcceptValidate(strID As String)
        ' Without permission to update office masters, the accept is ignored and the tooltip
        ' stays.
        If LorneRen.ValidateOptions.CurrentOptions().HasPermissionToUpdateOfficeMaster(False) Then
            WB_HideToolTip()
            Dim strGUID As String = strID.Replace("ClsVdtDD_", "").Replace("KWVdtDD_", "")
            RaiseEvent AcceptValidate(strGUID)
        End If
    End Sub

    Public Sub WB_DownloadCurrentClausePreview(strQUAVOVEXSourceID As String, strOfficeMasterID As String, strNotation As String)
        RaiseEvent DownloadCurrentClausePreview(strQUAVOVEXSourceID, strOfficeMasterID, strNotation)
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' Only clears the document reference. disposedValue is set even when disposing is False, so
    ''' later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                m_htmlDoc = Nothing

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
