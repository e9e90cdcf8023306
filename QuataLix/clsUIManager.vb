' Connects an HTML editor page hosted in Windows Forms with the rest of the application. The host
' loads specification XML, which clsTranslator turns into HTML placed in the page's mainDiv. The
' host then inserts, updates, moves or removes rows through page script functions that it calls by
' name. In the other direction, the public WB_ methods receive element ids, strip known prefixes
' such as KWVal_, KWName_ or Ttle_ to recover GUIDs, and raise events for the host to act on. The
' selected element id and the selected row id are kept between calls and serve as fallback
' targets. Init or InitForGenericEditor must run first; Closing or Dispose release the document,
' after which the methods that test m_htmlDoc for Nothing do nothing.
Imports System
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.Linq
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Security.Permissions
Imports System.Security.Cryptography

Imports System.Windows.Forms

Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports ElteNex.Enums.modEnum
Imports ElteNex.clsStatusEventArgs
Imports LorneRen
Imports SelmeLia
Imports System.Reflection
Imports JalriVik.UI

''' <summary>
''' ComVisible(True) lets COM clients, such as script in a hosted page, reach the public members.
''' The PermissionSet attribute demands that callers hold full trust. The public WB_ methods turn
''' element ids into the Friend events, while the other methods drive the page through DOM edits or
''' InvokeScript calls.
''' </summary>
<PermissionSet(SecurityAction.Demand, Name:="FullTrust"), System.Runtime.InteropServices.ComVisibleAttribute(True)>
Public Class clsUIManager
    Implements IDisposable

    ''' <summary>
    ''' Set by Init or InitForGenericEditor and cleared by Closing and Dispose. Most methods
    ''' dereference it directly, so Init must have run before they are called. A few methods test it
    ''' for Nothing and return without acting.
    ''' </summary>
    Private m_htmlDoc As HtmlDocument
    ''' <summary>
    ''' Id of the element that last received keyword focus, set by WB_KWSelected; null or empty
    ''' input is stored as an empty string. UpdateKeyword, UpdatedKeyword, UpdatedKeywordName and
    ''' WB_ATagSelected use it when they are given no id, and SetKeywordVisibility can clear it.
    ''' </summary>
    Private m_strSelectedId As String
    ''' <summary>
    ''' Id of the selected table row, set by WB_KWRowSelected and cleared by WB_ClickedOutsideTable,
    ''' WB_HeadingMouseDown and RemoveGenericItem. AddGenericItem inserts after this row, or at the
    ''' end of the table when it is empty.
    ''' </summary>
    Private m_strSelectedRowId As String
    ''' <summary>
    ''' Holds the element id that came with the last row selection; WB_KWRowSelected stores an empty
    ''' string in place of null.
    ''' </summary>
    Private m_strSelectedElementId As String = ""
    Private m_objEditorType As ucSpecificationEditor.EditorTypes
    ''' <summary>
    ''' Gate for UpdateKeyword: while it is False, every UpdateKeyword call returns at once.
    ''' UpdateKeyword closes it for the length of one call when asked to, and InsertHyperlink closes
    ''' it while its dialog is open.
    ''' </summary>
    Private m_bEnableKeywordUpdate As Boolean = True
    ''' <summary>
    ''' The value that the Finally block in UpdateKeyword restores after that call has closed the
    ''' gate.
    ''' </summary>
    Private m_bEnableKeywordUpdateOriginal As Boolean = m_bEnableKeywordUpdate

    Private m_objTranslator As clsTranslator
    ''' <summary>
    ''' Holds the id last passed to WB_UpdatePendingSpaceChange.
    ''' </summary>
    Private m_pendingSpaceChangeID As String = ""

    ''' <summary>
    ''' The ByRef Boolean lets a handler pass a result back to the raiser. The callers in this class
    ''' pass a local that starts as False.
    ''' </summary>
    Friend Event SetKeywordStatus(ByVal strItemID As String, ByVal objNewStatus As Keyword.KeywordStatuses, ByVal strEntityID As String, ByRef bResult As Boolean)
    Friend Event SetEntityStatus(ByVal strEntityID As String, ByVal objNewStatus As Entity.EntityStatus, ByRef bResult As Boolean)
    Friend Event AddNewType(ByVal strClassificationNotation As String)
    ''' <summary>
    ''' Raised by WB_KWRowSelected for ordinary rows, and by WB_KWSelected in Schedule editors. It
    ''' carries ids parsed from the element id or read from its attributes, plus the accept mode
    ''' read from the validate attribute.
    ''' </summary>
    Friend Event ElementSelected(ByVal strEntityID As String, ByVal strKeywordID As String, ByVal strGuidanceID As String, ByVal objValidateType As ucSpecificationEditor.ValidateActionAcceptType, ByVal isEntityRenumber As Boolean)
    Friend Event ElementUnselected(ByVal strElementID As String, ByVal bAllowEdit As Boolean)
    Friend Event GenericItemClicked(ByVal strRowID As String)
    ''' <summary>
    ''' The first argument is filled only for CLA items; WB_KWSelected shows how each argument is
    ''' derived.
    ''' </summary>
    Friend Event KeywordSelected(ByVal strClassNotation As String, ByVal strEntityID As String, ByVal strKeywordID As String, ByVal strGuid As String, ByVal bAllowFormatting As Boolean, ByVal bEditable As Boolean)
    Friend Event ClassificationItemSelected(ByVal strClassNotation As String, ByVal bKeyword As Boolean)
    Friend Event HeadingSelected(ByVal strGuidanceID As String)
    Friend Event EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As Hashtable)
    Friend Event ShowSuperbox(ByVal quavovexID As String, ByVal rect As Rectangle)
    Friend Event ShowSuperPanel(ByVal strSelectedId As String, ByVal strParentID As String, ByVal strHref As String, ByVal strDisplayText As String, ByVal rect As Rectangle, ByVal bReadOnly As Boolean, ByVal bMissingFlag As Boolean)
    Friend Event ShowParkButtonPopupMenu(ByVal quavovexID As String, ByVal rect As Rectangle)
    Friend Event ShowGeneralDetailsDropDown(ByVal quavovexID As String, ByVal rect As Rectangle)
    Friend Event ScrollToEntityInAnotherEditor(ByVal strEntityID As String)
    Friend Event ShowSchedule(ByVal strScheduleID As String)
    Friend Event ViewUserComment(ByVal strEntityID As String, ByVal strElementID As String)

    Friend Event TextSelected(ByVal bSelected As Boolean)
    Friend Event UpdateFormattingToolbar(ByVal bAllowFormatting As Boolean)
    Friend Event ShowToolTip(ByVal strToolTipType As String, ByVal objLocation As Rectangle)
    Friend Event HideToolTip()
    Friend Event AddNewRow(ByVal strRowTypeToAdd As String)
    Friend Event RefreshEditor()
    Friend Event ClearAllContractProperties()
    Friend Event HeadingMouseDown()
    Friend Event GetOriginalKeywordName(ByVal objKeywordID As Guid)
    Friend Event GetOriginalClauseName(ByVal objEntityID As Guid)
    Friend Event ShowValidatePopupMenu(ByVal quavovexID As String, ByVal rect As Rectangle)
    Friend Event AcceptValidate(ByVal quavovexID As String)
    Friend Event DownloadCurrentClausePreview(ByVal strQUAVOVEXSourceID As String, ByVal strOfficeMasterID As String, ByVal strNotation As String)

    ''' <summary>
    ''' Passed to every convertXMLtoHTML call in this class; only the two Init methods set it.
    ''' </summary>
    Private m_intCurrentServiceLevel As Integer = 0

    ''' <summary>
    ''' Binds the manager to a loaded page and builds a translator for the editor type. It also
    ''' clears the selected element id, so a selection left from an earlier document is not reused
    ''' as a fallback.
    ''' </summary>
    Friend Sub Init(ByVal doc As HtmlDocument, ByVal objEditorType As ucSpecificationEditor.EditorTypes, ByVal intCurrentServiceLevel As Integer)
        m_htmlDoc = doc
        m_strSelectedId = ""
        m_objEditorType = objEditorType
        m_intCurrentServiceLevel = intCurrentServiceLevel
        m_objTranslator = New clsTranslator(objEditorType)
    End Sub

    ''' <summary>
    ''' Works like Init, but the translator is also given the project detail editor type.
    ''' ClosingGenericEditor is the matching teardown for this kind of editor.
    ''' </summary>
    Friend Sub InitForGenericEditor(ByVal doc As HtmlDocument, ByVal objEditorType As ucSpecificationEditor.EditorTypes, ByVal enmGenericType As Enums.modEnum.ProjectDetailEditorTypes, ByVal intCurrentServiceLevel As Integer)
        m_htmlDoc = doc
        m_strSelectedId = ""
        m_objEditorType = objEditorType
        m_intCurrentServiceLevel = intCurrentServiceLevel
        m_objTranslator = New clsTranslator(objEditorType, enmGenericType)
    End Sub

    ''' <summary>
    ''' Display toggles that are read whenever HTML is loaded or added and then sent to the page
    ''' through the toggle scripts. The Toggle methods call the script first and then store the new
    ''' value, and do both only when a document is attached.
    ''' </summary>
    Friend Property ShowOptionalInfoColumn As Boolean
    Friend Property ShowHiddenKeywords As Boolean
    Friend Property ShowClauseNumbers As Boolean

    ''' <summary>
    ''' Replaces all content of mainDiv with HTML converted from the XML, then runs page scripts in
    ''' a fixed order. The order is: bindings (skipped in System editors), documentComplete, the
    ''' column toggle, clause numbers or hidden keywords, read-only mode, and permission revocation.
    ''' Returns True even when mainDiv is absent and nothing was loaded. Returns False only after an
    ''' exception has been logged and shown in a message box.
    ''' </summary>
    Friend Function LoadEditor(ByVal xmlToLoad As XmlReader, ByVal bIsReadOnly As Boolean) As Boolean
        Try
            Dim objMainDiv As HtmlElement = m_htmlDoc.GetElementById("mainDiv")

            ' Show wait cursor
            Cursor.Current = Cursors.WaitCursor

            If objMainDiv IsNot Nothing AndAlso objMainDiv.DomElement IsNot Nothing Then
                ' -1 is the bullet override passed here, in AddItem and in UpdatedKeyword;
                ' AddKeywordItem passes the caller's override instead.
                objMainDiv.InnerHtml = m_objTranslator.convertXMLtoHTML(xmlToLoad, -1, bIsReadOnly, m_intCurrentServiceLevel, ShowHiddenKeywords)

                ' Bindings are refreshed only after the new HTML is in place, so the script works
                ' on the new elements.
                If Not m_objEditorType = ucSpecificationEditor.EditorTypes.System Then m_htmlDoc.InvokeScript("UpdateBindings")

                m_htmlDoc.InvokeScript("documentComplete")
                ' Re-applying the stored toggles makes the freshly inserted rows match
                ' ShowOptionalInfoColumn and the other display settings.
                m_htmlDoc.InvokeScript("toggleOptionalColumn", New Object() {ShowOptionalInfoColumn})

                If m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
                    m_htmlDoc.InvokeScript("toggleClauseNumbers", New Object() {ShowClauseNumbers})
                Else
                    m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
                End If

                If bIsReadOnly Then
                    m_htmlDoc.InvokeScript("SetReadOnly")
                End If

                ' Set the cursor to read only if the user hasn't any permission to update the spec.
                If Not ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications() Then
                    m_htmlDoc.InvokeScript("RevokePermissionToUpdate")
                End If
            End If

            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

