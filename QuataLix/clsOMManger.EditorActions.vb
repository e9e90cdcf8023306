' Applies editor actions to the loaded specification model: changing a keyword's status, adding
' and removing drawings-and-documents and spaces, checking for user guidance notes, and
' transposing or unscheduling schedules. Every method reads shared fields of the partial class
' (m_objSpec, m_objSystem, m_objClassificationItem, m_objSchedule, m_objEditorType), so these must
' be set before any call. Changes go through Add, Update or Remove with a SaveListItemType and a
' list of editor ids, and structural changes are then written with SaveListManager.SaveStructure.
' Most methods log failures at FAIL and return False or Nothing, but the two remove methods
' rethrow to their caller.
Imports System.Xml.Linq
Imports DorvaBex
Imports QUAVOVEXLogging
Imports QUAVOVEXSpecificationUtil.Logger
Imports System.Linq
Imports QuataLix.clsOMManger
Imports QuataLix.frmPickSymbol
Imports SelvoTo
Imports SelmeLia
Imports ElteNex
Imports ElteNex.Enums

Partial Public Class clsOMManger
    Implements IDisposable

#Region "Interface/Object Event Handlers And Monitors"

    'This is the object linking the system entity in the base specification to the
    'master data copy that is being manipulate by the user.  This system is detached from
    'the base specification object model.

#End Region

