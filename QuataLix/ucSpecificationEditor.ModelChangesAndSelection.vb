Imports DorvaBex
Imports ElteNex
Imports System.Xml
Imports System.Xml.Linq
Imports ElteNex.UI
Imports System.IO
Imports QUAVOVEXSpecificationMisc
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports JalriVik.PostData
Imports DevComponents.DotNetBar
Imports QuadaTix.ClientSide
Imports System.Security.Cryptography
Imports QUAVOVEXLogging.Logging
Imports LorneRen
Imports QUAVOVEXSpecificationUtil
Imports SelvoTo
Imports System.Web.HttpUtility
Imports System.ComponentModel
Imports DorvaBex.Globals
Imports QuataLix.Objects

Partial Public Class ucSpecificationEditor
    Implements IEditorToolbar

#Region "OM Event Handlers"

    Private Sub m_objOM_RemoveClassificationItem(id As String) Handles m_objOM.RemoveClassificationItemElement
        ' The UI manager receives the ID with every "/" replaced by "-". For example, "A/B/1"
        ' becomes "A-B-1".
        id = id.Replace("/", "-")
        _uiManager.RemoveClassificationItem(id)
    End Sub


    ''' <summary>
    ''' Handles the updating of a standard keyword when it is edited via a dialog.
    ''' </summary>
    ''' <param name="keyword">The new keyword values.</param>

    Private Sub m_objOM_UpdatedKeyword(keyword As Keyword, isStatusChanged As Boolean, isComponentChanged As Boolean) Handles m_objOM.UpdatedKeyword
        Dim xmlValue As XElement
        Dim strValue As String = keyword.KeywordValue

        'We will treat null or empty keyword values like empty text fields.
        If String.IsNullOrEmpty(strValue) Then
            ' An empty element is substituted so the parse below succeeds and the field is cleared
            ' in the UI.
            strValue = "<Txt />"
        End If

        ' XElement.Parse throws XmlException on malformed keyword XML. Nothing here catches it, so
        ' it propagates to whoever raised the OM event.
        xmlValue = XElement.Parse(strValue, LoadOptions.PreserveWhitespace)
        If xmlValue IsNot Nothing Then _uiManager.UpdatedKeyword(xmlValue, keyword.KeywordID.ToString(), keyword.UpdateInfoText, False, False)

        If isStatusChanged Then
            _uiManager.SetKeywordVisibility(keyword.KeywordID.ToString(), keyword.KeywordStatus)
        End If

        If isComponentChanged Then
            _uiManager.SetKeywordComponentState(keyword.KeywordID.ToString(), keyword.IsComponent)
        End If

        'Scope Level
        If keyword.KeywordType = Keyword.KeywordTypes.ScopeLevel Then
            If keyword.IsIdentifier Then
                ' Identifier keywords always get bullet style 4, whatever their KeywordLevel.
                _uiManager.SetKeywordBulletStyle(keyword.KeywordID.ToString(), 4)
            Else
                _uiManager.SetKeywordBulletStyle(keyword.KeywordID.ToString(), keyword.KeywordLevel)
            End If
        End If

        'Manufacturer
        If keyword.AuthEnvID = DorvaBex.Keyword.PRODUCT_REFERENCE_KEYWORD_ID OrElse keyword.AuthEnvID = DorvaBex.Keyword.SYSTEM_REFERENCE_KEYWORD_ID Then
            If keyword.KeywordValue IsNot Nothing Then
                ' This checks the raw KeywordValue, not strValue. A null value skips this block
                ' even though it was shown as an empty Txt above. Only the exact string "<Txt />"
                ' leads to UpdateEntityFromQUAVOVEXPlus.
                If keyword.KeywordValue.Equals("<Txt />") Then
                    _uiManager.UpdateEntityFromQUAVOVEXPlus(keyword.ParentEntity.EntityID.ToString())
                Else
                    If xmlValue IsNot Nothing Then
                        'Ignoring "Other" Manufacturer Here.  Doing Other Manufacturer Separate...
                        If xmlValue.Elements("Man") IsNot Nothing AndAlso Not String.IsNullOrEmpty(xmlValue.Elements("Man").@quavovexPlusID) Then
                            _uiManager.UpdateEntityToQUAVOVEXPlus(keyword.ParentEntity.EntityID.ToString())
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the UR_REMOVED event of the Spec OM. That is this events is raised when
    ''' the undo and the redo history of the Spec OM are cleared.
    ''' </summary>
    ''' <param name="strID">ID of the keyword.</param>

    Private Sub m_objOM_RemoveKeyword(strID As String) Handles m_objOM.RemoveKeyword
        _uiManager.SetKeywordVisibility(strID, -1)
    End Sub

    ''' <summary>
    ''' Handles the complicated keyword update event of the OM.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="QUAVOVEXSuperBoxResultEventArgs" /> instance containing the event data.</param>

    Private Sub m_objOM_ComplicatedKeywordUpdate(sender As Object, e As QUAVOVEXSuperBoxResultEventArgs) Handles m_objOM.ComplicatedKeywordUpdate
        m_objSuperBoxManager_HandleSuperBoxSelections(sender, e)
    End Sub

    ''' <summary>
    ''' Handles the UpdateEntityTitle event of the Spec OM. 
    ''' This event is passed back to the keyword is deleted by the user via the Spec OM.
    ''' </summary>
    ''' <param name="strGUID">GUID of the entity.</param>
    ''' <param name="objEntity">The entity that has been updated.</param>

    Private Sub m_objOM_UpdateEntityTitle(strGUID As String, objEntity As Entity, bStatusChanged As Boolean) Handles m_objOM.UpdateEntity
        _uiManager.UpdatedEntityTitle(strGUID, objEntity.Title, objEntity.DisplaySuffix)
        If objEntity.ShowSuffix Then _uiManager.UpdateTypeKeyword(strGUID, True, objEntity.DisplaySuffix)

        If TypeOf objEntity Is SystemEntity Then
            RaiseEvent SystemUpdated(Me, objEntity)
            'Next line is needed in case the code deleting a system passed a XMLdocument and NOT a direct reference to 
            'the m_objSystem entity. (Scope editor is like this.)
            'Make sure the system is defined first..
            If m_objSystem Is Nothing = False Then
                'For some reason m_objOM.GetSystemEntity(0) NEVER returns the same
                'object as m_objSystem!!! Dont know why, yet. Could escape this bu using 
                'reference instead of "Is cast ective.
                If objEntity.EntityID = m_objSystem.EntityID Then
                    ' The top bar title changes only for the system this editor holds, compared by
                    ' EntityID.
                    TitleTopBar.ChangeTitleText(objEntity.ClauseTitleFull)
                End If
            End If
        End If

        ' The Office Master state is refreshed with every title update as well as by its own
        ' event.
        If objEntity.IsOfficeMaster = True Then
            _uiManager.UpdateEntityAsOM(objEntity.OfficeMasterID.ToString())
        End If

        If bStatusChanged Then
            _uiManager.SetEntityVisibility(strGUID, objEntity)

            'If its a part3 entity and there are part2 keywords that are now visibile, update 
            'the part2Keywords so they are visible as well.
            If objEntity.GetScheduleLinks().Any(Function(s As ScheduleLinkInfo)
                                                    Return Not s.IsExcluded
                                                End Function) AndAlso m_EditorType <> EditorTypes.Schedule Then

                _uiManager.refreshScheduleTextVisibility(strGUID, objEntity)
            End If
        End If
    End Sub

    Private Sub m_objOM_UpdateEntityAsOfficeMaster(entity As Entity) Handles m_objOM.UpdateEntityAsOfficeMaster
        If entity.IsOfficeMaster = True Then
            _uiManager.UpdateEntityAsOM(entity.OfficeMasterID.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Handles the system deleted event of the Spec OM.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="objSystem">The system that has been deleted.</param>

    Private Sub m_objOM_SystemDeleted(sender As Object, objSystem As SystemEntity) Handles m_objOM.SystemDeleted
        RaiseEvent SystemDeleted(Me, objSystem)
    End Sub

    ''' <summary>
    ''' Handle the Work Section deleted event from the OM.
    ''' </summary>
    ''' <param name="sender">The sender of the event</param>
    ''' <param name="objWorkSection">The deleted work section</param>

    Private Sub m_objOM_WorkSectionDeleted(sender As Object, objWorkSection As ClassificationItem) Handles m_objOM.WorkSectionDeleted
        RaiseEvent WorkSectionDeleted(Me, objWorkSection)
    End Sub

    Private Sub m_objOM_RefreshSchedule(sender As Object, objUserData As Hashtable) Handles m_objOM.RefreshSchedule
        'If a systemEntity has been updated in the schedule we need well need to reload the schedule as this will affect the headings etc.
        Dim xmlReader As XmlReader = m_objOM.GetScheduleXMLReader(m_bReadOnly, False)
        _uiManager.LoadEditor(xmlReader, m_bReadOnly)

        If TypeOf sender Is Schedule Then 'Still need to raise event so that the schedule name is updated.
            Dim objSchedule As Schedule = TryCast(sender, Schedule)
            If objSchedule IsNot Nothing Then
                'We can have sub-Schedules in the list of schedules, so only raise the member event if its the same as the members schedule.
                If m_objSchedule IsNot Nothing AndAlso m_objSchedule.ScheduleID = objSchedule.ScheduleID Then
                    ' Raised with the OM's sender rather than Me, and only for the schedule this
                    ' editor holds.
                    RaiseEvent ScheduleUpdated(sender, m_objSchedule)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handle the Schedule deleted event from the OM.
    ''' </summary>
    ''' <param name="sender">The object which raised the event</param>
    ''' <param name="objSchedule">The deleted schedule.</param>
    Private Sub m_objOM_ScheduleDeleted(sender As Object, objSchedule As Schedule) Handles m_objOM.ScheduleDeleted
        RaiseEvent ScheduleDeleted(Me, objSchedule)
    End Sub

    ''' <summary>
    ''' Handle the Entity Schedule Link updated event from the OM.
    ''' </summary>
    ''' <param name="objSLI"></param>
    Private Sub m_objOM_UpdatedEntityScheduleLink(objSLI As ScheduleLinkInfo) Handles m_objOM.UpdatedEntityScheduleLink
        ' Only an excluded link changes the entity's visibility, but the schedule text visibility
        ' is always updated.
        If objSLI.IsExcluded Then _uiManager.SetEntityVisibility(objSLI.EntityID.ToString(), objSLI.EntityLink)
        _uiManager.SetScheduleTextVisability(objSLI.EntityID.ToString(), objSLI)
    End Sub

    Private Sub m_objOM_KeywordMovedUpDown(objSender As Object, objUserInfo As Hashtable) Handles m_objOM.KeywordMovedUpDown
        _uiManager.MoveKeywordUpDown(objSender, objUserInfo)
        ' The context menu is rebuilt after the UI has moved the keyword, so it reflects the new
        ' position.
        UpdateContextMenu(False)
    End Sub

    Private Sub m_objOM_KeywordPromoteDemote(objSender As Object, objUserInfo As Hashtable) Handles m_objOM.KeywordPromoteDemote
        _uiManager.PromoteDemoteKeyword(objSender, objUserInfo)
        UpdateContextMenu(False)
    End Sub
    Private Sub m_objOM_DrawingAndDocumentDeleted(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable) Handles m_objOM.DrawingAndDocumentDeleted
        ' Both keys must be present, otherwise nothing is updated. DirectCast throws if either
        ' value is not the expected type.
        If objUserInfo.ContainsKey("KeywordsUpdated") AndAlso objUserInfo.ContainsKey("Specification") Then
            'Call a new method and pass in the array of Keywords needing update.
            UpdateKeywords(DirectCast(objUserInfo("Specification"), Specification), DirectCast(objUserInfo("KeywordsUpdated"), System.Guid()), False)
        End If
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property CurrentlySelectedType() As enSelectionTypes
        Get
            'Keywords can also be Entities.
            If m_selectedKeywordGUID <> "" Then
                'In here there are 2 fonts that would make the keyword count as an Entity. Check for those.
                'WL2076 needs to be treated as an entity as we want to retain the size I guess. The font 
                'can only go through this route when a heading is entered. NO it might come down another from 
                'if the drawing/part3 thing is on. Hmmmmm.... Oh. When scheduling occurs on top of existing 
                'text as underline the underline is given the WL2076 font. So when 2 keywords are being 
                'scheduled together the next keyword after the first set of underlines, comes through this path.
                'We need to treat the Write in keyword as the className to determine how to format the text.
                If m_selectedKeywordGUID.StartsWith("ClsSchedule") Then
                    Return enSelectionTypes.Entity
                ElseIf m_selectedKeywordGUID.StartsWith("PEntsVal") Then
                    Return enSelectionTypes.Entity
                Else
                    Return enSelectionTypes.Keyword
                End If
            ElseIf m_selectedEntityGUID <> "" Then
                'Entity matters more than the classification notation, because we can use the selected component
                'to work out the classification notation.
                Return enSelectionTypes.Entity
            ElseIf m_selectedClassificationNotation <> "" Then
                'May be keyword when scheduling/product detail mode is active
                If m_bClassificationItemKeywordSelected Then
                    Return enSelectionTypes.ClassificationItemKeyword
                Else
                    Return enSelectionTypes.ClassificationItem
                End If
            ElseIf m_bHeadingSelected = True Then
                Return enSelectionTypes.Heading
            Else
                Return enSelectionTypes.NothingSelected
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets a value indicating whether the pending added clause triangle has been clicked or selected through ribbon.
    ''' </summary>
    ''' <value>
    ''' <c>true</c> if enmValidateActionType equals ValidateActionAcceptType.PendingAddedClause; otherwise, <c>false</c>.
    ''' </value>
    Public ReadOnly Property IsPendingAddedClause() As Boolean
        Get
            Return m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause
        End Get
    End Property

#End Region

#Region "Editor/WebBrowser Event Handlers"

    ''' <summary>
    ''' Handles the KeywordSelected event of the _uiManager control.
    ''' </summary>
    ''' <param name="strItemID">The classification notation.</param>
    ''' <param name="strEntityID">The entity ID.</param>
    ''' <param name="strKeywordID">The keyword ID.</param>
    ''' <param name="strGuidanceID">The guidance ID.</param>
    ''' <param name="bAllowFormatting">if set to <c>true</c> then enable formatting controls.</param>

    Private Sub m_objUI_KeywordSelected(strItemID As String, _
                                        strEntityID As String, _
                                        strKeywordID As String, _
                                        strGuidanceID As String, _
                                        bAllowFormatting As Boolean, _
                                        bEditable As Boolean) Handles _uiManager.KeywordSelected

        UpdateFormattingItems(bAllowFormatting)
        If bAllowFormatting Then
            m_objPasteCommand.Enabled = wbEditor.CanPaste
        Else
            m_objPasteCommand.Enabled = False
        End If
        EditableField = bEditable

        m_selectedClassificationNotation = strItemID

        ' The classification-keyword flag is cleared only when an entity or keyword ID arrives.
        ' With both empty it keeps its previous value.
        If String.IsNullOrEmpty(strEntityID) = False OrElse _
           String.IsNullOrEmpty(strKeywordID) = False Then
            m_bClassificationItemKeywordSelected = False
        End If

        m_bHeadingSelected = False


        m_selectedEntityGUID = strEntityID
        m_selectedKeywordGUID = strKeywordID

        ' Guidance is only raised here for Scope and Schedule editors.
        If m_EditorType = EditorTypes.Scope OrElse _
           m_EditorType = EditorTypes.Schedule Then

            Dim objGuid As Guid = New Guid
            ' An empty or malformed entity ID gives Guid.Empty, which is what ShowGuidance then
            ' receives.
            Guid.TryParse(m_selectedEntityGUID, objGuid)
            RaiseEvent ShowGuidance(Me, strGuidanceID, objGuid)
        End If
    End Sub

    ''' <summary>
    ''' Handles the ItemSelected event of the _uiManager control.
    ''' </summary>
    ''' <param name="strClassNotation">The classification notation.</param>
    ''' <param name="bKeyword">if set to <c>true</c> [b keyword].</param>

    Private Sub m_objUI_ClassificationItemSelected(strClassNotation As String, bKeyword As Boolean) Handles _uiManager.ClassificationItemSelected

        ' Only the Scope editor reacts; every other editor type ignores classification item
        ' selection.
        If m_EditorType = EditorTypes.Scope Then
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
            Try
                ' If the lookup throws, the failure is only logged. The previously selected
                ' classification item is kept, because the assignment never happens.
                m_objSelectedClassificationItem = m_objOM.GetSpecification().GetClassificationItemByCawsNotation(strClassNotation)
            Catch ex As Exception
                WriteLogEntry(enumItemSeverity.Medium, ex.Message)
            End Try

            UpdateContextMenu(False)
            ' Nothing passed for the Guid argument arrives as Guid.Empty.
            RaiseEvent ShowGuidance(Me, strClassNotation, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Handles the HeadingSelected event of the _uiManager control.
    ''' </summary>

    Private Sub m_objUI_HeadingSelected(strGuidanceID As String) Handles _uiManager.HeadingSelected

        ' Only the WorkSection editor reacts to heading selection; other editor types leave the
        ' selection untouched.
        If m_EditorType = EditorTypes.WorkSection Then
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

    ''' <summary>
    ''' Handles the ElementSelected event of the _uiManager control.
    ''' </summary>
    ''' <param name="strEntityID">The entity ID.</param>
    ''' <param name="strKeywordID">The keyword ID.</param>
    ''' <param name="strGuidanceID">The guidance ID.</param>
    ''' <param name="enmValidateActionType">Type of the validate action.</param>
    ''' <param name="bIsValidateRenumber">if set to <c>true</c> then event is triggered by the Renumber clause mouse click instead of Validate message triangle.</param>

    Private Sub m_objUI_ElementSelected(strEntityID As String,
                                        strKeywordID As String,
                                        strGuidanceID As String,
                                        enmValidateActionType As ValidateActionAcceptType,
                                        bIsValidateRenumber As Boolean) Handles _uiManager.ElementSelected

        m_selectedEntityGUID = strEntityID
        m_selectedKeywordGUID = strKeywordID
        m_enmValidateActionType = enmValidateActionType
        m_bIsValidateRenumber = bIsValidateRenumber

        Dim objGuid As Guid = New Guid
        Guid.TryParse(m_selectedEntityGUID, objGuid)
        RaiseEvent ShowGuidance(Me, strGuidanceID, objGuid)

        '******************************************************************************
        ' Get Selected Entity and Keyword (Updates the global variables declared above)
        ' and use them to show the QUAVOVEX Plus tab (If Appropriate) and hide the QUAVOVEX Plus tab
        ' (If Appropriate) else where in the code.
        '******************************************************************************

        Dim strManufacturerID As String = String.Empty
        Dim strProductID As String = String.Empty
        Dim boolHasCustomManufacturer As Boolean = False

        Try
            Dim entityid As Guid, keywordid As Guid
            ' TryParse leaves Guid.Empty for an empty or malformed ID, so the lookups below get
            ' Guid.Empty rather than throwing.
            Guid.TryParse(m_selectedEntityGUID, entityid)
            Guid.TryParse(m_selectedKeywordGUID, keywordid)

            If String.IsNullOrEmpty(m_selectedEntityGUID) Then
                m_objSelectedEntity = Nothing
            Else
                ' The entity is only looked up again when the selected ID differs from the cached
                ' one. Reselecting the same entity reuses the object already held.
                If m_objSelectedEntity Is Nothing OrElse m_objSelectedEntity.EntityID.Equals(entityid) = False Then
                    ' Editor types not listed here clear the selected entity, so no QUAVOVEX Plus
                    ' event is raised for them.
                    Select Case m_EditorType
                        Case EditorTypes.System
                            m_objSelectedEntity = m_objOM.GetSystemEntity().GetEntityByID(entityid)

                        Case EditorTypes.Scope
                            m_objSelectedEntity = m_objOM.GetSpecification().GetEntityByID(entityid)

                        Case EditorTypes.WorkSection
                            'Try WorkSection first
                            m_objSelectedEntity = m_objClassificationItem.GetEntityByID(entityid)
                            ' The fallback uses Guid.Parse on the raw ID rather than the TryParse
                            ' result. A malformed ID throws here, the outer Catch logs it, and the
                            ' selected entity stays Nothing.
                            If m_objSelectedEntity Is Nothing Then
                                'If that didn't work try Specification (perhaps Worksection isn't loaded)
                                m_objSelectedEntity = m_objOM.GetSpecification().GetEntityByID(Guid.Parse(strEntityID))
                            End If

                        Case EditorTypes.Schedule
                            m_objSelectedEntity = m_objOM.GetSpecification().GetEntityByID(entityid)

                        Case Else
                            m_objSelectedEntity = Nothing
                    End Select
                End If
            End If

            If String.IsNullOrEmpty(m_selectedKeywordGUID) Then
                m_objSelectedKeyword = Nothing
            Else
                ' The entity's own keywords are only searched when an entity is resolved and the
                ' cached keyword differs. Every other case, including a cached keyword that
                ' already matches, re-reads the keyword from the whole specification.
                If m_objSelectedEntity IsNot Nothing AndAlso (m_objSelectedKeyword Is Nothing OrElse m_objSelectedKeyword.KeywordID.Equals(keywordid) = False) Then
                    m_objSelectedKeyword = m_objSelectedEntity.GetKeywordByID(keywordid)
                Else
                    m_objSelectedKeyword = m_objOM.GetSpecification().GetKeywordByID(keywordid)
                End If
            End If

            If m_objSelectedEntity IsNot Nothing Then
                If m_objSelectedEntity.Type = Entity.enumEntityType.SectionText OrElse
                   m_objSelectedEntity.Type = Entity.enumEntityType.Reference OrElse
                   m_objSelectedEntity.Type = Entity.enumEntityType.Ign Then

                    ' In read-only mode this scan is skipped, so the event below reports no IDs
                    ' and no custom manufacturer.
                    If Not m_bReadOnly Then
                        For Each objKeyword As Keyword In m_objSelectedEntity.GetFirstLevelKeywords()
                            '' This is the Manufacturer List Keyword
                            'Changing the below line as it is no longer part of the Manufacturer Table in BMS.
                            'Find 1st level keywords AND "30" filter so only 1st or 2d level children
                            If String.Compare(objKeyword.AuthEnvID, Keyword.MANUFACTURER_KEYWORD_ID) = 0 OrElse
                               String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) = 0 OrElse
                               String.Compare(objKeyword.AuthEnvID, Keyword.SUPPLIED_BY_KEYWORD_ID) = 0 Then

                                'There should only be one Manufacturer List Keyword, so exit
                                'once we've found any of the 3
                                boolHasCustomManufacturer = True

                                'No value in keyword, so no Manufacturer ID (ie its the blank keyword.)
                                If String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                                    ' A blank keyword still sets boolHasCustomManufacturer, but
                                    ' both IDs stay empty.
                                    Exit For
                                End If

                                'Get the Manufacturer ID from the Manufacturer Keyword Value
                                Dim eleMan As XElement = _
                                    XElement.Parse(objKeyword.KeywordValue).Descendants("Man").
                                    FirstOrDefault()
                                If eleMan IsNot Nothing Then
                                    strManufacturerID = eleMan.@quavovexPlusID
                                End If

                                '' This loop seems to be used for Manufacturer keywords only
                                '' to get the product id

                                For Each objChildKeyword As Keyword In m_objSelectedEntity.GetFirstLevelKeywords 'Direct Child keywords of the Manufacturer Keyword
                                    If String.Compare(objChildKeyword.KeywordName, "Product reference", True) = 0 Then
                                        If String.IsNullOrEmpty(objChildKeyword.KeywordValue) Then
                                            Exit For
                                        End If
                                        Dim eleProduct As XElement = _
                                            XElement.Parse(objChildKeyword.KeywordValue).Descendants("Man").
                                            FirstOrDefault()
                                        If eleProduct Is Nothing Then
                                            Exit For
                                        End If
                                        strProductID = eleProduct.@quavovexPlusID
                                        Exit For
                                    End If
                                Next
                                ' Only the first keyword with AuthEnvID "30", "1" or "20260" is
                                ' used. Any later match in the list is ignored.
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Medium, ex.Message)

        End Try

        ' These lines sit outside the Try, so they still run when a keyword value fails to parse.
        ' The IDs found before the failure are the ones passed on.
        UpdateContextMenu(False)
        UpdateValidateRibbonItems(enmValidateActionType)
        If m_objSelectedEntity IsNot Nothing Then
            ' Only raised once an entity has been resolved; selecting a bare keyword or nothing
            ' raises no event.
            RaiseEvent ShowQUAVOVEXPlus(strEntityID, m_objSelectedEntity.GuidanceID, strManufacturerID, strProductID, m_objSelectedEntity.Type, boolHasCustomManufacturer, False)
        End If
    End Sub

    ''' <summary>
    ''' Handles the ElementUnSelected event of the _uiManager control.
    ''' </summary>
    ''' <param name="strElementID">The element ID.</param>
    ''' <param name="bAllowFormatting">if set to <c>true</c> [allow formatting].</param>

    Private Sub m_objUI_ElementUnSelected(strElementID As String, bAllowFormatting As Boolean) Handles _uiManager.ElementUnselected
        UpdateFormattingItems(bAllowFormatting)
        ' Paste follows CanPaste regardless of bAllowFormatting, unlike KeywordSelected, which
        ' disables paste when formatting is not allowed.
        m_objPasteCommand.Enabled = wbEditor.CanPaste
        EditableField = bAllowFormatting
        UpdateValidateRibbonItems(ValidateActionAcceptType.None)
    End Sub

    ''' <summary>
    ''' Handles the UpdateFormattingToolbar event of the _uiManager control.
    ''' </summary>
    ''' <param name="bAllowFormatting">
    ''' if set to <c>true</c> [b allow formatting].
    ''' </param>

    Private Sub m_objUI_UpdateFormattingToolbar(bAllowFormatting As Boolean) Handles _uiManager.UpdateFormattingToolbar
        UpdateFormattingItems(bAllowFormatting)
        m_objPasteCommand.Enabled = wbEditor.CanPaste
        EditableField = bAllowFormatting 'Also updates the editable menu item.
    End Sub

    ''' <summary>
    ''' Handles the DocumentCompleted event of the wbEditor control.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.WebBrowserDocumentCompletedEventArgs" /> instance containing the event data.</param>

    Private Sub wbEditor_DocumentCompleted(sender As Object, e As Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbEditor.DocumentCompleted
        ' DocumentCompleted can fire more than once for one page. The m_EditorInit guard makes
        ' this setup run only once. It is set before any loading starts, so a nested
        ' DocumentCompleted pumped by the DoEvents calls below skips the block.
        If wbEditor.ReadyState = Windows.Forms.WebBrowserReadyState.Complete AndAlso
           Not m_EditorInit Then

            Cursor.Current = Cursors.WaitCursor
            m_EditorInit = True

            AddHandler wbEditor.Document.ContextMenuShowing, AddressOf ShowCustomContextMenu
            _uiManager.Init(wbEditor.Document, m_EditorType, m_objLicenceInfo.TechnicalContent)

            ' Script in the loaded document can call into _uiManager only from this point on,
            ' after Init has been given the document.
            wbEditor.ObjectForScripting = _uiManager

            Select Case m_EditorType
                Case EditorTypes.Scope
                    Dim xmlReader As XmlReader = m_objOM.GetScopeXMLReader(m_lstSystemEntityIDs, m_bReadOnly)
                    RefreshProgressBar()
                    _uiManager.LoadEditor(xmlReader, m_bReadOnly)
                Case EditorTypes.System
                    Dim xmlReader As XmlReader = m_objOM.GetSystemXMLReader(m_bReadOnly)
                    _uiManager.LoadEditor(xmlReader, m_bReadOnly)
                Case EditorTypes.Schedule
                    Dim xmlReader As XmlReader = m_objOM.GetScheduleXMLReader(m_bReadOnly, True)
                    RefreshProgressBar()
                    _uiManager.LoadEditor(xmlReader, m_bReadOnly)
                Case EditorTypes.WorkSection
                    Dim xmlReader As XmlReader = m_objOM.GetWorkSectionXMLReader(m_bReadOnly)
                    _uiManager.LoadEditor(xmlReader, m_bReadOnly)
            End Select

            'Replaced NBSPRofile.svc request with a call to GetPermission on tblSYSPermissionCode, Permissiionname = "Chk_ViewValidations"
            If ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True) Then
                Select Case m_EditorType
                    Case EditorTypes.System, EditorTypes.Scope, EditorTypes.Schedule, EditorTypes.WorkSection
                        If HasOutstandingValidateActions() Then
                            ShowValidateChangedPanel(True)
                        End If
                End Select
            End If

            'At this point the QUAVOVEXPlus tab should be shown if appropriate.
            'Except the next step is to toggle the display of Hidden keywords
            'which causes the QUAVOVEX Plus tab to be updated

            ExecuteDisplayCommands()

            If Not String.IsNullOrEmpty(m_strScrolltoKeywordWhenReady) Then
                ' Pending messages are processed before focusing and scrolling, so the newly
                ' loaded content is in place. A keyword target takes priority and also uses the
                ' stored entity ID. Both targets are cleared once used, so the scroll happens only
                ' once.
                System.Windows.Forms.Application.DoEvents()
                wbEditor.Focus()
                _uiManager.ScrollToKeyword(m_strScrolltoEntityWhenReady, m_strScrolltoKeywordWhenReady)
                m_strScrolltoKeywordWhenReady = String.Empty
                m_strScrolltoEntityWhenReady = String.Empty
            ElseIf Not String.IsNullOrEmpty(m_strScrolltoEntityWhenReady) Then
                System.Windows.Forms.Application.DoEvents()
                wbEditor.Focus()
                _uiManager.ScrollToEntity(m_strScrolltoEntityWhenReady)
                m_strScrolltoEntityWhenReady = String.Empty
            End If
            Cursor.Current = Cursors.Default
            ' Marks the editor as loaded only after content, display toggles and any pending
            ' scroll are done.
            m_bEditorLoaded = True
            ' Both benchmarks are ended whatever the editor type.
            Benchmarker.BenchMark.End("Editor.Open.Outline", "")
            Benchmarker.BenchMark.End("Editor.Open.System", "")
        End If

        ' Runs on every DocumentCompleted, including the ones that skip initialisation, so the
        ' loading indicator is hidden either way.
        HideLoadingProgress()
    End Sub

    ''' <summary>
    ''' Each setting can only switch its option on. A setting that is off leaves the current display
    ''' unchanged.
    ''' </summary>
    Public Sub ExecuteDisplayCommands()
        If Settings.DisplaySettings.DisplayProperties Then
            _uiManager.ToggleOptionalColumn(True)
        End If
        If Settings.DisplaySettings.DisplayParked Then
            _uiManager.ToggleHiddenKeywords(True)
        End If
        If Settings.DisplaySettings.DisplayClauseNumbers Then
            _uiManager.ToggleClauseNumbers(True)
        End If
    End Sub

    ''' <summary>
    ''' Handles the CtrlAndKeyPressed event of the wbEditor control.
    ''' </summary>
    ''' <param name="key">The key.</param>

    Private Sub wbEditor_CtrlAndKeyPressed(key As Keys) Handles wbEditor.CtrlAndKeyPressed
        RaiseEvent CtrlAndKeyPressed(key)
    End Sub

#End Region

#Region "SuperBox Event Handler"

    Public Event HandleSuperBoxSelections As HandleSuperBoxSelectionsEventHandler

#End Region

#Region "Office Master Click Handler"

    Public Event HandleEditOfficeValueClick As HandleEditOfficeValueClickEventHandler

#End Region

#Region "Clause Click Handler"

    Public Event HandleAsClauseClick As HandleAsClauseClickEventHandler

#End Region

#Region "Custom Manufacturer Handler"

    Public Event HandleCustomManufacturerClick As HandleCustomManufacturerClickEventHandler

#End Region

End Class
