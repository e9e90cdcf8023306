Imports System.Data
Imports System.Data.SQLite
Imports System.Web
Imports System.Xml.XPath
Imports QUAVOVEXLogging.Logging
Imports SelmeLia
Imports SelmeLia.BinaryFlagType
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXLogging

Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' The lookup uses OfficeMasterID when it holds a non-empty value, otherwise
    ''' SourceKeywordID.
    ''' </summary>
    Public Function GetLastValidateGuidanceDate() As Date
        Try
            Dim sIDToUse As Guid = Me.SourceKeywordID.GetValueOrDefault
            If (Me.OfficeMasterID.HasValue And Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty) Then
                sIDToUse = Me.OfficeMasterID.GetValueOrDefault
            End If
            Return Me.ParentSpec.GetLastValidateGuidanceDateBySourceID(sIDToUse)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function GetOutstandingValidateActions() As List(Of ValidateAction)
        Try
            Return Me.ParentSpec.GetOutstandingValidateActions(Me.KeywordID, False, Me.IsBasedOnOfficeMaster)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Review actions are matched by the string form of ValidatePollingID, leaving out those of the current
    ''' incomplete poll, and by item ID; accepted and rejected ones are done.
    ''' </summary>
    Public Function HasOutstandingValidateActions() As Boolean
        Try
            Dim strPollingID As String = Me.ParentSpec.GetIncompleteValidatePollingIDOrEmpty.ToString
            Dim lstGuidance = Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)().Where(
                Function(vg)
                    Return Not vg.ValidatePollingID.ToString.Equals(strPollingID) AndAlso vg.ItemID.Equals(Me.KeywordID) AndAlso vg.State = ValidateAction.OutStandingStatus
                End Function)
            Return lstGuidance.Any
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This detaches the keyword from its guidance source. QUAVOVEXKeywordID always gets the
    ''' "_USR" suffix. GuidanceID gets the suffix, and the type becomes UserAuthored, only for
    ''' QUAVOVEX authored or Plus keywords. Notifications are skipped when either the helper or
    ''' suppressNotification asks for it.
    ''' </summary>
    Public Sub RejectAndSwitchToUserCreated(Optional ByVal updateMetadata As Boolean = True, Optional suppressNotification As Boolean = False)
        Try
            WriteLogEntry(Logging.enumItemSeverity.Information, "Reject and Switching Keyword to be user created for """ & Me.KeywordID.ToString)

            If updateMetadata Then
                Me.LastModifiedDate = Date.Now
                Me.LastModifiedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID
            End If


            If Me.KeywordType = KeywordTypes.QUAVOVEXAuthored OrElse Me.KeywordType = KeywordTypes.QUAVOVEXPlus Then
                ' Reject Delete from NBSA or NBSp
                Me.GuidanceID = Me.GuidanceID & UserGeneratedSuffix
                Me.KeywordType = KeywordTypes.UserAuthored
            End If

            ' Reject Add from NBSA or NBSp
            Me.QUAVOVEXKeywordID = Me.QUAVOVEXKeywordID & UserGeneratedSuffix
            ' With both source IDs cleared, IsBasedOnOfficeMaster returns false from now on.
            Me.SourceKeywordID = Nothing
            Me.OfficeMasterID = Nothing
            ' Rejection is limited to this keyword's ID.
            ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, {Me.KeywordID}.ToList)

            Me.Update(True, False, updateMetadata, ValidateActionHelper.CurrentActionHelper().ParentSystemOrPrelimIDs.ToList, SaveListItemType.Editor)

            If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI AndAlso Not suppressNotification Then
                Dim dctAdditionalInfo As New Hashtable
                dctAdditionalInfo.Add("Specification", m_objParentSpec)
                NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.SwitchToUser", Me, dctAdditionalInfo)
                NotificationCentre.DefaultCentre.PostNotification("Validate.Rejected", Me, dctAdditionalInfo)
            End If
        Catch ex As Exception
            WriteLogEntry(ex)
            Throw
        End Try
    End Sub

    Public Sub RejectKeywordRename(newID As String)
        Try
            ' Reject Keyword Renames from all below.

            Dim strOriginalID As String = Me.QUAVOVEXKeywordID
            ' Both IDs are read before RejectAndSwitchToUserCreated runs, because that call
            ' appends "_USR" to QUAVOVEXKeywordID and possibly to GuidanceID. Children are
            ' renamed against the unsuffixed originals. An empty or Nothing newID skips the
            ' child rename, but the keyword is still switched to user created.
            Dim strOriginalGuidanceID As String = Me.GuidanceID

            If newID <> "" Then
                UpdateChildGuidanceIds(newID, strOriginalID, strOriginalGuidanceID, ValidateActionHelper.CurrentActionHelper().ParentSystemOrPrelimIDs.ToList, SaveListItemType.Editor)
            End If
            ' Reject all other Keyword Structural Changes
            Me.RejectAndSwitchToUserCreated()
        Catch ex As Exception
            WriteLogEntry(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Updates the QUAVOVEXKeywordID and GuidanceID of all child keywords.
    ''' </summary>
    Private Sub UpdateChildGuidanceIds(newId As String, oldQUAVOVEXKeywordID As String, oldGuidanceID As String, editorIDs As List(Of Guid), saveListItemType As SaveListItemType)
        UpdateChildGuidanceIds(newId, newId, oldQUAVOVEXKeywordID, oldGuidanceID, editorIDs, saveListItemType)
    End Sub

    Private Sub UpdateChildGuidanceIds(newId As String, newGuidanceId As String, oldQUAVOVEXKeywordID As String, oldGuidanceID As String, editorIDs As List(Of Guid), saveListItemType As SaveListItemType)

        ' Only children and grandchildren are renamed; deeper levels are left alone. Keywords
        ' missing either ID are skipped. String.Replace rewrites every occurrence of the old
        ' ID, so "X_Y_7_3" with old "X_Y_7" and new "X_Y_12" becomes "X_Y_12_3".
        Dim lstKeywords = GetChildKeywords(False).Where(
            Function(kk)
                Return Not String.IsNullOrEmpty(kk.GuidanceID) AndAlso
                       Not String.IsNullOrEmpty(kk.QUAVOVEXKeywordID)
            End Function).ToList

        For Each child In lstKeywords
            child.QUAVOVEXKeywordID = child.QUAVOVEXKeywordID.Replace(oldQUAVOVEXKeywordID, newId)
            child.GuidanceID = child.GuidanceID.Replace(oldGuidanceID, newGuidanceId)
            child.Update(True, False, False, editorIDs, saveListItemType)
            Dim lstSubKeywords = child.GetChildKeywords(False).Where(
                Function(kk)
                    Return Not String.IsNullOrEmpty(kk.GuidanceID) AndAlso
                           Not String.IsNullOrEmpty(kk.QUAVOVEXKeywordID)
                End Function).ToList
            For Each subKeyword In lstSubKeywords
                subKeyword.QUAVOVEXKeywordID = subKeyword.QUAVOVEXKeywordID.Replace(oldQUAVOVEXKeywordID, newId)
                subKeyword.GuidanceID = subKeyword.GuidanceID.Replace(oldGuidanceID, newGuidanceId)
                subKeyword.Update(True, False, False, editorIDs, saveListItemType)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Accepts all changes for the parent keyword. SortOrder related items must be handled when the structural tree is being populated.
    ''' </summary>
    ''' <param name="strNewTitle"> New Keyword Title</param>
    Public Sub AcceptKeywordChange(strNewTitle As String, strNewID As String, xPrevKeyword As XElement, xNewDefaultValue As XElement, bAcknowledgeSuggestedValues As Boolean, bAdded As Boolean, isStructural As Boolean)
        Try
            WriteLogEntry(Logging.enumItemSeverity.Information, "Accepting Keyword changed for """ & Me.KeywordID.ToString)
            ' Structural saves go out without editor IDs; editor saves carry the parent system
            ' or prelim IDs.
            Dim oSaveListItemType As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)
            Dim lstEditorIDs As List(Of Guid) = ValidateActionHelper.CurrentActionHelper().ParentSystemOrPrelimIDs.ToList

            Dim lstValidateGuidanceItems As New List(Of ValidateGuidance)

            Dim lstVgRename As ValidateGuidance

            If Not String.IsNullOrEmpty(strNewTitle) Then
                Me.KeywordName = strNewTitle

                If Me.ParentSpec.IsOfficeMasterEditor Then
                    lstVgRename = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
                    lstVgRename.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_RENAMED_OM
                    lstVgRename.LastModifiedDate = Date.Now
                    lstVgRename.SourceItemID = Me.KeywordID
                    lstVgRename.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Presentation

                    lstValidateGuidanceItems.Add(lstVgRename)
                End If
            End If

            If Not String.IsNullOrEmpty(strNewID) Then
                Dim strOldQUAVOVEXKeywordId As String = Me.QUAVOVEXKeywordID
                Dim strOldGuidanceId As String = Me.GuidanceID

                ' Only the last underscore segment of strNewID is used. Example: strNewID
                ' "A_B_12" and a current QUAVOVEXKeywordID of "X_Y_7" give AuthEnvID "12" and
                ' "X_Y_12"; GuidanceID keeps its own prefix. Both current IDs must contain an
                ' underscore, otherwise Substring(0, -1) throws ArgumentOutOfRangeException.
                Me.AuthEnvID = strNewID.Split("_").Last
                Me.QUAVOVEXKeywordID = $"{strOldQUAVOVEXKeywordId.Substring(0, strOldQUAVOVEXKeywordId.LastIndexOf("_"))}_{Me.AuthEnvID}"
                Me.GuidanceID = $"{strOldGuidanceId.Substring(0, strOldGuidanceId.LastIndexOf("_"))}_{Me.AuthEnvID}"

                ' From here strNewID holds the rebuilt ID, so the child keyword ID rename and the
                ' "NewID" notification entry use it rather than the value passed in. Child
                ' guidance IDs take the rebuilt GuidanceID.
                strNewID = Me.QUAVOVEXKeywordID
                UpdateChildGuidanceIds(strNewID, Me.GuidanceID, strOldQUAVOVEXKeywordId, strOldGuidanceId, lstEditorIDs, oSaveListItemType)
            End If

            If xNewDefaultValue IsNot Nothing AndAlso xNewDefaultValue.ToString <> Me.KeywordValue Then

                ' Remove mutates the caller's element, so the "NewValue" notification below
                ' carries the value without SEnts.
                xNewDefaultValue.Descendants(XName.Get("SEnts", "")).Remove()

                Dim strNewDefaultValue As String = xNewDefaultValue.ToString
                If Not String.IsNullOrEmpty(strNewDefaultValue) Then
                    ' Every literal Value tag is stripped, nested ones included, so only the
                    ' inner markup is stored.
                    strNewDefaultValue = strNewDefaultValue.Replace("<Value>", "").Replace("</Value>", "")
                End If

                ' Only update the DefaultValue Element of the KeywordValue XML with the Accepted New Value. The partial values should no longer be accessed from the Keyword Object level.
                Me.KeywordValue = strNewDefaultValue

                If Me.ParentSpec.IsOfficeMasterEditor Then
                    Dim lstVgDef As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
                    lstVgDef.ValidateFlagType = ValidateUtil.ActionType.UPDATE_DVAL_UPDATED
                    lstVgDef.LastModifiedDate = Date.Now
                    lstVgDef.SourceItemID = Me.KeywordID
                    lstVgDef.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Presentation

                    lstValidateGuidanceItems.Add(lstVgDef)
                End If
            End If

            ' An accepted addition stops being temporary and loses its polling ID, so later
            ' inserts count it when shifting sort order.
            If bAdded Then
                Me.ValidatePollingID = Nothing
                Me.IsTemporaryValidate = False

                If Me.ParentSpec.IsOfficeMasterEditor Then
                    Dim lstVgMod As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
                    lstVgMod.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_ADDED
                    lstVgMod.LastModifiedDate = Date.Now
                    lstVgMod.SourceItemID = Me.KeywordID
                    lstVgMod.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Presentation

                    lstValidateGuidanceItems.Add(lstVgMod)
                End If
            End If

            Me.LastModifiedDate = Date.Now
            Me.LastModifiedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID

            Dim objPreviousKeyword As Keyword = Nothing
            ' This is the insert position kept when no previous keyword can be resolved.
            Dim intPreviousSortOrder As Integer = 1

            If xPrevKeyword IsNot Nothing Then
                objPreviousKeyword = Me.GetKeywordPreviousToCurrent(xPrevKeyword)
                If objPreviousKeyword IsNot Nothing Then
                    If objPreviousKeyword.IsTemporaryValidate Then
                        ' For a temporary previous keyword the SO element is used as is, not
                        ' plus one. If SO is missing or not an integer, TryParse sets the sort
                        ' order to 0, not to the default of 1.
                        If Not Integer.TryParse(xPrevKeyword.Elements(XName.Get("SO", "")).FirstOrDefault(), intPreviousSortOrder) Then
                        End If
                    Else
                        ' A persisted previous keyword places this one directly after it, so a
                        ' previous SortOrder of 5 gives 6.
                        intPreviousSortOrder = objPreviousKeyword.SortOrder + 1
                    End If
                End If
                Me.SortOrder = intPreviousSortOrder

                '' Change all child keywords at or after newly inserted one to be incremented by one (or lower value siblings/children of parent).

                Dim childKeywords As Keyword() = Me.ParentEntity.GetAllKeywords().OrderBy(Function(k) k.SortOrder).ToArray()
                For i As Integer = 0 To childKeywords.Length - 1

                    Dim objKeyword As Keyword = childKeywords(i)

                    ' child keywords of temporary validate keywords should not be delayed in add
                    If objKeyword.IsTemporaryValidate Then

                        ' Case were multiple items are at same level.
                        ' In this sorted list they could be either before or after. Currently they cause keywords to be added after them
                        ' when they should be before. Reject fixes item. Base behaviour if not addressed should be to insert before them
                        ' instead of after, but this seems sensitive to the data.  But could be handled as a separate destabilising scenario to be addressed.
                        ' They could alternatively be updated when the sort order is updated.

                        Continue For
                    End If

                    ' Every non-temporary keyword of the entity, not only the siblings, whose
                    ' SortOrder is at or after the new position moves down one, excluding this
                    ' keyword. Example: inserting at 6 moves the existing 6 and 7 to 7 and 8.
                    ' Each moved keyword is saved on its own.
                    Dim childKeyword As Boolean? = objKeyword.SortOrder >= intPreviousSortOrder And objKeyword.KeywordID <> Me.KeywordID

                    ' if a keyword is at or after current keyword, put it after one after new entry
                    If childKeyword Then
                        objKeyword.SortOrder += 1
                        objKeyword.Update(True, False, False, lstEditorIDs, oSaveListItemType)
                    End If
                Next
            End If
            ' IsComponent is recomputed from the current children, so it stays true only while
            ' child keywords exist.
            Dim childKeywords2 As Keyword() = Me.GetChildKeywords(False)

            If (childKeywords2.Any) Then
                Me.IsComponent = True
            Else
                Me.IsComponent = False
            End If

            'Add flag for Validate Guidance
            If Me.ParentSpec.IsOfficeMasterEditor Then
                For Each vg In lstValidateGuidanceItems
                    vg.Add(True, Nothing, SaveListItemType.Structural)
                Next
            End If
            ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(isStructural, Nothing)

            If isStructural Then
                Me.Update(True, False, True, Nothing, SaveListItemType.Structural)
            Else
                Me.Update(True, False, True, lstEditorIDs, SaveListItemType.Editor)
            End If

            If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
                Dim dctAdditionalInfo As New Hashtable
                dctAdditionalInfo.Add("Specification", m_objParentSpec)
                dctAdditionalInfo.Add("NewID", strNewID)
                dctAdditionalInfo.Add("NewTitle", strNewTitle)
                dctAdditionalInfo.Add("Added", bAdded)

                If xNewDefaultValue IsNot Nothing Then
                    dctAdditionalInfo.Add("NewValue", xNewDefaultValue)
                End If
                NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.AcceptKeywordChange", Me, dctAdditionalInfo)
                With ValidateActionHelper.CurrentActionHelper
                    ' Accepted or Rejected is posted only when the helper's current item is
                    ' this keyword and its database update succeeded. The AcceptKeywordChange
                    ' notification above is posted regardless.
                    If .ItemID = Me.KeywordID And .SuccessfullyUpdatedInDB Then
                        Dim strNotificationName As String = ""
                        If .IsAccept Then
                            strNotificationName = "Validate.Accepted"
                        ElseIf .IsReject Then
                            strNotificationName = "Validate.Rejected"
                        End If
                        NotificationCentre.DefaultCentre.PostNotification(strNotificationName, Me, dctAdditionalInfo)
                    End If
                End With

            End If
        Catch ex As Exception
            WriteLogEntry(ex)
            Throw
        End Try
    End Sub

    '' NOTE - Is this sorting needed here or actually part of UI
    ''Otherwise you have a lot of extra code here just to find the right insert point
    Private Function GetKeywordPreviousToCurrent(xPrevKeyword As XElement) As Keyword
        Dim objParent As Keyword = Nothing
        Try
            If xPrevKeyword Is Nothing Then
                Return Nothing
            End If

            If xPrevKeyword.Elements(System.Xml.Linq.XName.Get("ID", "")).FirstOrDefault() Is Nothing Then
                Return Nothing
            End If

            ' Guid.Parse throws FormatException when the ID element does not hold a GUID, and
            ' the exception propagates.
            Dim idPreviousKeyword As Guid = Guid.Parse(xPrevKeyword.Elements(XName.Get("ID", "")).Value)
            Dim isOfficeMasterEditor As Boolean = ParentSpec.IsOfficeMasterEditor

            Dim keywords As Keyword() = Me.ParentEntity.GetAllKeywords
            For Each objKeyword As Keyword In keywords

                ' Officemaster ChildKeywords are provided with an OfficeMasterID, however, they do not have a SourceKeywordID set.
                ' This is why we need to use the OfficeMasterID in this case
                If objKeyword.OfficeMasterID.HasValue Then
                    ' Outside the office master editor, a keyword with a non-empty
                    ' OfficeMasterID is matched only by that ID. On a mismatch its
                    ' SourceKeywordID is never checked.
                    If Not objKeyword.OfficeMasterID.Value.Equals(Guid.Empty) AndAlso Not isOfficeMasterEditor Then
                        If Not objKeyword.OfficeMasterID.Value.Equals(idPreviousKeyword) Then
                            Continue For
                        End If
                        objParent = objKeyword
                        Exit For
                    End If
                End If

                If objKeyword.SourceKeywordID.Equals(idPreviousKeyword) Then
                    objParent = objKeyword
                    Exit For
                End If
            Next

            If objParent Is Nothing Then
                ' Have to find previous keyword. 
                ' Does not work for delete of first child as there is no previous sibling.
                ' or the first grandchild. 
                ' ie. there are cases where you delete a new item that you cannot find a previous to which to either attach it

                Dim intLevel As Integer

                If ParentKeyword Is Nothing Then
                    intLevel = 1
                ElseIf ParentKeyword.ParentKeyword Is Nothing Then
                    intLevel = 2
                Else
                    intLevel = 3
                End If

                ' Depth is counted from ParentKeyword links, and 3 also covers all deeper
                ' keywords. At depth 1 the last non-temporary keyword of the whole entity is
                ' taken. At depths 2 and 3 it is the last non-temporary child of the parent or
                ' grandparent, falling back to that parent or grandparent when it has none.
                Select Case intLevel

                    Case 1

                        Dim objLastKeyword As Keyword = Me.GetNonValidateFilteredKeywordList().LastOrDefault()

                        If objLastKeyword Is Nothing Then
                            objParent = Nothing
                        Else
                            objParent = objLastKeyword
                        End If

                    Case 2

                        Dim parent As Keyword = Me.ParentKeyword
                        Dim objLastKeyword As Keyword = Me.GetNonValidateFilteredKeywordList(parent).LastOrDefault
                        If objLastKeyword Is Nothing Then
                            objParent = parent
                        Else
                            objParent = objLastKeyword
                        End If

                    Case 3

                        Dim parent As Keyword = Me.ParentKeyword.ParentKeyword
                        Dim objLastKeyword As Keyword = Me.GetNonValidateFilteredKeywordList(parent).LastOrDefault

                        If objLastKeyword Is Nothing Then
                            objParent = parent
                        Else
                            objParent = objLastKeyword
                        End If
                End Select

            End If
            Return objParent
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Temporary keywords are excluded, and a null IsTemporaryValidate counts as not temporary.
    ''' The result is ordered by SortOrder, so LastOrDefault gives the highest.
    ''' </summary>
    Private Function GetNonValidateFilteredKeywordList(Optional keywordRoot As Keyword = Nothing) As List(Of Keyword)

        Dim lstKeywords As New List(Of Keyword)
        Dim lstAllKeywords As New List(Of Keyword)

        If keywordRoot Is Nothing Then
            lstAllKeywords = Me.ParentEntity.GetAllKeywords.ToList
        Else
            lstAllKeywords = keywordRoot.GetChildKeywords(False).ToList
        End If

        Try
            For Each child In lstAllKeywords
                child.GetChildKeywords(False)
                If Not child.IsTemporaryValidate.GetValueOrDefault Then
                    lstKeywords.Add(child)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
        Return lstKeywords.OrderBy(Function(kk) kk.SortOrder).ToList
    End Function

    Public Sub AcceptKeywordDeleted()
        WriteLogEntry(Logging.enumItemSeverity.Information, "Accepting Keyword removed for """ & Me.KeywordID.ToString)

        ' Only direct children are collected, so grandchildren's actions are not included when
        ' marking accepted.
        Dim lstChildren As List(Of Guid) = (From kw In Me.ParentSpec.CacheAccessor.Read(Of Keyword)
                                            Where kw.ParentKeywordID = Me.KeywordID
                                            Select kw.KeywordID).ToList
        lstChildren.Add(Me.KeywordID)
        If Me.ParentKeyword IsNot Nothing Then
            ' The parent stops being a component once it has no children left.
            If (Me.ParentKeyword.IsComponent = True) And (Me.ParentKeyword.GetChildKeywords(False).Count = 0) Then
                Me.ParentKeyword.IsComponent = False
                Me.ParentKeyword.Update(False, False, False, ValidateActionHelper.CurrentActionHelper().ParentSystemOrPrelimIDs.ToList, SaveListItemType.Editor)
            End If
        End If

        'Add flag for Validate Guidance
        If Me.ParentSpec.IsOfficeMasterEditor Then
            Dim lstVg As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
            lstVg.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_REMOVED

            lstVg.LastModifiedDate = Date.Now
            lstVg.SourceItemID = Me.KeywordID
            lstVg.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Presentation
            lstVg.Add(True, Nothing, SaveListItemType.Structural)
        End If

        ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(False, lstChildren)

        If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
            Dim dctAdditionalInfo As New Hashtable
            dctAdditionalInfo.Add("Specification", m_objParentSpec)
            Dim strNotificationName As String = ""
            With ValidateActionHelper.CurrentActionHelper
                ' MEMO - Type Accept, Deleted: Accept Delete does not currently use the SuccessfullyUpdatedInDB parameter
            End With

            strNotificationName = "Validate.Accepted"
            NotificationCentre.DefaultCentre.PostNotification(strNotificationName, Me, dctAdditionalInfo)
        End If
    End Sub

    ''' <summary>
    ''' No keyword data changes. Only the review actions are marked rejected and the screen
    ''' notified.
    ''' </summary>
    Public Sub RejectKeywordAdded()
        WriteLogEntry(Logging.enumItemSeverity.Information, "Rejecting Keyword added for """ & Me.KeywordID.ToString)
        ' Currently same as reject move - do nothing still need to rename children

        ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, Nothing)

        If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
            Dim dctAdditionalInfo As New Hashtable
            dctAdditionalInfo.Add("Specification", m_objParentSpec)
            Dim strNotificationName As String = ""
            With ValidateActionHelper.CurrentActionHelper
                ' MEMO - Type Reject, Added: Reject Add does not currently use the SuccessfullyUpdatedInDB parameter
            End With
            strNotificationName = "Validate.Rejected"
            NotificationCentre.DefaultCentre.PostNotification(strNotificationName, Me, dctAdditionalInfo)
        End If
    End Sub

    Public Sub RejectKeywordMove()
        ' Currently do nothing 
    End Sub
    ''' <summary>
    ''' Set the Action ID back to the Original Value
    ''' </summary>
    ''' <remarks>
    ''' Do the following:
    ''' a. Revert value to what is in the original specification
    ''' b. save to editor
    ''' </remarks>
    Public Sub RejectDefaultValue()
        Try
            Dim lstEditorIDs As List(Of Guid) = ValidateActionHelper.CurrentActionHelper().ParentSystemOrPrelimIDs.ToList
            ' The keyword's value is not changed here. The parent entity is queued for update
            ' and marked dirty so it is saved in the editor.
            ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, Nothing)
            Me.ParentSpec.SaveListManager.AddToSaveList(Me.ParentEntity, SaveListManager.ActionTypes.Update, lstEditorIDs, SaveListItemType.Editor)
            Me.ParentEntity.IsDirty = True
            If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
                Dim dctAdditionalInfo As New Hashtable
                dctAdditionalInfo.Add("Specification", m_objParentSpec)
                NotificationCentre.DefaultCentre.PostNotification("Validate.Rejected", Me, dctAdditionalInfo)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


#End Region

#Region "IUserGuidance Methods"

    ''' <summary>
    ''' With bCheckParentOMTest set, no keyword counts as office master based while the office
    ''' master itself is being edited.
    ''' </summary>
    Public Function IsBasedOnOfficeMaster(Optional bCheckParentOMTest As Boolean = True) As Boolean
        If bCheckParentOMTest Then
            Return (Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty) AndAlso Not Me.ParentSpec.IsOfficeMasterEditor
        Else
            Return (Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty)
        End If
    End Function

    ''' <summary>
    ''' Updates the QUAVOVEXKeywordID and GuidanceID for a Keyword or Section
    ''' Does not affect children of a keyword/section.
    ''' </summary>
    ''' <param name="strNewNumber">The new 4 number</param>
    Public Overloads Sub UpdateQUAVOVEXKeywordIDAndGuidanceID(strNewNumber As String, Optional editorIds As List(Of Guid) = Nothing, Optional saveListType As SaveListItemType = SaveListItemType.Editor)
        QUAVOVEXLogging.Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Updating QUAVOVEX Keyword ID and Guidance ID for """ & Me.KeywordID.ToString)

        Dim strNewGuidanceID As String = Me.GuidanceID
        Dim strNewQUAVOVEXKeywordID As String = Me.QUAVOVEXKeywordID

        If Not String.IsNullOrEmpty(strNewGuidanceID) Then
            Dim arrGuidance As String() = strNewGuidanceID.Split("_")
            'only do the ids for keywords from the load. If the keyword is user created (GuidanceID begins "U_")
            'then there is no need to change it as there is a unique guidance ID based on time and machine.
            If Not GuidanceID.StartsWith("U_") Then
                strNewGuidanceID = strNewNumber
                For i As Integer = 4 To arrGuidance.Count - 1
                    strNewGuidanceID += "_" + arrGuidance(i)
                Next
            End If
        End If

        If Not String.IsNullOrEmpty(strNewQUAVOVEXKeywordID) Then
            Dim arrQUAVOVEXKeyID As String() = strNewQUAVOVEXKeywordID.Split("_")
            ' Unlike GuidanceID, QUAVOVEXKeywordID is rewritten even for user-created
            ' keywords.
            strNewQUAVOVEXKeywordID = strNewNumber
            For i As Integer = 4 To arrQUAVOVEXKeyID.Count - 1
                strNewQUAVOVEXKeywordID += "_" + arrQUAVOVEXKeyID(i)
            Next
        End If
        GuidanceID = strNewGuidanceID
        QUAVOVEXKeywordID = strNewQUAVOVEXKeywordID
        Update(editorIds, saveListType)
    End Sub

    ''' <summary>
    ''' Returns the Validate Guidance associated with this item.
    ''' </summary>
    ''' <returns>Returns the list of ValidateGuidance for this item</returns>
    Public Function GetValidateGuidanceForOfficeMasters() As List(Of ValidateGuidance)
        Try
            Dim lstVGs As New List(Of ValidateGuidance)
            lstVGs.AddRange(Me.ParentSpec.GetValidateGuidanceByItemID(Me.KeywordID))
            Return lstVGs
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Every universal keyword of Standard entities is stamped with the owner of the
    ''' FileOwnership flag when one exists, otherwise with the current user and machine. All
    ''' share one timestamp, and the lock count is set to 1, not incremented.
    ''' </summary>
    Public Shared Sub CheckoutUniversalKeywords(objSpec As Specification, objEntities As List(Of Entity))
        Dim sLoggedInUserID As String = String.Empty
        Dim strClientMachineName As String = String.Empty
        Dim dtLatestTime As DateTime = DateTime.Now
        Dim flagItem As IFlagItem = objSpec.MultiplayerManager.GetFlag(FileOwnership)
        If flagItem IsNot Nothing Then
            sLoggedInUserID = CType(flagItem, IBinaryFileItem).User
            strClientMachineName = CType(flagItem, IBinaryFileItem).MachineName
        Else
            sLoggedInUserID = UserUtility.LoggedInUserID
            strClientMachineName = Environment.MachineName
        End If
        For Each objEntity As Entity In objEntities
            If objEntity.Type = Entity.enumEntityType.SystemOutline Then
                For Each objKeyword As Keyword In objEntity.GetUniversalKeywords()
                    objKeyword.CheckedOutUserId = sLoggedInUserID
                    objKeyword.CheckedOutTime = dtLatestTime
                    objKeyword.CheckedOutMachine = strClientMachineName
                    objKeyword.CheckedOutLockCount = 1
                Next
            End If
        Next
    End Sub

    Public Shared Sub CheckinAllUniversalKeywords(objSpec As Specification)
        Try
            ' Like any other exception here, this one is wrapped by the catch below.
            If String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                Throw New DorvaBexException("User ID is null")
            End If
            ' The ownership flag is removed before the keywords are cleared, so a failure in
            ' the loop leaves the flag gone while keywords stay checked out.
            objSpec.MultiplayerManager.RemoveFlag(FileOwnership)

            ' Every universal keyword in the specification is cleared, whether or not this
            ' user checked it out.
            For Each objKeyword As Keyword In objSpec.GetAllUniversalKeywords()
                objKeyword.CheckedOutTime = Nothing
                objKeyword.CheckedOutLockCount = Nothing
                objKeyword.CheckedOutMachine = Nothing
                objKeyword.CheckedOutUserId = Nothing
            Next
        Catch ex As Exception
            Throw New Exception("Unable to Checkin universal keywords", ex)
        End Try
    End Sub


End Class