#Region "Update & Track Changes, Misc"

    Public Function IsEmbedded() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Sends the focused element's content through UpdateKeyword with temporary disabling on. Any
    ''' UpdateKeyword call that the raised events set off during this save therefore returns early
    ''' instead of running nested. Nothing happens when no element is selected.
    ''' </summary>
    Public Sub ForceSelectedToSave(ByVal bAllowDuplicateNames As Boolean)
        If Not String.IsNullOrEmpty(m_strSelectedId) Then UpdateKeyword(m_strSelectedId, bAllowDuplicateNames, False, True)
    End Sub

    ''' <summary>
    ''' Removes the multiplayer flag that matches the generic editor type, then releases the
    ''' document. Project notes and site requirements share one flag and also undo the specification
    ''' checkout. Any other editor type clears no flag but still releases the document.
    ''' </summary>
    Public Sub ClosingGenericEditor(ByVal objSpecification As Specification, ByVal enmGenericType As Enums.modEnum.ProjectDetailEditorTypes)
        Select Case enmGenericType
            Case Enums.modEnum.ProjectDetailEditorTypes.Glossary
                objSpecification.MultiplayerManager.RemoveFlag(BinaryFlagType.GlossaryEditorOpen)
            Case Enums.modEnum.ProjectDetailEditorTypes.Abbreviations
                objSpecification.MultiplayerManager.RemoveFlag(BinaryFlagType.AbbreviationsEditorOpen)
            Case Enums.modEnum.ProjectDetailEditorTypes.LookupTable
                objSpecification.MultiplayerManager.RemoveFlag(BinaryFlagType.LookupTableEditorOpen)
            Case Enums.modEnum.ProjectDetailEditorTypes.ProjectNotes, Enums.modEnum.ProjectDetailEditorTypes.SiteRequirements
                objSpecification.MultiplayerManager.RemoveFlag(BinaryFlagType.NBSrequirementsEditorOpen)
                objSpecification.UnCheckout()
        End Select

        Closing()
    End Sub

    ''' <summary>
    ''' Drops the document reference; afterwards, the methods that test m_htmlDoc for Nothing return
    ''' without acting.
    ''' </summary>
    Public Sub Closing()
        m_htmlDoc = Nothing
    End Sub

    Public Sub WB_UpdatePendingSpaceChange(ByVal strSpaceID As String)
        m_pendingSpaceChangeID = strSpaceID
    End Sub

    Public Sub WB_Refresh()
        RaiseEvent RefreshEditor()
    End Sub

    ''' <summary>
    ''' A checked box makes the entity Active and an unchecked one Excluded. As with the other WB_
    ''' menu actions, the tooltip is hidden first.
    ''' </summary>
    Public Sub WB_EntExclude(ByVal strID As String, ByVal bChecked As Boolean)
        WB_HideToolTip()
        Dim objStatus As Entity.EntityStatus
        If bChecked Then
            objStatus = Entity.EntityStatus.Active
        Else
            objStatus = Entity.EntityStatus.Excluded
        End If
        ChangeEntityVisibility(strID, objStatus)
    End Sub

    Public Sub WB_EntPark(ByVal strID As String)
        WB_HideToolTip()
        ChangeEntityVisibility(strID, Entity.EntityStatus.Parked)
    End Sub

    Public Sub WB_EntUnPark(ByVal strID As String)
        WB_HideToolTip()
        ChangeEntityVisibility(strID, Entity.EntityStatus.Active)
    End Sub

    Public Sub WB_ActivateClause(ByVal strID As String)
        WB_HideToolTip()
        ChangeEntityVisibility(strID, Entity.EntityStatus.Active)
    End Sub

    ''' <summary>
    ''' Ids are 'AddTpe_' followed by a notation, and only the prefix is removed; for example,
    ''' 'AddTpe_X1' gives 'X1'.
    ''' </summary>
    Public Sub WB_EntAddNew(ByVal strID As String)
        WB_HideToolTip()
        RaiseEvent AddNewType(strID.Replace("AddTpe_", ""))
    End Sub

    ''' <summary>
    ''' Strips either the 'ClsActivate_' or the 'EntExlude_' prefix to get the entity id; for
    ''' example, 'ClsActivate_1234' gives '1234'. The event is raised only when an element with the
    ''' full id exists in the page, so ids of elements no longer present are ignored.
    ''' </summary>
    Private Sub ChangeEntityVisibility(ByVal strID As String, ByVal objNewStatus As Entity.EntityStatus)
        Dim bResult As Boolean = False
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim strEntityID As String

        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
            strEntityID = strID.Replace("ClsActivate_", "")
            strEntityID = strEntityID.Replace("EntExlude_", "")
            objElement = m_htmlDoc.GetElementById(strID)

            RaiseEvent SetEntityStatus(strEntityID, objNewStatus, bResult)
        End If
    End Sub

    ''' <summary>
    ''' Entry point for edits made in the page. Duplicate names are allowed unless the caller says
    ''' otherwise. A failure is logged and swallowed here, whereas UpdateKeyword itself logs and
    ''' rethrows.
    ''' </summary>
    Public Sub WB_KWUpdated(ByVal strID As String, Optional ByVal bAllowDuplicateNames As Boolean = True)
        Try
            UpdateKeyword(strID, bAllowDuplicateNames, True)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an edited element, tidies its HTML and raises EditorItemUpdated with a kind chosen
    ''' from the id. An id ending in U_Tpe gives Type, one containing CLA_ gives
    ''' ClassificationUniversalKeyword, Ttle_ gives EntityTitle, a KWName_ start gives KeywordName,
    ''' and anything else gives KeywordValue. The order of the tests matters because one id can
    ''' match several of them; for example, a CLA id ending in _U_Tpe is handled as Type.
    ''' </summary>
    Private Sub UpdateKeyword(ByVal strID As String, ByVal bAllowDuplicateNames As Boolean, _
                              ByVal bShowDuplicateWarning As Boolean, Optional ByVal temporarallyDisableUpdate As Boolean = False)
        Dim bDisabledHere As Boolean = False
        Try

            ' This test comes before the temporary disable below, so a call made while the gate is
            ' closed neither runs nor overwrites the saved original value.
            If Not m_bEnableKeywordUpdate Then Exit Sub
            ' Saves the gate value and closes the gate, so handlers of the events raised below
            ' cannot start a nested update. bDisabledHere tells the Finally block that this call
            ' owns the restore.
            If m_bEnableKeywordUpdate AndAlso temporarallyDisableUpdate Then
                m_bEnableKeywordUpdateOriginal = m_bEnableKeywordUpdate
                m_bEnableKeywordUpdate = False
                bDisabledHere = True
            End If

            If strID.StartsWith("Sched_") OrElse strID.StartsWith("ClsSchedule") Then Exit Sub
            If strID.StartsWith("KWRow_") OrElse m_htmlDoc Is Nothing Then Exit Sub 'Row added, dont process until next UpdateKeyword is issued

            ' An empty id means the currently selected element.
            If strID.Equals(String.Empty) Then strID = m_strSelectedId
            Dim strKeywordID As String
            Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                Dim hashArgs As New Hashtable
                Dim strData As String

                ' False tracked changes
                ' Should only update mainDiv . Do not send last changed element to
                ' "convertHTMLToXML, as it can trim leading and trailing spaces, no matter if it has
                ' inside or outside span. 
                ' Clean up HTML
                Dim temp As HtmlElement = m_htmlDoc.CreateElement("test")
                ' The HTML is copied into a detached 'test' element so that ValidateHTML works on
                ' a scratch copy. The live element is rewritten only when cleaning changed the
                ' markup, so unchanged content is left as it is.
                temp.InnerHtml = objElement.InnerHtml
                strData = m_objTranslator.ValidateHTML(temp).InnerHtml

                If Not strData = objElement.InnerHtml Then
                    objElement.InnerHtml = strData
                End If

                If strID.EndsWith("U_Tpe") Then
                    ' Type ids are 'KWVal_' plus a GUID plus '_U_Tpe'; removing both parts leaves
                    ' the GUID. Plain text is sent, not converted XML.
                    hashArgs.Add("GUID", strID.Replace("_U_Tpe", "").Replace("KWVal_", ""))
                    hashArgs.Add("data", objElement.InnerText)
                    RaiseEvent EditorItemUpdated("Type", hashArgs)
                ElseIf strID.Contains("CLA_") Then
                    hashArgs.Add("GUID", strID.Replace("KWVal_CLA_", ""))
                    ' Only CLA values and keyword values go through convertHTMLtoXML; titles and
                    ' names are sent as InnerText.
                    hashArgs.Add("data", m_objTranslator.convertHTMLtoXML(objElement))
                    RaiseEvent EditorItemUpdated("ClassificationUniversalKeyword", hashArgs)
                ElseIf strID.Contains("Ttle_") Then
                    Dim strGUid As String = strID.Replace("Ttle_", "")
                    hashArgs.Add("GUID", strGUid)
                    hashArgs.Add("data", objElement.InnerText)
                    ' When the element reports Nothing for its text, the original title is
                    ' requested by GUID instead of saving an empty one. Guid.Parse throws if the
                    ' stripped id is not a GUID.
                    If objElement.InnerText Is Nothing Then
                        ' Restore original text when the name is empty
                        RaiseEvent GetOriginalClauseName(Guid.Parse(strGUid))
                    Else
                        RaiseEvent EditorItemUpdated("EntityTitle", hashArgs)
                    End If
                ElseIf strID.StartsWith("KWName_") Then
                    Dim bValid As Boolean = True

                    ' A page script checks for a duplicate, given the full element id. When
                    ' duplicates are allowed, the name counts as valid without that check.
                    If Not bAllowDuplicateNames Then
                        bValid = Not CType(m_htmlDoc.InvokeScript("IsDuplicateKeywordName", New String() {strID}), Boolean)
                    End If
                    If bValid Then
                        strKeywordID = strID.Replace("KWName_", "")
                        hashArgs.Add("GUID", strKeywordID)
                        hashArgs.Add("EntID", objElement.GetAttribute("EntID"))
                        hashArgs.Add("data", objElement.InnerText)
                        If objElement.InnerText Is Nothing Then
                            ' Restore original text when the name is empty
                            RaiseEvent GetOriginalKeywordName(Guid.Parse(strKeywordID))
                        Else
                            RaiseEvent EditorItemUpdated("KeywordName", hashArgs)
                        End If
                    Else
                        ' A rejected duplicate has its original name requested only when a warning
                        ' is wanted. WB_KWUpdated asks for that; ForceSelectedToSave does not, so
                        ' there the duplicate text stays in the page.
                        If bShowDuplicateWarning Then
                            strKeywordID = strID.Replace("KWName_", "")
                            RaiseEvent GetOriginalKeywordName(Guid.Parse(strKeywordID))
                        End If
                    End If
                    ' Automatically add ":" to the end of Keyword name
                    If objElement.InnerText IsNot Nothing AndAlso Not objElement.InnerText.EndsWith(":") Then
                        ' This runs after the event, so the hashtable already holds the name as
                        ' typed, and it runs whether or not the name passed the duplicate check.
                        ' For example, 'Colour' is reported, while 'Colour:' is what the page
                        ' shows.
                        objElement.InnerText &= ":"
                    End If
                Else
                    ' Value ids are 'KWVal_' plus the keyword GUID. After the prefix is removed,
                    ' every remaining underscore is removed too; a bare GUID contains none, so it
                    ' passes through unchanged.
                    strKeywordID = strID.Replace("KWVal_", "")
                    strKeywordID = strKeywordID.Replace("_", "")
                    hashArgs.Add("GUID", strKeywordID)
                    hashArgs.Add("EntID", objElement.GetAttribute("EntID"))

                    ' An empty value sends data as Nothing and innerText as an empty string.
                    ' Handlers can therefore tell a cleared keyword from one with content.
                    If Not String.IsNullOrEmpty(objElement.InnerText) Then
                        hashArgs.Add("data", m_objTranslator.convertHTMLtoXML(objElement))
                        hashArgs.Add("innerText", objElement.InnerText) ' Creating Guidance CLA direct into the TA is useful
                    Else
                        hashArgs.Add("data", Nothing)
                        hashArgs.Add("innerText", String.Empty)
                    End If

                    RaiseEvent EditorItemUpdated("KeywordValue", hashArgs)
                End If

            End If

        Catch ex As Exception
            ' Logged and then rethrown, so the caller decides what happens: WB_KWUpdated swallows
            ' it, while ForceSelectedToSave lets it propagate.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
            Throw
        Finally
            ' Finally runs on every exit from the Try, including the early Exit Sub returns.
            ' When this call disabled updates, it sets the flag back to
            ' m_bEnableKeywordUpdateOriginal.
            If bDisabledHere AndAlso m_bEnableKeywordUpdate <> m_bEnableKeywordUpdateOriginal Then
                m_bEnableKeywordUpdate = m_bEnableKeywordUpdateOriginal
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the name straight into the 'KWName_' element built from the GUID. Unlike
    ''' UpdatedKeywordName, it takes a Guid and strips no suffix.
    ''' </summary>
    Public Sub UpdateKeywordName(ByVal objKeywordID As Guid, ByVal strKeywordName As String)

        Dim objKeywordNameElem As HtmlElement = m_htmlDoc.GetElementById("KWName_" + objKeywordID.ToString)

        If objKeywordNameElem IsNot Nothing Then
            objKeywordNameElem.InnerText = strKeywordName
        End If
    End Sub

    Public Sub WB_AddNewRow(ByVal strRowType As String)
        RaiseEvent AddNewRow(strRowType)
    End Sub

    ''' <summary>
    ''' Only Schedule editors report title edits. The element's HTML is cleaned as in UpdateKeyword
    ''' before its text is sent. oldData takes OuterText, read after any rewrite above.
    ''' </summary>
    Public Sub WB_TitleUpdated(ByVal strID As String)
        If strID Is Nothing OrElse m_objEditorType <> ucSpecificationEditor.EditorTypes.Schedule Then Exit Sub 'Row added, dont process until next UpdateKeyword is issued

        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
            Dim hashArgs As New Hashtable
            Dim strData As String

            Dim temp As HtmlElement = m_htmlDoc.CreateElement("test")
            temp.InnerHtml = objElement.InnerHtml
            strData = m_objTranslator.ValidateHTML(temp).InnerHtml

            If Not strData = objElement.InnerHtml Then
                objElement.InnerHtml = strData
            End If
            hashArgs.Add("GUID", strID.Replace("Ttle_", ""))
            hashArgs.Add("data", objElement.InnerText)
            hashArgs.Add("oldData", objElement.OuterText)  ' Added original title
            RaiseEvent EditorItemUpdated("ScheduleTitle", hashArgs)
        End If
    End Sub

    ''' <summary>
    ''' Decodes a selected row id. Classification titles and CLA rows raise
    ''' ClassificationItemSelected with hyphens turned into underscores; for example,
    ''' 'KWRow_CLA_A-1_U_Des' gives 'A_1' with bKeyword True. Alternative clause blocks raise
    ''' HeadingSelected. Every other row raises ElementSelected with parent, keyword and guidance
    ''' ids taken from the id or from the row's attributes.
    ''' </summary>
    Public Sub WB_KWRowSelected(ByVal strRowID As String, ByVal strElementID As String)
        Dim strKeywordID As String = ""
        Dim objElement As HtmlElement
        Dim strParentID As String = ""
        Dim strGuid As String = ""
        Dim strGuidanceID As String = ""

        If String.IsNullOrEmpty(strRowID) Then
            strRowID = ""
        End If

        If String.IsNullOrEmpty(strElementID) Then
            strElementID = ""
        End If

        ' Both ids are stored before the lookup, so the selection changes even when no matching
        ' row is found in the page.
        m_strSelectedElementId = strElementID

        m_strSelectedRowId = strRowID
        objElement = m_htmlDoc.GetElementById(m_strSelectedRowId)
        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then

            If m_strSelectedRowId.Contains("ClassificationItemTitle_") Then
                strGuid = m_strSelectedRowId.Replace("ClassificationItemTitle_", "")
                strGuid = strGuid.Replace("-", "_")
                RaiseEvent ClassificationItemSelected(strGuid, False)
            ElseIf m_strSelectedRowId.Contains("CLA_") Then
                strGuid = m_strSelectedRowId.Replace("KWRow_CLA_", "")
                strGuid = strGuid.Replace("_U_Des", "")
                strGuid = strGuid.Replace("-", "_")
                RaiseEvent ClassificationItemSelected(strGuid, True)
            ElseIf m_strSelectedRowId.Contains("AltClauseContentBlock_") Then
                strGuid = m_strSelectedRowId.Replace("AltClauseContentBlock_", "")
                RaiseEvent HeadingSelected(strGuid)
            Else


                If m_strSelectedRowId.Contains("ClsTtle_") Then
                    strParentID = m_strSelectedRowId.Replace("ClsTtle_", "")
                    strGuidanceID = objElement.GetAttribute("GuidanceID")
                ElseIf m_strSelectedRowId.Contains("PEntsRow_") Then
                    strParentID = m_strSelectedRowId.Replace("PEntsRow_", "")
                ElseIf m_strSelectedRowId.Contains("ClsSchedule_") Then
                    strParentID = m_strSelectedRowId.Replace("ClsSchedule_", "")
                Else
                    ' For a plain keyword row, the 'KWRow_' prefix and all underscores are
                    ' removed. The owning entity and the guidance id come from the row's EntID and
                    ' GuidanceID attributes.
                    strKeywordID = m_strSelectedRowId.Replace("KWRow_", "")
                    strKeywordID = strKeywordID.Replace("_", "")
                    strParentID = objElement.GetAttribute("EntID")
                    strGuidanceID = objElement.GetAttribute("GuidanceID")
                End If

                ' Project details editors also get GenericItemClicked with the raw row id, before
                ' ElementSelected.
                If m_objEditorType = ucSpecificationEditor.EditorTypes.ProjectDetails Then
                    RaiseEvent GenericItemClicked(m_strSelectedRowId)
                End If

                ' Check validate
                Dim validateAction = ucSpecificationEditor.ValidateActionAcceptType.None
                ' Maps the row's validate attribute to an accept mode; any other value, including
                ' a missing attribute, leaves None.
                Dim needValidate = objElement.GetAttribute("validate")
                Select Case needValidate
                    Case "true"
                        validateAction = ucSpecificationEditor.ValidateActionAcceptType.AcceptOrReject
                    Case "true-acknowledgeonly"
                        validateAction = ucSpecificationEditor.ValidateActionAcceptType.Acknowledge
                    Case "true-omLocked"
                        validateAction = ucSpecificationEditor.ValidateActionAcceptType.OfficeMasterLocked
                    Case "true-pendingAdd"
                        validateAction = ucSpecificationEditor.ValidateActionAcceptType.PendingAddedClause
                End Select

                ' Raise select event which checks if all keywords have been set
                Dim isEntityRenumber = False
                If objElement.GetAttribute("isEntityRenumber") = "true" Then
                    isEntityRenumber = True
                End If
                RaiseEvent ElementSelected(strParentID, strKeywordID, strGuidanceID, validateAction, isEntityRenumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing the selected row makes a later AddGenericItem append at the end of the table.
    ''' Passing Nothing to GenericItemClicked signals that no row is selected.
    ''' </summary>
    Public Sub WB_ClickedOutsideTable()
        m_strSelectedRowId = String.Empty
        RaiseEvent GenericItemClicked(Nothing)
    End Sub

    ''' <summary>
    ''' Decodes the focused element id and raises KeywordSelected, plus ElementSelected in Schedule
    ''' editors. Row ids ('KWRow_') are stored as the selection but not decoded; rows are handled in
    ''' WB_KWRowSelected.
    ''' </summary>
    Public Sub WB_KWSelected(ByVal value As String, ByVal bAllowFormatting As Boolean)
        Dim strKeywordID As String = ""
        Dim strEntityID As String = ""
        Dim objElement As HtmlElement = Nothing
        Dim strParentID As String = ""
        Dim strGuidanceID As String = ""
        ' bAllowEdit keeps the value passed in, taken before the KWName_ rule below turns
        ' formatting off. A name field is therefore still reported as editable.
        Dim bAllowEdit As Boolean = bAllowFormatting

        If String.IsNullOrEmpty(value) Then
            value = ""
        End If
        m_strSelectedId = value

        If m_strSelectedId.StartsWith("KWRow_") Then Exit Sub

        If m_htmlDoc IsNot Nothing Then
            objElement = m_htmlDoc.GetElementById(m_strSelectedId)
        End If

        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then

            ' For CLA items
            If m_strSelectedId.Contains("CLA_") Then
                ' For a CLA id such as 'KWVal_CLA_X1_U_Des', the text before '_U_' ('X1') becomes
                ' both the first event argument and the guidance id.
                strEntityID = m_strSelectedId.Replace("KWVal_CLA_", "")
                strEntityID = strEntityID.Substring(0, strEntityID.IndexOf("_U_"))
                strGuidanceID = strEntityID
            ElseIf m_strSelectedId.Contains("Ttle_") Then
                strParentID = m_strSelectedId.Replace("Ttle_", "")
                strGuidanceID = objElement.GetAttribute("GuidanceID")
            ElseIf m_strSelectedId.Contains("_U_") Then
                ' For other ids with a '_U_' part, the keyword id is what lies between 'KWVal_'
                ' and the first '_U_'.
                strKeywordID = m_strSelectedId.Replace("KWVal_", "")
                strKeywordID = strKeywordID.Substring(0, strKeywordID.IndexOf("_U_"))
                strParentID = objElement.GetAttribute("EntID")
                strGuidanceID = objElement.GetAttribute("GuidanceID")
            Else
                If m_strSelectedId.Contains("ClsSchedule") Then
                    Exit Sub
                Else
                    If m_strSelectedId.Contains("KWName_") Then
                        If bAllowFormatting Then
                            ' No formatting is allowed in the keyword name field, even for User 
                            ' spec ( but it is allowed for clause /schdule names, ie titles)
                            bAllowFormatting = False
                        End If
                    End If
                    strKeywordID = m_strSelectedId.Replace("KWVal_", "")
                    strKeywordID = strKeywordID.Replace("KWName_", "")
                    strKeywordID = strKeywordID.Replace("_", "")
                    strParentID = objElement.GetAttribute("EntID")
                    strGuidanceID = objElement.GetAttribute("GuidanceID")
                End If
            End If

            ' The arguments follow the event's order: CLA id, parent entity, keyword, guidance.
            ' For non-CLA elements, the first argument stays empty.
            RaiseEvent KeywordSelected(strEntityID, strParentID, strKeywordID, strGuidanceID, bAllowFormatting, bAllowEdit)
            If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
                RaiseEvent ElementSelected(strParentID, strKeywordID, strGuidanceID, ucSpecificationEditor.ValidateActionAcceptType.None, False)
            End If
        End If
    End Sub

    Public Sub WB_KWExclude(ByVal strID As String)
        WB_HideToolTip()
        ChangeKeywordVisibility(strID, Keyword.KeywordStatuses.Parked)
    End Sub

    Public Sub WB_KWUnPark(ByVal strID As String)
        WB_HideToolTip()
        ChangeKeywordVisibility(strID, Keyword.KeywordStatuses.Active)
    End Sub

    ''' <summary>
    ''' Ids start with 'KWExlude_'. CLA items report no entity id. Ids with '_U_' read EntID from
    ''' the matching 'KWVal_' element, and other ids read it from the clicked element itself. Type
    ''' keyword ids ending in U_Tpe are ignored, as are ids with no element in the page.
    ''' </summary>
    Private Sub ChangeKeywordVisibility(ByVal strID As String, ByVal objNewStatus As Keyword.KeywordStatuses)
        Dim bResult As Boolean = False
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim strKeywordID As String

        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing AndAlso Not strID.EndsWith("U_Tpe") Then

            ' For CLA items
            If strID.Contains("CLA_") Then
                ' For example, 'KWExlude_CLA_X1_U_Des' becomes 'X1'.
                strKeywordID = strID.Replace("KWExlude_CLA_", "").Replace("_U_Des", "")
                RaiseEvent SetKeywordStatus(strKeywordID, objNewStatus, "", bResult)

                strKeywordID = strID.Replace("KWExlude_", "")
            ElseIf strID.Contains("_U_") Then
                strKeywordID = strID.Replace("KWExlude_", "")
                strKeywordID = strKeywordID.Substring(0, strKeywordID.IndexOf("_U_"))

                Dim strEntityID As String = String.Empty
                Dim objKeywordElement As HtmlElement = m_htmlDoc.GetElementById(strID.Replace("KWExlude_", "KWVal_"))
                If objKeywordElement IsNot Nothing Then
                    strEntityID = objKeywordElement.GetAttribute("EntID")
                End If
                RaiseEvent SetKeywordStatus(strKeywordID, objNewStatus, strEntityID, bResult)
            Else
                strKeywordID = strID.Replace("KWExlude_", "")
                Dim strEntityID As String = String.Empty
                Dim objKeywordElement As HtmlElement = m_htmlDoc.GetElementById(strID)
                If objKeywordElement IsNot Nothing Then
                    strEntityID = objKeywordElement.GetAttribute("EntID")
                End If
                RaiseEvent SetKeywordStatus(strKeywordID, objNewStatus, strEntityID, bResult)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Positions the park menu over the clicked drop-down. Adding up OffsetRectangle locations
    ''' along the OffsetParent chain turns the element's offset into a page position, and then the
    ''' vertical scroll is subtracted. For example, an element at (10,5) inside a parent at
    ''' (100,200), with scrollTop '50', ends up at (110,155). The rectangle is 20 pixels wider than
    ''' the element, and Integer.Parse throws if scrollTop is not an integer string.
    ''' </summary>
    Public Sub WB_KWShowMenu(ByVal strID As String, ByVal scrollTop As String)
        WB_HideToolTip()
        Dim strKeywordID As String = strID.Replace("KWExludeDrop_", "")
        Dim ctrlExludeDropLeft As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim currentElement As HtmlElement = ctrlExludeDropLeft.OffsetParent

        ' Calculate the location
        Dim iLocation As Point = ctrlExludeDropLeft.OffsetRectangle.Location
        While currentElement IsNot Nothing AndAlso currentElement.DomElement IsNot Nothing
            iLocation += currentElement.OffsetRectangle.Location
            currentElement = currentElement.OffsetParent
        End While

        Dim rectObject As Rectangle = ctrlExludeDropLeft.OffsetRectangle
        rectObject.Width = rectObject.Width + 20
        iLocation.Y = iLocation.Y - Integer.Parse(scrollTop)
        rectObject.Location = iLocation

        RaiseEvent ShowParkButtonPopupMenu(strKeywordID, rectObject)
    End Sub

    Public Sub WB_ElementUnselected(ByVal strElementID As String, ByVal bAllowFormatting As Boolean)
        RaiseEvent ElementUnselected(strElementID, bAllowFormatting)
    End Sub

    Public Sub WB_Debug(ByVal value As String)

    End Sub

#End Region

#Region "Format Text"

    ''' <summary>
    ''' The Boolean is placed in a String array, so the script receives it as the text 'True' or
    ''' 'False'. Failures are logged only.
    ''' </summary>
    Friend Sub FormatSelection(ByVal strCommand As String, Optional ByVal bSetTo As Boolean = True)
        Try
            m_htmlDoc.InvokeScript("FormatSelection", New String() {strCommand, bSetTo})
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
        End Try
    End Sub

    Friend Sub InsertNewSymbol(ByVal strCommand As String)
        Try
            m_htmlDoc.InvokeScript("insertSymbol", New String() {strCommand})
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
        End Try
    End Sub

#End Region

#Region "JSInvokes"

    Public Event FormatChange(ByVal strID As String, ByVal bSetTo As Boolean)
    ''' <summary>
    ''' Turns a formatting state reported by the page into FormatChange events. 'Reset' turns all
    ''' six styles off, and unknown commands raise nothing.
    ''' </summary>
    Public Sub WB_Formatting(ByVal strCommand As String, Optional ByVal bSetTo As Boolean = True)
        Select Case strCommand
            Case "Reset"
                RaiseEvent FormatChange("Bold", False)
                RaiseEvent FormatChange("Underline", False)
                RaiseEvent FormatChange("Italic", False)
                RaiseEvent FormatChange("StrikeThrough", False)
                RaiseEvent FormatChange("Subscript", False)
                RaiseEvent FormatChange("Superscript", False)
            Case "Bold"
                RaiseEvent FormatChange("Bold", bSetTo)
            Case "Underline"
                RaiseEvent FormatChange("Underline", bSetTo)
            Case "Italic"
                RaiseEvent FormatChange("Italic", bSetTo)
            Case "StrikeThrough"
                RaiseEvent FormatChange("StrikeThrough", bSetTo)
            Case "Subscript"
                RaiseEvent FormatChange("Subscript", bSetTo)
            Case "Superscript"
                RaiseEvent FormatChange("Superscript", bSetTo)
        End Select
    End Sub

    ''' <summary>
    ''' Positions the super box at the 'KWVal_' element that pairs with the 'SBDrop_' id. It uses
    ''' the same offset sum as WB_KWShowMenu but also subtracts the horizontal scroll. The id sent
    ''' on has the prefix and every underscore removed. Any failure, such as a missing value box, is
    ''' logged and the box is not shown.
    ''' </summary>
    Public Sub WB_ShowSuperBox(ByVal strID As String, ByVal scrollTop As String, Optional ByVal scrollLeft As String = "0")
        Try
            Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
            Dim strEntID As String = strID.Replace("SBDrop_", "")

            strEntID = strEntID.Replace("_", "")
            Dim valueBox As HtmlElement = m_htmlDoc.GetElementById("KWVal_" + strID.Replace("SBDrop_", ""))

            ' getting ScrollBar details to adjust location 

            Dim currentElement As HtmlElement = valueBox.OffsetParent
            Dim iLocation As Point = valueBox.OffsetRectangle.Location

            While currentElement IsNot Nothing AndAlso currentElement.DomElement IsNot Nothing
                iLocation += currentElement.OffsetRectangle.Location
                currentElement = currentElement.OffsetParent
            End While

            Dim rectObject As Rectangle = valueBox.OffsetRectangle
            rectObject.Width = rectObject.Width + 20

            iLocation.Y = iLocation.Y - Integer.Parse(scrollTop)
            iLocation.X = iLocation.X - Integer.Parse(scrollLeft)
            rectObject.Location = iLocation

            RaiseEvent ShowSuperbox(strEntID, rectObject)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Places the drop-down as WB_ShowSuperBox does, but without the horizontal scroll correction
    ''' or the error handler, and raises ShowGeneralDetailsDropDown instead.
    ''' </summary>
    Public Sub WB_ShowProjectInfoDropDown(ByVal strID As String, ByVal scrollTop As String)
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim strEntID As String = strID.Replace("SBDrop_", "")

        strEntID = strEntID.Replace("_", "")
        Dim valueBox As HtmlElement = m_htmlDoc.GetElementById("KWVal_" + strID.Replace("SBDrop_", ""))

        ' getting ScrollBar details to adjust location 

        Dim currentElement As HtmlElement = valueBox.OffsetParent
        Dim iLocation As Point = valueBox.OffsetRectangle.Location

        While currentElement IsNot Nothing AndAlso currentElement.DomElement IsNot Nothing
            iLocation += currentElement.OffsetRectangle.Location
            currentElement = currentElement.OffsetParent
        End While

        Dim rectObject As Rectangle = valueBox.OffsetRectangle
        rectObject.Width = rectObject.Width + 20

        iLocation.Y = iLocation.Y - Integer.Parse(scrollTop)
        rectObject.Location = iLocation

        RaiseEvent ShowGeneralDetailsDropDown(strEntID, rectObject)
    End Sub

    ''' <summary>
    ''' Opens the link panel for a clicked anchor. A '||missing||' marker in the parent id is
    ''' removed and passed on as the missing flag. Parent ids starting with 'PEntsVal_' are looked
    ''' up as they are; any other parent id is looked up with 'KWVal_' prepended, and an empty one
    ''' falls back to the selected element. Nothing is raised for an empty href or when no element
    ''' is found.
    ''' </summary>
    Public Sub WB_ATagSelected(ByVal strSelectedId As String, ByVal strParentID As String, ByVal strHref As String, ByVal strDisplayText As String, ByVal strScrollTop As String, ByVal bReadOnly As Boolean)
        If String.IsNullOrEmpty(strHref) Then
            Exit Sub
        End If

        Dim strTempParentID As String = strParentID
        Dim bInsideGuidance As Boolean = False

        If strTempParentID.Contains("||missing||") Then
            strTempParentID = strTempParentID.Replace("||missing||", "")
            bInsideGuidance = True
        End If

        Dim objElement As HtmlElement
        If Not String.IsNullOrEmpty(strTempParentID) AndAlso strTempParentID.StartsWith("PEntsVal_") Then
            'If a parentid was passed in then the link is a project details link and not associated with a keyword
            objElement = m_htmlDoc.GetElementById(strTempParentID)
        Else
            If String.IsNullOrEmpty(strTempParentID) Then
                strTempParentID = m_strSelectedId.Replace("KWVal_", "")
            End If
            objElement = m_htmlDoc.GetElementById("KWVal_" + strTempParentID)
        End If

        ' getting ScrollBar details to adjust location 
        If objElement IsNot Nothing Then

            Dim currentElement As HtmlElement = objElement.OffsetParent
            Dim iLocation As Point = objElement.OffsetRectangle.Location

            While currentElement IsNot Nothing AndAlso currentElement.DomElement IsNot Nothing
                iLocation += currentElement.OffsetRectangle.Location
                currentElement = currentElement.OffsetParent
            End While

            Dim rectObject As Rectangle = objElement.OffsetRectangle
            rectObject.Width = rectObject.Width + 20

            iLocation.Y = iLocation.Y - Integer.Parse(strScrollTop)
            rectObject.Location = iLocation

            RaiseEvent ShowSuperPanel(strSelectedId, strTempParentID, strHref, strDisplayText, rectObject, bReadOnly, bInsideGuidance)
        End If
    End Sub

    Public Sub WB_ATagEntityLink(ByVal strId As String, ByVal strDisplayText As String)
        ' The Scope editor type forwards every entity link. System editors only act on links
        ' whose id starts with "Sched_"; other editor types ignore links.
        If m_objEditorType = ucSpecificationEditor.EditorTypes.Scope Then
            'scroll to clause in another type of editor
            RaiseEvent ScrollToEntityInAnotherEditor(strId)
        ElseIf m_objEditorType = ucSpecificationEditor.EditorTypes.System _
        AndAlso strId.StartsWith("Sched_") Then 'Check to see if the clicked link was a schedule link
            'Show schedule editor
            RaiseEvent ShowSchedule(strId.Replace("Sched_", ""))
        End If
    End Sub

    Public Sub WB_ViewUserComment(ByVal strEntityID As String, ByVal strElementID As String)
        RaiseEvent ViewUserComment(strEntityID, strElementID)
    End Sub

    Public Sub WB_TextSelected(ByVal bSelected As Boolean)
        RaiseEvent TextSelected(bSelected)
    End Sub

    Public Sub WB_UpdateFormattingToolbar(ByVal bAllowFormatting As Boolean)
        RaiseEvent UpdateFormattingToolbar(bAllowFormatting)
    End Sub

    ''' <summary>
    ''' The rectangle is built from the page's numbers as given; no scroll or parent offsets are
    ''' applied here.
    ''' </summary>
    Public Sub WB_ShowToolTip(ByVal strItemType As String, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer)
        Dim objRect As New Rectangle(intX, intY, intWidth, intHeight)
        If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
            'Only show tooltips in a schedule editor 
            'when the optional column is visible
            If ShowOptionalInfoColumn Then
                RaiseEvent ShowToolTip(strItemType, objRect)
            End If
        Else
            'Show all tooltips for non-schedule editor
            RaiseEvent ShowToolTip(strItemType, objRect)
        End If
    End Sub

    Public Sub WB_HideToolTip()
        RaiseEvent HideToolTip()
    End Sub

    Public Sub WB_ClearAllContractProperties()
        RaiseEvent ClearAllContractProperties()
    End Sub

    ''' <summary>
    ''' A mouse down on a heading clears the row selection as a click outside the table does, then
    ''' also raises HeadingMouseDown.
    ''' </summary>
    Public Sub WB_HeadingMouseDown()
        m_strSelectedRowId = String.Empty

        RaiseEvent GenericItemClicked(Nothing)
        RaiseEvent HeadingMouseDown()
    End Sub

#End Region

#Region "Method Calls From Host - Scroll"

    ''' <summary>
    ''' Only System and WorkSection editors search; other types return False without calling the
    ''' script. The script result is converted to Boolean, and the bFound passed to the script is
    ''' always False.
    ''' </summary>
    Public Function ScrollToEntity(ByVal strEntityID As String) As Boolean
        Dim bFound As Boolean = False
        If m_objEditorType = ucSpecificationEditor.EditorTypes.System Or m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
            bFound = m_htmlDoc.InvokeScript("scrollToEntity", New Object() {"Ttle_" & strEntityID, bFound})
        End If
        Return bFound
    End Function

    ''' <summary>
    ''' Works like ScrollToEntity, but the script gets both the entity title id and the keyword
    ''' value id.
    ''' </summary>
    Public Function ScrollToKeyword(ByVal strParentEntityID As String, ByVal strKeywordID As String) As Boolean
        Dim bFound As Boolean = False
        If m_objEditorType = ucSpecificationEditor.EditorTypes.System Or m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
            bFound = m_htmlDoc.InvokeScript("scrollToKeyword", New Object() {"Ttle_" & strParentEntityID, "KWVal_" & strKeywordID, bFound})
        End If
        Return bFound
    End Function

#End Region

#Region "Methods Calls From Host - Project Details"

    ''' <summary>
    ''' Writes a project detail value as plain text into its 'KWVal_' element. When metadata is
    ''' given, it also goes into the matching 'KWModified_' element. Nothing is written when the
    ''' value element is missing.
    ''' </summary>
    Public Sub UpdateProjectDetailsProperty(ByVal strId As String, ByVal strValue As String, Optional ByVal strMetaData As String = "")
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById("KWVal_" & strId)
        If objElement IsNot Nothing Then
            objElement.InnerText = strValue

            If Not String.IsNullOrEmpty(strMetaData) Then
                objElement = m_htmlDoc.GetElementById("KWModified_" & strId)
                If objElement IsNot Nothing Then
                    objElement.InnerText = strMetaData
                End If
            End If
        End If
    End Sub

#End Region

#Region "Method Calls From Host"

    ''' <summary>
    ''' Returns the text of the 'KWVal_' element for the id, or an empty string when there is no
    ''' document or no element. A positive limit truncates; for example, a limit of 5 turns
    ''' 'Concrete' into 'Concr'. Zero or a negative limit leaves the text whole.
    ''' </summary>
    Friend Function GetKeywordValueInnerText(ByVal strID As String, Optional intLimitLength As Integer = 0) As String
        Dim strInner As String = String.Empty
        If m_htmlDoc Is Nothing Then Return strInner
        Dim objKeywordValue As HtmlElement = m_htmlDoc.GetElementById("KWVal_" & strID)

        If objKeywordValue IsNot Nothing Then
            strInner = objKeywordValue.InnerText
        End If

        If intLimitLength > 0 Then
            If Not String.IsNullOrEmpty(strInner) AndAlso strInner.Length > intLimitLength Then
                strInner = strInner.Substring(0, intLimitLength)
            End If
        End If

        Return strInner


    End Function

    ''' <summary>
    ''' WorkSection editors use 'Clause' block ids, and every other type uses 'System' block ids.
    ''' The content and title rows are removed only when the content block exists.
    ''' </summary>
    Friend Sub RemoveEntity(ByVal strID As String)
        If m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
            Dim objElement As HtmlElement = m_htmlDoc.GetElementById("ClauseContentBlock_" + strID)
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                m_htmlDoc.InvokeScript("removeRow", New String() {("ClauseContentBlock_" + strID)})
                m_htmlDoc.InvokeScript("removeRow", New String() {("ClauseTitleBlock_" + strID)})
                'Force alternate row and column class reset
                m_htmlDoc.InvokeScript("updateHeadingVisibility")
            End If
        Else
            Dim objElement As HtmlElement = m_htmlDoc.GetElementById("SystemContentBlock_" + strID)
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                m_htmlDoc.InvokeScript("removeRow", New String() {("SystemContentBlock_" + strID)})
                m_htmlDoc.InvokeScript("removeRow", New String() {("SystemTitleBlock_" + strID)})
                'Force alternate row and column class reset
                m_htmlDoc.InvokeScript("updateHeadingVisibility")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the title row and the item row for a notation; the script is called even if neither
    ''' row exists.
    ''' </summary>
    Friend Sub RemoveClassificationItem(ByVal strNotation As String)
        m_htmlDoc.InvokeScript("removeRow", New String() {("ClassificationItemTitle_" & strNotation)})
        m_htmlDoc.InvokeScript("removeRow", New String() {("ClassificationItem_" & strNotation)})
    End Sub

    Friend Sub RemoveGenericItem()
        If Not String.IsNullOrEmpty(m_strSelectedRowId) Then
            m_htmlDoc.InvokeScript("removeRow", New String() {m_strSelectedRowId})
            m_strSelectedRowId = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Updates the keyword's visibility and its parked flag in the page. If the selected id ends
    ''' with this keyword id and the status's integer value is -1, the selection is cleared so that
    ''' later fallbacks do not target it.
    ''' </summary>
    Friend Sub SetKeywordVisibility(ByVal strID As String, ByVal objKeywordStatus As Keyword.KeywordStatuses)
        m_htmlDoc.InvokeScript("setKeywordVisibility", New Object() {strID, ShowHiddenKeywords, CInt(objKeywordStatus)})
        m_htmlDoc.InvokeScript("SetKeywordValidateParkStatus", New Object() {strID, objKeywordStatus = Keyword.KeywordStatuses.Parked})

        If m_strSelectedId IsNot Nothing AndAlso m_strSelectedId.EndsWith(strID) Then
            If CInt(objKeywordStatus) = -1 Then
                m_strSelectedId = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Component keywords have their value box hidden; all others have it shown.
    ''' </summary>
    Friend Sub SetKeywordComponentState(ByVal keywordID As String, ByVal isComponent As Boolean)
        If isComponent Then
            m_htmlDoc.InvokeScript("hideValueBox", New [Object]() {keywordID})
        Else
            m_htmlDoc.InvokeScript("showValueBox", New [Object]() {keywordID})
        End If
    End Sub

    ''' <summary>
    ''' Adds the row only when no element with strID exists yet, so adding the same keyword again
    ''' still leaves one row.
    ''' </summary>
    Private Sub AddTableRow(ByVal strPrevID As String, ByVal strID As String, ByVal strHtml As String)
        ' Check if item doesn't exist
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        If objElement Is Nothing Then
            AddTableRow(strPrevID, strHtml)
        End If
    End Sub

    Private Sub AddTableRow(ByVal strPrevID As String, ByVal strHtml As String)
        m_htmlDoc.InvokeScript("addRow", New String() {strPrevID, strHtml})
    End Sub

    Private Sub AddTableRowAtEnd(ByVal strHtml As String)
        m_htmlDoc.InvokeScript("addRowToEndOfTable", New String() {strHtml})
    End Sub

    ''' <summary>
    ''' Schedule editors write the type text into the 'ClsTpe_' element, skipping the write when the
    ''' text already matches. Other editors show or hide the type keyword row 'KWRow_' + id +
    ''' '_U_Tpe'.
    ''' </summary>
    Friend Sub UpdateTypeKeyword(ByVal strID As String, ByVal bShow As Boolean, ByVal strValue As String)
        If m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
            Dim objElement As HtmlElement = m_htmlDoc.GetElementById("ClsTpe_" & strID)
            If objElement IsNot Nothing AndAlso objElement.InnerText <> strValue Then
                objElement.InnerText = strValue
            End If
        Else
            Dim strTypeKeywordID As String = strID & "_U_Tpe"
            m_htmlDoc.InvokeScript("toggleTypeKeyword", New Object() {("KWRow_" & strTypeKeywordID), bShow})
        End If
    End Sub

    ''' <summary>
    ''' Converts the XML to HTML and inserts it next to an anchor element. If an entity is already
    ''' on the page, replaceIfExists removes it first; otherwise the method returns without adding.
    ''' The anchor is strInsertAfterElementID or, when that is empty or not found, mainDiv, and the
    ''' editor type then decides the orientation. Passing bSkipUpdateEditorBindings lets several
    ''' inserts be followed by a single refresh.
    ''' </summary>
    Friend Sub AddItem(elemXML As XmlReader, strElementID As String, strInsertAfterElementID As String, _
                       objElementType As ucSpecificationEditor.ElementTypes, bSkipUpdateEditorBindings As Boolean, _
                       replaceIfExists As Boolean)
        Try
            Dim objElement As HtmlElement = Nothing
            Dim strHtml As String
            ' AfterEnd is used unless a branch below changes it.
            Dim hInsert As HtmlElementInsertionOrientation = HtmlElementInsertionOrientation.AfterEnd

            ' If this is an entity we use the content block in front of the title block
            If objElementType = ucSpecificationEditor.ElementTypes.Entity Then
                Dim objEntity As HtmlElement = Nothing

                If m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
                    objEntity = m_htmlDoc.GetElementById("ClauseContentBlock_" + strElementID)
                Else
                    objEntity = m_htmlDoc.GetElementById("SystemContentBlock_" + strElementID)
                End If

                If objEntity IsNot Nothing AndAlso objEntity.DomElement IsNot Nothing Then
                    If replaceIfExists Then
                        ' Remove the item and continue
                        RemoveEntity(strElementID)
                    Else
                        ' If the item already exists, don't add it again
                        Exit Sub
                    End If
                End If
            End If

            If Not String.IsNullOrEmpty(strInsertAfterElementID) Then
                objElement = m_htmlDoc.GetElementById(strInsertAfterElementID)
            End If

            ' Get element to insert after
            If objElement Is Nothing Then
                objElement = m_htmlDoc.GetElementById("mainDiv")
                ' When a WorkSection editor falls back to mainDiv, the item goes at the start of
                ' mainDiv rather than after it.
                If m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
                    hInsert = HtmlElementInsertionOrientation.AfterBegin
                End If
            End If

            ' Get insertion orientation
            ' Fixing clause block rando addition
            If m_objEditorType = ucSpecificationEditor.EditorTypes.Scope Then
                ' The Scope editor type inserts at the start of mainDiv when no anchor id is
                ' given. It inserts after the anchor in both other cases.
                If String.IsNullOrEmpty(strInsertAfterElementID) Then
                    hInsert = HtmlElementInsertionOrientation.AfterBegin
                Else
                    If strInsertAfterElementID.StartsWith("SystemContentBlock") Then
                        hInsert = HtmlElementInsertionOrientation.AfterEnd
                    Else
                        hInsert = HtmlElementInsertionOrientation.AfterEnd
                    End If
                End If
            ElseIf m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
                ' An 'Ents_' anchor puts the new item at the start of that entity's 'HeadingItem_'
                ' child. A placeholder text of a single space is cleared first.
                If strInsertAfterElementID.StartsWith("Ents_") Then
                    'If this is a first clause or table then add a paragraph otherwise add a table
                    hInsert = HtmlElementInsertionOrientation.AfterBegin

                    objElement = objElement.Children(strInsertAfterElementID.Replace("Ents_", "HeadingItem_"))
                    If objElement.InnerText = " " Then
                        objElement.InnerText = ""
                    End If
                Else
                    ' Set top attribute if the textual entity is the first item
                    '                       otherwise it could be incorrectly ordered
                    If String.IsNullOrEmpty(strInsertAfterElementID) Then
                        ' Check if we are adding as the first item
                        If objElement.Id = "mainDiv" Then
                            ' With no anchor, 'HeadingItem_0' replaces mainDiv as the parent to
                            ' insert into, again after clearing a single-space placeholder.
                            objElement = m_htmlDoc.GetElementById("HeadingItem_0")
                            If objElement.InnerText = " " Then
                                objElement.InnerText = ""
                            End If
                        End If
                        hInsert = HtmlElementInsertionOrientation.AfterBegin


                    End If
                End If

            End If

            ' A missing anchor inserts nothing, but the refresh below still runs. Empty converted
            ' HTML returns before the refresh.
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                strHtml = m_objTranslator.convertXMLtoHTML(elemXML, -1, False, m_intCurrentServiceLevel, ShowHiddenKeywords)

                If String.IsNullOrEmpty(strHtml) Then Exit Sub

                ' Assigning the HTML to a throwaway span parses the string into elements that
                ' InsertAdjacentElement can place.
                Dim objElemNew As HtmlElement = m_htmlDoc.CreateElement("span")
                objElemNew.InnerHtml = strHtml
                Dim el As HtmlElement

                ' The Scope editor type inserts the whole wrapper span. Other types insert only
                ' its first child, so only the first top-level node of the converted HTML is
                ' added.
                If m_objEditorType = ucSpecificationEditor.EditorTypes.Scope Then
                    el = objElemNew
                    objElement.InsertAdjacentElement(hInsert, el)
                Else
                    el = objElemNew.FirstChild
                    objElement.InsertAdjacentElement(hInsert, el)
                End If

            End If
            ' Unless skipped, this runs the same refresh as LoadEditor, and System editors also
            ' update heading visibility.
            If Not bSkipUpdateEditorBindings Then
                If Not m_objEditorType = ucSpecificationEditor.EditorTypes.System Then m_htmlDoc.InvokeScript("UpdateBindings")
                m_htmlDoc.InvokeScript("toggleOptionalColumn", New Object() {ShowOptionalInfoColumn})
                If m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
                    m_htmlDoc.InvokeScript("toggleClauseNumbers", New Object() {ShowClauseNumbers})
                    m_htmlDoc.InvokeScript("updateHeadingVisibility") 'This updates the column display for all headings in the document
                Else
                    m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
                End If
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a keyword row after strInsertAfterElementID and returns without acting when that
    ''' element is missing. Every empty EntID attribute in the generated HTML is filled with the
    ''' entity id, so selections can later read the owning entity. The row is skipped if 'KWRow_'
    ''' plus the element id already exists, but the refresh scripts and the focus call still run.
    ''' </summary>
    Friend Sub AddKeywordItem(ByVal objKeyword As Keyword, ByVal elemXML As XmlReader, ByVal strElementID As String, ByVal strInsertAfterElementID As String, _
                              ByVal strEntityID As String, intBulletOverried As Integer) ' Allow UI to override bullet style if entity is user
        Try
            Dim objElement As HtmlElement = Nothing
            Dim strHtml As String

            If Not String.IsNullOrEmpty(strInsertAfterElementID) Then
                objElement = m_htmlDoc.GetElementById(strInsertAfterElementID)
            End If

            If objElement Is Nothing Then Exit Sub

            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                strHtml = m_objTranslator.convertXMLtoHTML(elemXML, intBulletOverried, False, m_intCurrentServiceLevel, ShowHiddenKeywords)
                Dim strGuid As String = elemXML.GetAttribute(0)
                If String.IsNullOrEmpty(strHtml) Then Exit Sub

                'Add the entity ID to all keywords
                If Not String.IsNullOrEmpty(strEntityID) Then
                    strHtml = strHtml.Replace("EntID=""""", String.Format("EntID=""{0}""", strEntityID))
                End If

                AddTableRow(strInsertAfterElementID, String.Format("KWRow_{0}", strElementID), strHtml)
            End If

            ' System and WorkSection editors then move focus to the new keyword's name field.
            ' System editors also re-apply clause numbers, and the other types re-apply hidden
            ' keyword visibility.
            If Not m_objEditorType = ucSpecificationEditor.EditorTypes.System Then m_htmlDoc.InvokeScript("UpdateBindings")
            m_htmlDoc.InvokeScript("toggleOptionalColumn", New Object() {ShowOptionalInfoColumn})
            ' The new row's optional info cell gets the keyword's UpdateInfoText.
            m_htmlDoc.InvokeScript("updateOptionalInfoColumn", New String() {"KWModified_" & strElementID, objKeyword.UpdateInfoText})


            If m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
                m_htmlDoc.InvokeScript("toggleClauseNumbers", New Object() {ShowClauseNumbers})
                m_htmlDoc.InvokeScript("setFocusOnKeyword", New [Object]() {"KWName_" + strElementID, True})
            ElseIf m_objEditorType = ucSpecificationEditor.EditorTypes.WorkSection Then
                m_htmlDoc.InvokeScript("setFocusOnKeyword", New [Object]() {"KWName_" + strElementID, True})
                m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
            Else
                m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
            End If
            Dim strKeywordValue As String = objKeyword.KeywordValue
            ' An empty value is treated as an empty Txt element, so the parse below always has XML
            ' to read.
            If String.IsNullOrEmpty(strKeywordValue) Then strKeywordValue = "<Txt />"
            Dim xmlKeyword As XElement = XElement.Parse(strKeywordValue, LoadOptions.PreserveWhitespace)
            ' Only keywords whose AuthEnvID is one of these two values switch the entity icon.
            ' An exactly empty Txt value switches it away from the plus icon; a Man child with
            ' a quavovexPlusID restores it.
            If (objKeyword.AuthEnvID = Keyword.PRODUCT_REFERENCE_KEYWORD_ID OrElse objKeyword.AuthEnvID = Keyword.SYSTEM_REFERENCE_KEYWORD_ID) AndAlso
                objKeyword.KeywordValue IsNot Nothing Then
                If objKeyword.KeywordValue.Equals("<Txt />") Then
                    UpdateEntityFromQUAVOVEXPlus(objKeyword.ParentEntity.EntityID.ToString)
                ElseIf xmlKeyword IsNot Nothing AndAlso xmlKeyword.<Man> IsNot Nothing AndAlso _
                 Not String.IsNullOrEmpty(xmlKeyword.<Man>.@quavovexPlusID) Then
                    'Restore nbsplus icon
                    UpdateEntityToQUAVOVEXPlus(objKeyword.ParentEntity.EntityID.ToString)
                End If
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Converts one generic row and inserts it after the selected row, or at the end of the table
    ''' when no row is selected. Nothing XML or empty HTML adds nothing, and errors are logged and
    ''' shown.
    ''' </summary>
    Friend Sub AddGenericItem(ByVal elemXML As XmlReader)
        Try
            If elemXML Is Nothing Then Exit Sub

            Dim strHtml As String = m_objTranslator.convertXMLtoHTML(elemXML, -1, False, m_intCurrentServiceLevel, ShowHiddenKeywords)

            If String.IsNullOrEmpty(strHtml) Then Exit Sub

            If String.IsNullOrEmpty(m_strSelectedRowId) Then
                AddTableRowAtEnd(strHtml)
            Else
                AddTableRow(m_strSelectedRowId, strHtml)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' An empty id falls back to the selected element. The GUID is extracted from whatever form of
    ''' id is given, and the name element's text is replaced.
    ''' </summary>
    Friend Sub UpdatedKeywordName(ByVal strKeywordID As String, ByVal strValue As String)
        If String.IsNullOrEmpty(strKeywordID) Then strKeywordID = m_strSelectedId

        Dim strID As String = "KWName_" + returnGUIDfromHTMLID(strKeywordID)
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById(strID)
        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
            objElement.InnerText = strValue
        End If
    End Sub

    ''' <summary>
    ''' Replaces a keyword value element's HTML with the converted Txt XML. XML of any other kind
    ''' returns at once, and Nothing clears the value to an empty string. Optional info goes into
    ''' the row's 'KWModified_' cell with line breaks turned into BR tags. Schedule editors also
    ''' send it as one line, with spaces, to updateSchduleMetaInfo.
    ''' </summary>
    Friend Sub UpdatedKeyword(ByVal kwXML As XElement, Optional ByVal strKeywordID As String = "", Optional ByVal strOptionalInfo As String = "", Optional ByVal bFocus As Boolean = False, Optional ByVal bForceUnSelect As Boolean = False)
        ' Allow blank/null optional info messages to be passed in
        ' in order to show an updated value instead of a time stamp.
        If kwXML IsNot Nothing AndAlso kwXML.Name <> "Txt" Then Exit Sub

        If String.IsNullOrEmpty(strKeywordID) Then strKeywordID = m_strSelectedId

        ' returnGUIDfromHTMLID accepts a full element id, one with a suffix, or a bare GUID.
        Dim strID As String = "KWVal_" + returnGUIDfromHTMLID(strKeywordID)
        Dim objElement As HtmlElement = m_htmlDoc?.GetElementById(strID) ' (no page where the browser has no engine: Mono)
        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
            Dim strNewValue As String = ""

            ' Restore original keyword value if an empty keyword value was inserted
            If kwXML IsNot Nothing Then
                strNewValue = m_objTranslator.convertXMLtoHTML(kwXML.CreateReader, -1, False, m_intCurrentServiceLevel, ShowHiddenKeywords)
            End If

            ' The HTML is written only when it differs, so an unchanged element is left as it is.
            If objElement.InnerHtml <> strNewValue Then
                objElement.InnerHtml = strNewValue
            End If

            If Not String.IsNullOrEmpty(strOptionalInfo) Then
                strOptionalInfo = strOptionalInfo.Replace(Environment.NewLine, "<BR>")
                m_htmlDoc.InvokeScript("updateOptionalInfoColumn", New String() {strID.Replace("KWVal_", "KWModified_"), strOptionalInfo})
                m_htmlDoc.InvokeScript("toggleOptionalColumn", New Object() {ShowOptionalInfoColumn})

                If m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
                    m_htmlDoc.InvokeScript("toggleClauseNumbers", New Object() {ShowClauseNumbers})
                ElseIf m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
                    strOptionalInfo = strOptionalInfo.Replace("<BR>", " ")
                    m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
                    m_htmlDoc.InvokeScript("updateSchduleMetaInfo", New String() {strID, strOptionalInfo})
                Else
                    m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {ShowHiddenKeywords})
                End If
            End If

            If bFocus Then objElement.Focus()

            If bForceUnSelect Then
                m_htmlDoc.InvokeScript("updateUnSelected", New String() {strID})
            End If
        End If
    End Sub

    Friend Sub SetKeywordBulletStyle(ByVal strID As String, ByVal intBulletLevel As Integer)
        m_htmlDoc.InvokeScript("setKeywordBulletStyle", New Object() {"KWBullet_" + strID, intBulletLevel})
    End Sub

    ''' <summary>
    ''' Sets the title text with trailing whitespace removed; a Nothing or empty title clears the
    ''' text. The suffix goes into the title's next sibling after one space, and a Nothing suffix
    ''' leaves just the space.
    ''' </summary>
    Friend Sub UpdatedEntityTitle(ByVal strGUID As String, ByVal strNewTitle As String, ByVal strSuffix As String)
        Dim objElement As HtmlElement = m_htmlDoc.GetElementById("Ttle_" & strGUID)
        If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
            Dim strUpdateTitle As String = ""

            If Not String.IsNullOrEmpty(strNewTitle) Then
                ' Remove any trailing carriage returns
                strUpdateTitle = strNewTitle
                strUpdateTitle = strUpdateTitle.TrimEnd()
            End If

            objElement.InnerText = strUpdateTitle
            If strSuffix Is Nothing Then strSuffix = ""
            objElement = objElement.NextSibling
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                objElement.InnerText = " " + strSuffix
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the entity icon to the office master image by replacing the first known substring
    ''' found in its src. A src with none of them is left unchanged.
    ''' </summary>
    Friend Sub UpdateEntityAsOM(ByVal strGUID As String)
        Dim objIcon As HtmlElement = m_htmlDoc.GetElementById("ClsIcon_" & strGUID)
        If objIcon IsNot Nothing AndAlso objIcon.DomElement IsNot Nothing Then
            '$This code changes the icon when an entity is changed from
            '$ user to QUAVOVEX OM because of an update user clause call
            Dim strSrc As String = objIcon.GetAttribute("src")
            If strSrc.Contains("quavovex-resources") Then
                objIcon.SetAttribute("src", strSrc.Replace("quavovex-resources", "office-masters"))
            ElseIf strSrc.Contains("user-clause") Then
                objIcon.SetAttribute("src", strSrc.Replace("user-clause", "office-masters"))
            ElseIf strSrc.Contains("quavovex-plus_16x16") Then
                objIcon.SetAttribute("src", strSrc.Replace("quavovex-plus_16x16", "office-masters"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' The status is sent as its integer value together with the hidden keyword setting; the parked
    ''' flag is then sent separately.
    ''' </summary>
    Friend Sub SetEntityVisibility(ByVal strGUID As String, ByVal objEntity As Entity)
        m_htmlDoc.InvokeScript("setEntityVisibility", New Object() {strGUID, CInt(objEntity.Status), ShowHiddenKeywords})
        m_htmlDoc.InvokeScript("SetClauseValidateParkStatus", New Object() {strGUID, objEntity.IsParked})
    End Sub

    Friend Sub refreshScheduleTextVisibility(ByVal strGUID As String, ByVal objEntity As Entity)
        m_htmlDoc.InvokeScript("refreshScheduleTextVisability", New Object() {strGUID})
    End Sub

    Friend Sub ToggleOptionalColumn(ByVal bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleOptionalColumn", New Object() {bVisible})
            ShowOptionalInfoColumn = bVisible

        End If
    End Sub

    ''' <summary>
    ''' Builds the schedule link HTML by filling %1 with the schedule id and %2 with the
    ''' HTML-encoded title, so characters such as &amp; or &lt; in a title cannot alter the markup.
    ''' An excluded schedule sends an empty link and a hidden flag instead.
    ''' </summary>
    Friend Sub SetScheduleTextVisability(ByVal strGUID As String, ByVal objSLI As ScheduleLinkInfo)
        Dim strLink As String = "As <a class='scheduleTitle' href='nbso://RlEnt?id=%1' id='Sched_%1'>%2</a>"
        If Not objSLI.IsExcluded Then
            strLink = strLink.Replace("%1", objSLI.ScheduleID.ToString)
            strLink = strLink.Replace("%2", HttpUtility.HtmlEncode(objSLI.ScheduleLink.Title))
        Else
            strLink = ""
        End If
        m_htmlDoc.InvokeScript("setScheduleTextVisability", New Object() {strGUID, Not objSLI.IsExcluded, strLink})
    End Sub

    Friend Sub ToggleHiddenKeywords(ByVal bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleHiddenKeywords", New Object() {bVisible})
            ShowHiddenKeywords = bVisible
        End If
    End Sub

    Friend Sub ToggleClauseNumbers(bVisible As Boolean)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("toggleClauseNumbers", New Object() {bVisible})
            ShowClauseNumbers = bVisible
        End If
    End Sub

    Friend Sub UnParkMenuClosed()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("unParkMenuClosed")
        End If
    End Sub

    ''' <summary>
    ''' Decides whether to edit an existing link or add a new one. The script is asked twice whether
    ''' the selection is in a link, with arguments 1 and 0. Either yes opens the dialog filled from
    ''' the link's HTML. Otherwise the selected HTML becomes the display text, and a selection that
    ''' contains tag-like text is refused with a message.
    ''' </summary>
    Friend Sub InsertHyperlink()
        Dim bInHyperLink As Boolean = m_htmlDoc.InvokeScript("SelectionInHyperLink", New Object() {1})
        Dim bSelectionIsCompleteLink As Boolean = m_htmlDoc.InvokeScript("SelectionInHyperLink", New Object() {0})

        Dim objForm As frmAddGuidanceLink
        If bInHyperLink Or bSelectionIsCompleteLink Then
            ' The unquoted target=_blank attribute is quoted first, because XElement.Parse rejects
            ' attribute values without quotes.
            Dim el As XElement = XElement.Parse(CStr(m_htmlDoc.InvokeScript("GetLinkHTML", New Object() {bInHyperLink})).Replace("target=_blank", "target=""_blank"""))
            Dim intLinkType As Integer = 0
            ' The link type falls back to WebSite when the quavovexTpe attribute is missing or
            ' not an integer.
            If Not Integer.TryParse(el.Attribute("quavovexTpe"), intLinkType) Then
                intLinkType = CInt(ExternalLinkType.WebSite)
            End If
            objForm = New frmAddGuidanceLink(el.Attribute("quavovexID"), el.Value, intLinkType, True)
        Else
            Dim text As String = m_htmlDoc.InvokeScript("GetSelectedHTML")
            If Regex.IsMatch(text, "<\S+>") Then ' Can't have code in the display text
                MsgBox("Sorry. This selection is not valid for inserting a link", vbExclamation, "Add link")
                Exit Sub
            End If
            objForm = New frmAddGuidanceLink(text, True)
        End If
        Try
            ' We need to guard against the calls to UpdateKeyword that occur when showing the dialog.
            m_bEnableKeywordUpdate = False
            ' Nothing is inserted when the dialog is cancelled or the location is empty.
            If objForm.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrEmpty(objForm.LinkLocation) Then
                ' Always prepend "mailto:" to email addresses
                Dim strLocation As String = objForm.LinkLocation
                If objForm.LinkType = ExternalLinkType.EmailAddress Then
                    ' Any existing 'mailto:' is stripped before one is added, so an address typed
                    ' with the prefix still ends up with exactly one.
                    strLocation = "mailto:" & strLocation.Replace("mailto:", "")
                End If

                ' If the link is a website we need to prepend it with http://
                If objForm.LinkType = ExternalLinkType.WebSite AndAlso Not strLocation.StartsWith("http://") AndAlso Not strLocation.StartsWith("https://") Then
                    strLocation = "http://" & strLocation
                End If

                ' We need to reset the flag here because an error on saving the spreadsheet could leave it false.
                m_bEnableKeywordUpdate = True
                m_htmlDoc.InvokeScript("InsertLink", New Object() {strLocation, objForm.DisplayText, 0, objForm.LinkType, 0, bInHyperLink})
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ProgrammingError, ex.Message)
        Finally
            m_bEnableKeywordUpdate = True
            objForm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Applies a keyword move. objUserInfo names the target keyword through MoveAfterKeywordID,
    ''' which is checked first, or MoveBeforeKeywordID. An exception is thrown when neither holds a
    ''' value, and objSender must be a Keyword. The moved keyword and the target then both get their
    ''' new bullet levels, and the named value boxes are hidden or shown.
    ''' </summary>
    Public Sub MoveKeywordUpDown(objSender As Object, objUserInfo As Hashtable)
        Dim strTarget As String
        Dim bBefore As Boolean
        Dim strKeywordToMove As String

        If objUserInfo.ContainsKey("MoveAfterKeywordID") AndAlso objUserInfo("MoveAfterKeywordID") IsNot Nothing Then
            strTarget = objUserInfo("MoveAfterKeywordID").ToString
            bBefore = False ' Move after
        ElseIf objUserInfo.ContainsKey("MoveBeforeKeywordID") AndAlso objUserInfo("MoveBeforeKeywordID") IsNot Nothing Then
            strTarget = objUserInfo("MoveBeforeKeywordID").ToString
            bBefore = True ' Move before
        Else
            Throw New Exception("Invalid arguments")
        End If

        strKeywordToMove = CType(objSender, Keyword).KeywordID.ToString

        ' Move keyword
        m_htmlDoc.InvokeScript("moveKeyword", New Object() {"KWRow_" + strTarget, "KWRow_" + strKeywordToMove, bBefore})

        ' Update the bullet status
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", New Object() {strKeywordToMove, objUserInfo("BulletLevel")})
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", New Object() {strTarget, objUserInfo("AdjacentBulletLevel")})

        ' Hide and Show value boxes
        If Not String.IsNullOrEmpty(objUserInfo("Hide1stLevelKeywordValueID")) Then
            m_htmlDoc.InvokeScript("hideValueBox", New Object() {objUserInfo("Hide1stLevelKeywordValueID")})
        End If
        If Not String.IsNullOrEmpty(objUserInfo("Show1stLevelKeywordValueID")) Then
            m_htmlDoc.InvokeScript("showValueBox", New Object() {objUserInfo("Show1stLevelKeywordValueID")})
        End If

    End Sub

    ''' <summary>
    ''' Sets the parent keyword's bullet level, then each child's from the ChildKeywords list of
    ''' hashtables, and finally hides or shows the named value boxes as MoveKeywordUpDown does.
    ''' </summary>
    Public Sub PromoteDemoteKeyword(objSender As Object, objUserInfo As Hashtable)
        ' Promote / Demote parent keyword
        m_htmlDoc.InvokeScript("promoteDemoteKeyword", New Object() {objUserInfo("KeywordID").ToString, objUserInfo("BulletLevel")})

        ' Promote / Demote the parent and child keywords
        For Each item As Hashtable In objUserInfo("ChildKeywords")

            m_htmlDoc.InvokeScript("promoteDemoteKeyword", New Object() {item("ChildKeywordID").ToString, item("ChildBulletLevel")})

        Next

        ' Hide and Show value boxes
        If Not String.IsNullOrEmpty(objUserInfo("Hide1stLevelKeywordValueID")) Then
            m_htmlDoc.InvokeScript("hideValueBox", New Object() {objUserInfo("Hide1stLevelKeywordValueID")})
        End If
        If Not String.IsNullOrEmpty(objUserInfo("Show1stLevelKeywordValueID")) Then
            m_htmlDoc.InvokeScript("showValueBox", New Object() {objUserInfo("Show1stLevelKeywordValueID")})
        End If

    End Sub

    ''' <summary>
    ''' Tells the page that the clause is now a user clause, then swaps its icon to the user clause
    ''' image. The known image substrings are tried in order, and only the first match is changed.
    ''' </summary>
    Public Sub ClauseSwitchToUser(ByVal objEntityID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClauseSwitchToUser", New Object() {objEntityID.ToString})
            '$This code changes the icon when an entity is changed
            '$ to a user clause
            Dim objIcon As HtmlElement = m_htmlDoc.GetElementById("ClsIcon_" & objEntityID.ToString)
            If objIcon IsNot Nothing AndAlso objIcon.DomElement IsNot Nothing Then
                Dim strSrc As String = objIcon.GetAttribute("src")
                If strSrc.Contains("quavovex-resources") Then
                    objIcon.SetAttribute("src", strSrc.Replace("quavovex-resources", "user-clause"))
                ElseIf strSrc.Contains("office-masters") Then
                    objIcon.SetAttribute("src", strSrc.Replace("office-masters", "user-clause"))
                ElseIf strSrc.Contains("quavovex-plus_16x16") Then
                    objIcon.SetAttribute("src", strSrc.Replace("quavovex-plus_16x16", "user-clause"))
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' From here to the Validate region, each member calls a page script function, usually of the
    ''' same name. When the document has been released, each one does nothing or returns False or an
    ''' empty string. Script results are returned as the script gives them, and are converted where
    ''' a return type is declared.
    ''' </summary>
    Public Sub KeywordSwitchToUser(ByVal objKeywordID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("KeywordSwitchToUser", New Object() {objKeywordID.ToString})
        End If
    End Sub

    Public Sub PushClauseItemUpdateFlags(clauseItemId As Guid, tooltipHeading As String, tooltipBody As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ShowClauseItemValidateFlags", New Object() {clauseItemId.ToString, tooltipHeading, tooltipBody})
        End If

    End Sub


    Public Function HasOutstandingActions(clauseItemId As Guid) As Boolean
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("HasOutstandingUpdateActions", New Object() {clauseItemId.ToString})
        Else
            Return False
        End If
    End Function

    Public Sub ShowClauseValidateFlags(ByVal objEntityID As Guid, ByVal strTooltipHeading As String, ByVal strTooltipBody As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ShowClauseValidateFlags", New Object() {objEntityID.ToString, strTooltipHeading, strTooltipBody})
        End If
    End Sub

    Public Sub ClearClauseValidateFlags(ByVal objEntityID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearClauseValidateFlags", New Object() {objEntityID.ToString})
        End If
    End Sub

    Public Sub ClearKeywordValidateFlags(ByVal objKeywordID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearKeywordValidateFlags", New Object() {objKeywordID.ToString})
        End If
    End Sub

    Public Sub KeywordAcceptChange(ByVal objKeywordID As Guid, _
                                   ByVal strNewID As String, ByVal strNewTitle As String, ByVal strNewValue As String, _
                                   ByVal bAdded As Boolean, ByVal strInsertAfterKeywordID As String, ByVal intLevel As Integer,
                                   ByVal strLastModifiedMetaData As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("KeywordAcceptChange", New Object() {objKeywordID.ToString, _
                                                                        strNewID, strNewTitle, _
                                                                        strNewValue, _
                                                                        bAdded, strInsertAfterKeywordID, intLevel, strLastModifiedMetaData})
        End If
    End Sub

    Public Sub ClauseAcceptChange(ByVal objEntityID As Guid, ByVal strNewNumber As String, ByVal strNewTitle As String, _
                                  ByVal bAdded As Boolean, ByVal strLastModifiedMetaData As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClauseAcceptChange", New Object() {objEntityID.ToString, _
                                                                        strNewNumber, strNewTitle, bAdded, strLastModifiedMetaData})
        End If
    End Sub

    Public Sub ClauseRenumber(ByVal objEntityID As Guid, ByVal strNewNumber As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClauseRenumber", New Object() {objEntityID.ToString, strNewNumber})
        End If
    End Sub

    Public Sub ClearAllValidateFlags()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ClearAllValidateFlags")
        End If
    End Sub

    Public Sub ScrollToNextValidateAction(ByVal objAfterID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ScrollToNextValidateAction", New Object() {objAfterID.ToString})
        End If
    End Sub

    Public Sub ScrollToPreviousValidateAction(ByVal objBeforeID As Guid)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ScrollToPreviousValidateAction", New Object() {objBeforeID.ToString})
        End If
    End Sub

    Public Function HasNextValidateAction(ByVal objAfterID As Guid)
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("HasNextValidateAction", New Object() {objAfterID.ToString})
        End If
        Return False
    End Function

    Public Function HasPreviousValidateAction(ByVal objBeforeID As Guid)
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("HasPreviousValidateAction", New Object() {objBeforeID.ToString})
        End If
        Return False
    End Function

    Public Sub ValidateMenuClosed()
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("ValidateMenuClosed")
        End If
    End Sub

    Public Function GetSourceID(ByVal objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetSourceID", New Object() {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Function GetOfficeMasterID(ByVal objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetOfficeMasterID", New Object() {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Function GetNotation(ByVal objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetNotation", New Object() {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Function GetTitle(ByVal objEntityID As Guid) As String
        If m_htmlDoc IsNot Nothing Then
            Return m_htmlDoc.InvokeScript("GetTitle", New Object() {objEntityID.ToString})
        Else
            Return ""
        End If
    End Function

    Public Sub RemovePendingClauseAdd(ByVal strClauseSourceOrOfficeMasterID As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("RemovePendingClauseAdd", New Object() {strClauseSourceOrOfficeMasterID})
        End If
    End Sub

    Public Sub InsertAddedClausePreview(ByVal objEntityID As Guid, ByVal strKeywordHTML As String)
        If m_htmlDoc IsNot Nothing Then
            m_htmlDoc.InvokeScript("InsertAddedClausePreview", New Object() {objEntityID.ToString, strKeywordHTML})
        End If
    End Sub

#End Region

#Region "Validate"

    ''' <summary>
    ''' Places the menu as WB_KWShowMenu places the park menu. The id sent on has either the clause
    ''' or the keyword validate drop-down prefix removed.
    ''' </summary>
    Public Sub WB_ShowValidateOptionMenu(ByVal strID As String, ByVal scrollTop As String)
        WB_HideToolTip()
        Dim ctrlExludeDropLeft As HtmlElement = m_htmlDoc.GetElementById(strID)
        Dim currentElement As HtmlElement = ctrlExludeDropLeft.OffsetParent

        ' Calculate the location
        Dim iLocation As Point = ctrlExludeDropLeft.OffsetRectangle.Location
        While currentElement IsNot Nothing AndAlso currentElement.DomElement IsNot Nothing
            iLocation += currentElement.OffsetRectangle.Location
            currentElement = currentElement.OffsetParent
        End While

        Dim rectObject As Rectangle = ctrlExludeDropLeft.OffsetRectangle
        rectObject.Width = rectObject.Width + 20
        iLocation.Y = iLocation.Y - Integer.Parse(scrollTop)
        rectObject.Location = iLocation

        Dim strKeywordID As String = strID.Replace("ClsVdtDD_", "").Replace("KWVdtDD_", "")
        RaiseEvent ShowValidatePopupMenu(strKeywordID, rectObject)
    End Sub

    ''' <summary>
    ''' Users without permission to update specifications get no response. The prefix stripping
    ''' matches WB_ShowValidateOptionMenu.
    ''' </summary>
    Public Sub WB_AcceptValidate(ByVal strID As String)
        If Not ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications() Then
            Exit Sub
        End If
        WB_HideToolTip()
        Dim strKeywordID As String = strID.Replace("ClsVdtDD_", "").Replace("KWVdtDD_", "")
        RaiseEvent AcceptValidate(strKeywordID)
    End Sub

    Public Sub WB_DownloadCurrentClausePreview(ByVal strQUAVOVEXSourceID As String, ByVal strOfficeMasterID As String, ByVal strNotation As String)
        RaiseEvent DownloadCurrentClausePreview(strQUAVOVEXSourceID, strOfficeMasterID, strNotation)
    End Sub

#End Region


#Region "Guid Helper Functions"
    ' take in an html ID and strips away everthign except the Guid
    ' to account for multiple instances
    Private Function returnGUIDfromHTMLID(ByVal strhtmlID As String) As String

        ' Strips an element id down to its GUID. Worked example: "KWVal_" plus a 36-character
        ' GUID plus "_2" is 44 characters long. The second half starts at index 22, which is
        ' inside the GUID, and it holds "_2", so everything from the first underscore in that half is cut.
        ' The loop then drops "KWVal_". This relies on the prefix being shorter than the GUID,
        ' so the midpoint falls inside the GUID. Without a suffix, the second half holds only
        ' GUID characters, which use hyphens, not underscores, so nothing is cut.
        Dim strReturn As String = strhtmlID
        'If the second half of the ID contains an underscore
        'then remove the suffix from the first one there
        If strReturn.Substring(strReturn.Length \ 2).Contains("_") Then
            ' Grab first underscore in the second half.
            strReturn = strReturn.Substring(0, strReturn.IndexOf("_", strReturn.Length \ 2))
        End If

        ' Each pass drops everything up to and including the first underscore, so the result is
        ' the text after the last underscore left by the trim above.
        Do Until Not strReturn.Contains("_")
            ' Grab everything after the underscore
            strReturn = strReturn.Substring(strReturn.IndexOf("_") + 1)
        Loop

        Return strReturn

    End Function
#End Region

#Region "Logo updates"

    Friend Sub UpdateEntityFromQUAVOVEXPlus(ByVal strGUID As String)
        Dim objIcon As HtmlElement = m_htmlDoc.GetElementById("ClsIcon_" & strGUID)
        If objIcon IsNot Nothing AndAlso objIcon.DomElement IsNot Nothing Then
            '$This code changes the icon when an entity is changed from
            '$ QUAVOVEX Plus because of an update user clause call
            Dim strSrc As String = objIcon.GetAttribute("src")
            ' String.Replace changes every occurrence. A src without the plus image text is
            ' written back unchanged.
            objIcon.SetAttribute("src", strSrc.Replace("quavovex-plus_16x16", "quavovex-resources"))
        End If

    End Sub

    Friend Sub UpdateEntityToQUAVOVEXPlus(ByVal strGUID As String)

        Dim objIcon As HtmlElement = m_htmlDoc.GetElementById("ClsIcon_" & strGUID)
        If objIcon IsNot Nothing AndAlso objIcon.DomElement IsNot Nothing Then
            '$This code restores the QUAVOVEX Plus icon on the entity
            '$ of a keyword
            Dim strSrc As String = objIcon.GetAttribute("src")
            ' The reverse of UpdateEntityFromQUAVOVEXPlus.
            objIcon.SetAttribute("src", strSrc.Replace("quavovex-resources", "quavovex-plus_16x16"))
        End If

    End Sub
#End Region

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes later Dispose calls skip the release. Only a call with disposing
        ' True drops the document reference, but the flag is set either way.
        If Not Me.disposedValue Then
            If disposing Then
                m_htmlDoc = Nothing

            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