#Region "Keyword Management"

    ''' <summary>
    '''     Sets the Status of a keyword to the NewStatus
    ''' </summary>
    Public Function SetKeywordStatus(ByVal strItemID As String, ByVal objNewStatus As Keyword.KeywordStatuses,
                                     Optional ByVal strEntityID As String = "", Optional ByVal isStructural As Boolean = False) As Boolean

        ' Any exception is logged and turned into False, including a malformed GUID in either id
        ' or a lookup that returns Nothing.
        Try
            ' Left at the enum's default unless isStructural, and passed to every keyword save
            ' below so that structural edits are tagged as Structure.
            Dim oSaveListType As SaveListItemType = Nothing
            If isStructural Then
                oSaveListType = SaveListItemType.Structure
            End If

            ' An empty entity id means strItemID names a classification item's description, not a
            ' keyword; removing the suffix gives the notation, e.g. "ABC_U_Des" becomes "ABC".
            If strEntityID = "" Then
                Dim objJob As ClassificationItem = m_objSpec.GetClassificationItemByCawsNotation(strItemID.Replace("_U_Des", ""))

                objJob.DescriptionStatus = objNewStatus
                ' The description status is always saved as an Edit, whatever isStructural says.
                objJob.Update(Nothing, SaveListItemType.Edit)
                Return True
            Else
                Dim objEntity As Entity
                ' Work section editors search only the current classification item; system and
                ' every other editor type search the whole specification.
                Select Case m_objEditorType
                    Case ucSpecificationEditor.EditorTypes.WorkSection
                        objEntity = m_objClassificationItem.GetEntityByID(Guid.Parse(strEntityID))

                    Case ucSpecificationEditor.EditorTypes.System
                        objEntity = m_objSpec.GetEntityByID(Guid.Parse(strEntityID))

                    Case Else
                        objEntity = m_objSpec.GetEntityByID(Guid.Parse(strEntityID))
                End Select


                ' The editor ids are gathered once for this entity and keyword, and the same list
                ' is passed to every update, remove and status propagation below so that all
                ' affected editors are refreshed.
                Dim objKeyword As Keyword = objEntity.GetKeywordByID(Guid.Parse(strItemID))

                ' Identifier keywords are cleared further below, before the status is changed and
                ' saved.

                Dim listEditorIdsForUpdate As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, objKeyword, True)

                'now 'items can be turned back into 'identifiers
                If objKeyword.IsIdentifier Then
                    ' The keyword stops being the identifier before its status changes, so a
                    ' replacement identifier can be chosen from the entity's other keywords.
                    objKeyword.IsIdentifier = False
                    'now, if the identifier was changed the clause suffix needs to update
                    'fall back to the latest non_retd type keyword, if there is one
                    Dim identifier As String = String.Empty
                    ' A fallback is used only if the cleared keyword is not the "U_Tpe" one and
                    ' the latest type keyword is Accepted; its inner text becomes the new
                    ' identifier. Otherwise the clause suffix for this guidance id is blanked.
                    Dim mostRecentTypeKeyword As Keyword = objEntity.GetLatestTypeKeyword()
                    If (objKeyword.GuidanceID <> "U_Tpe") AndAlso (mostRecentTypeKeyword IsNot Nothing) AndAlso (mostRecentTypeKeyword.KeywordStatus = Keyword.KeywordStatuses.Accepted) Then
                        identifier = mostRecentTypeKeyword.KeywordValueInnerText
                        Me.KeywordSetAsIdentifier(objEntity, mostRecentTypeKeyword, identifier, listEditorIdsForUpdate)
                    Else
                        'the system clause code should blank out
                        Me.UpdateClauseSuffix(objEntity, objKeyword.GuidanceID, String.Empty)
                    End If
                    ' Listeners are told to refresh the entity after the identifier change and
                    ' before the new status is applied.
                    RaiseEvent UpdateEntity(objEntity.EntityID.ToString, objEntity, False)
                End If


                objKeyword.KeywordStatus = objNewStatus

                ' A delete also removes the keyword, stamps the parent entity with the current
                ' time and the keyword's last modifying user, and saves the parent; the keyword's
                ' own update still runs afterwards.
                If objNewStatus = Keyword.KeywordStatuses.Deleted Then
                    objKeyword.Remove(listEditorIdsForUpdate, isStructural)
                    objKeyword.ParentEntity.LastModifiedDate = Date.Now
                    objKeyword.ParentEntity.LastModifiedUserID = objKeyword.LastModifiedUserID
                    objKeyword.ParentEntity.Update(True, listEditorIdsForUpdate, oSaveListType)
                End If
                objKeyword.Update(listEditorIdsForUpdate, oSaveListType)

                ' Any status other than Accepted is pushed down to the keyword's children, while
                ' Accepted is pushed up to its parent instead.
                If objNewStatus <> Keyword.KeywordStatuses.Accepted Then
                    objKeyword.UpdateStatusOfChildren(objNewStatus, listEditorIdsForUpdate, oSaveListType)
                Else
                    objKeyword.UpdateStatusOfParent(objNewStatus, listEditorIdsForUpdate, oSaveListType)
                End If


                Return True
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
            Return False
        End Try

    End Function

#End Region

#Region "Document And Drawings"

    Friend Function AddNewDocument() As XElement
        Try
            ' The new document is added as a structural change, and its grid row XML is read by
            ' DocumentID before the structure is saved, so the caller can insert the row; on
            ' failure the caller gets Nothing.
            Dim objNewDoc As DrawingAndDocument = DrawingAndDocument.CreateDrawingAndDocument(m_objSpec)
            objNewDoc.Add(False, Nothing, SaveListItemType.Structure)
            Dim xmlNewRow As XElement = m_objSpec.GetProjectInfoDrawingAndDocumentNewestRowXML(objNewDoc.DocumentID)

            m_objSpec.SaveListManager.SaveStructure()
            Return xmlNewRow
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Function RemoveDocumentAndDrawing(drawingAndDocID As String) As Boolean
        Dim result As Boolean = False
        Try
            ' A malformed id throws here, and like every exception in this method it is rethrown
            ' to the caller, not logged.
            Dim documentID As Guid = New Guid(drawingAndDocID)
            Dim doc As DrawingAndDocument = m_objSpec.GetDrawingsAndDocument(documentID)

            If doc Is Nothing Then
                Throw New NullReferenceException("Attempted to remove Drawing and Document that no longer exists in memory")
            End If

            ' The dialog label joins reference and title with a space, e.g. "D01 Site plan".
            Dim documentString As String = String.Format("{0} {1}", doc.Reference, doc.Title)

            Dim entityIdList As List(Of Guid) = doc.GetEntitiesUsingThisDocument

            ' Deletion is allowed only when none of the entities that use this document are
            ' reported as checked out.
            Dim checkedOutEntityList = m_objSpec.MultiplayerManager.GetCheckedOutItems(entityIdList).ToList()

            If Not checkedOutEntityList.Any Then

                ' The warning shows how many entities use the document and whether unsaved changes
                ' for documents are pending in the documents editor.
                Dim isDocumentPresentInSaveList = m_objSpec.SaveListManager.HasSaveItemsOfTypeInEditor(doc.[GetType](), m_objSpec.DocumentsEditorId)
                Dim dialogResult = QUAVOVEXGenericMessageBox.ShowSpacesOrDocumentsDeleteWarning(modEnum.ProjectDetailEditorTypes.DrawingsAndDocuments, documentString, entityIdList.Count, isDocumentPresentInSaveList)
                If dialogResult = modEnum.QUAVOVEXDialogResult.Delete Then
                    ' The result becomes True only after the user picks Delete, the document is
                    ' removed and the structure is saved; cancelling returns False.
                    doc.Remove(Nothing, True, True, True)
                    m_objSpec.SaveListManager.SaveStructure()
                    result = True
                End If
                Return result
            End If
            ' When entities are checked out, each one is listed with its user in a dialog, nothing
            ' is removed, and the method returns False.
            Dim saveDeleteList = checkedOutEntityList.Select(Function(x) New SaveDeleteDlgItems(m_objSpec.GetEntityByID(x.ID), x.User)).ToList()
            Using dialog = New frmOtherUsersEditingJob(saveDeleteList, frmOtherUsersEditingJob.OthersEditingJobType.DocumentOrSpace, frmAbstractSaveDelete.ItemType.Document, New With {.Title = documentString})
                dialog.ShowDialog()
            End Using
        Catch ex As Exception

            Throw ex

        End Try

        Return result
    End Function

    Friend Function GetFileLocationForDocument(strDocID As String) As String
        Dim strReturn As String = String.Empty
        Dim objDND As DrawingAndDocument
        ' A malformed id throws to the caller, because this method has no handler; an unknown
        ' document gives an empty string.
        Dim objResourceID As Guid = New Guid(strDocID)
        objDND = m_objSpec.GetDrawingsAndDocument(objResourceID)
        If objDND IsNot Nothing Then
            strReturn = objDND.Location
        End If
        Return strReturn
    End Function

#End Region

#Region "Space Management"

    Friend Function AddNewSpace() As XElement
        Try
            ' Follows the same steps as AddNewDocument: add as Structure, read the new row XML by
            ' SpaceID, then save the structure.
            Dim objNewSpace As Space = Space.CreateSpace(m_objSpec)
            objNewSpace.Add(False, Nothing, SaveListItemType.Structure)
            Dim xmlNewRow As XElement = m_objSpec.ProjectInfoSpacesNewestRowXML(objNewSpace.SpaceID)
            m_objSpec.SaveListManager.SaveStructure()
            Return xmlNewRow
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Function RemoveSpace(ByVal strSpaceID As String) As Boolean
        Dim result As Boolean = False
        Try
            ' Mirrors RemoveDocumentAndDrawing, using the space's title as the label and the space
            ' editor's id for the pending-changes check.
            Dim spaceID As Guid = New Guid(strSpaceID)
            Dim objSpace As Space = m_objSpec.GetSpace(spaceID)
            If objSpace Is Nothing Then
                Throw New NullReferenceException("Attempted to remove space that no longer exists in memory")
            End If

            Dim entityIdList As List(Of Guid) = objSpace.GetEntitiesUsingThisSpace
            Dim checkedOutEntityList = m_objSpec.MultiplayerManager.GetCheckedOutItems(entityIdList).ToList()

            If Not checkedOutEntityList.Any Then
                Dim isSpacePresentInSaveList = m_objSpec.SaveListManager.HasSaveItemsOfTypeInEditor(objSpace.[GetType](), m_objSpec.SpaceEditorId)
                Dim dialogResult = QUAVOVEXGenericMessageBox.ShowSpacesOrDocumentsDeleteWarning(modEnum.ProjectDetailEditorTypes.Spaces, objSpace.Title, entityIdList.Count, isSpacePresentInSaveList)
                If dialogResult = modEnum.QUAVOVEXDialogResult.Delete Then
                    objSpace.Remove(Nothing, True, True, True)
                    m_objSpec.SaveListManager.SaveStructure()
                    result = True
                End If
                Return result
            End If
            Dim saveDeleteList = checkedOutEntityList.Select(Function(x) New SaveDeleteDlgItems(m_objSpec.GetEntityByID(x.ID), x.User)).ToList()
            Using dialog = New frmOtherUsersEditingJob(saveDeleteList, frmOtherUsersEditingJob.OthersEditingJobType.Space, frmAbstractSaveDelete.ItemType.Document, New With {.Title = objSpace.Title})
                dialog.ShowDialog()
            End Using
        Catch ex As Exception
            Throw ex

        End Try
        Return result
    End Function

#End Region

#Region "Notes Tree Management"

    ''' <summary>
    '''     Does the entity have a user guidance note?
    ''' </summary>
    ''' <param name="strEntityID">System Entity GUID</param>
    ''' <returns>Return true if the entity has a note, false if not</returns>
    Friend Function EntityHasUserGuidanceNote(ByVal strEntityID As String) As Boolean
        Dim entityGuid As Guid
        Dim hasGuidance As Boolean = False

        ' Guidance notes are only looked up in the System editor; any other editor type, or an id
        ' that does not parse, returns False without a lookup.
        If Not m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
            Return hasGuidance
        End If

        If Not Guid.TryParse(strEntityID, entityGuid) Then
            Return hasGuidance
        End If

        Try
            ' The entity is looked up in m_objSystem, not in m_objSpec.
            Dim entityInProject = m_objSystem.GetEntityByID(entityGuid)

            If entityInProject IsNot Nothing Then
                hasGuidance = entityInProject.GetUserGuidance.Count > 0
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
        End Try

        Return hasGuidance
    End Function

    Friend Function KeywordHasUserGuidanceNote(ByVal strEntityID As String, ByVal strKeywordID As String) As Boolean

        Dim entityGuid As Guid
        Dim keywordGuid As Guid
        Dim hasGuidance As Boolean = False

        If Not m_objEditorType = ucSpecificationEditor.EditorTypes.System Then
            Return hasGuidance
        End If

        ' Both ids must parse; if either fails, False is returned.
        If Not Guid.TryParse(strEntityID, entityGuid) Or Not Guid.TryParse(strKeywordID, keywordGuid) Then
            Return hasGuidance
        End If

        Try
            Dim entity As Entity = m_objSystem.GetEntityByID(entityGuid)

            If entity IsNot Nothing Then
                ' A missing entity or keyword leaves the result False.
                Dim objKeyword = entity.GetKeywordByID(keywordGuid)
                If objKeyword IsNot Nothing Then
                    hasGuidance = objKeyword.GetUserGuidance.Count > 0
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
        End Try

        Return hasGuidance

    End Function

#End Region

#Region "Schedule Methods"

    ''' <summary>
    '''     When the user wants to toggle the orientation from vertical to horizontal
    ''' </summary>
    Friend Function ScheduleTransposeToggle() As Boolean

        Try
            ' Returns False when no schedule is loaded; otherwise it flips the orientation and
            ' saves it as an Edit, with the schedule's own id as the only editor to update.
            If m_objSchedule IsNot Nothing Then
                m_objSchedule.IsVertical = Not m_objSchedule.IsVertical
                m_objSchedule.Update(New List(Of Guid)(New Guid() {m_objSchedule.ScheduleID}), SaveListItemType.Edit)
                Return True
            End If

            Return False

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Removes an entity from a schedule
    ''' </summary>
    Friend Function ScheduleRemoveEntity(ByVal strEntityGUID As String) As Boolean

        Try
            ' When a schedule is loaded, strEntityGUID is ignored and the entire loaded schedule
            ' is unscheduled.
            If m_objSchedule IsNot Nothing Then
                'make sure that the schedule is not checked out to someone else... you cannot remove unless checked out
                If m_objSchedule.IsPersisted Then
                    ' Only persisted schedules are checked for checkouts by other users;
                    ' unpersisted ones go straight to unscheduling.
                    Dim multiManager = m_objSpec.MultiplayerManager
                    Dim checkedOutSchedule As ICheckoutItem = multiManager.GetAllCheckoutsForOtherUsers(
                        New List(Of Guid)(New Guid() {m_objSchedule.ScheduleID})).FirstOrDefault

                    'If this isn't nothing we need to tell the user to check the file back in
                    If checkedOutSchedule IsNot Nothing Then
                        ' The user is told who holds the checkout, and nothing is unscheduled.
                        QUAVOVEXGenericMessageBox.ShowScheduleCheckedOutToAnotherUser(m_objSchedule, checkedOutSchedule)
                        Return False
                    End If
                End If

                'now we can remove
                m_objSchedule.UnscheduleAll()

            Else
                ' With no schedule loaded, only the first link where neither the link info nor the
                ' link itself is excluded is unscheduled, because Exit For stops the loop after
                ' it.
                Dim objEntity As Entity = m_objSpec.GetEntityByID(Guid.Parse(strEntityGUID))
                If objEntity IsNot Nothing AndAlso objEntity.GetScheduleLinks.Count > 0 Then
                    For Each objScheduleInfo As ScheduleLinkInfo In objEntity.GetScheduleLinks
                        If Not objScheduleInfo.IsExcluded AndAlso Not objScheduleInfo.ScheduleLink.IsExcluded Then
                            objScheduleInfo.ScheduleLink.UnscheduleAll()
                            Exit For
                        End If
                    Next
                End If
            End If
            ' True is returned on this path once unscheduling has run.
            Return True

        Catch ex As Exception
            ' An unparsable entity GUID or a failed unschedule ends up here and returns False.
            Logging.WriteLogEntry(Logging.enumItemSeverity.FAIL, ex.Message)
            Return False
        End Try

    End Function

#End Region

End Class
