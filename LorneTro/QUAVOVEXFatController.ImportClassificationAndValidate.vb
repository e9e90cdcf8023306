' Imports a clause's classification chain (group, subgroup, work section, clause) into a
' specification from the online clause service, creating only the levels that are missing. It also
' handles the validate events raised by the document tab manager. Each of those handlers resolves
' the selected entity and keyword, gathers the parent system or preliminary IDs as editor IDs,
' accepts or rejects the change, and can scroll the editor on to the next validate action. A third
' part downloads a clause preview, from the office master service or the clause download service,
' and turns it into preview XML for the editor that raised the event. The import code brackets its
' work with the specification's SuppressCIAddNotifications flag, and each service client is opened
' and closed around a single call.
Imports System.ServiceModel
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Linq
Imports DevComponents.DotNetBar
Imports DevComponents.Editors.DateTimeAdv
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports SelmeLia
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports DorvaBex
Imports DorvaBex.ClassificationItem.CollectionAction
Imports QuataLix
Imports QuataLix.General
Imports PriraVio
Imports NorleZo
Imports FenneTro
Imports SyvoNo
Imports SyvoNo.CoreFunctions.GeneralFunctions
Imports SyvoNo.CoreFunctions.OMHandler
Imports DralaRel
Imports FenviTo
Imports SelvoTo
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationUtil.General
Imports LorneRen
Imports SollaZa
Imports SollaZa.ControlForms
Imports QuadaTix
Imports ServiceMessages
Imports DralaRel.CoreFunctions.CoreOfficeMasters

Partial Public Class QUAVOVEXFatController
    Implements IDisposable, INBSUIManager

#Region "Local Declarations"

#End Region


#Region "Import Specification Methods"

    ''' <summary>
    ''' Import the element using service layer entity.
    ''' </summary>
    ''' <param name="strNewNotation">The notation for the new clause.</param>
    ''' <param name="specification">The specification that we are importing data into.</param>
    ''' <param name="editorIds">The collection containing the ids of the editors we need to update.</param>
    Public Function ImportNewClassification(ByVal strNewNotation As String,
                                            specification As Specification, Optional editorIds As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Entity) As Boolean
        ' The result stays False unless the service returns classification info and all four
        ' levels are resolved; an exception also ends as False rather than reaching the caller.
        Dim bResult As Boolean = False

        Try

            ' While this is True, the Add calls on the group, subgroup, work section and clause
            ' below run with add notifications suppressed. The Finally block turns the flag off
            ' again on every path, including exceptions.
            specification.SuppressCIAddNotifications = True

            ' The token is built from the licence info and passed with each online service call in
            ' this method.
            Dim obfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            ' The client is created for the configured endpoint, used for one lookup and closed at
            ' once; if the lookup throws, Close is skipped and the Catch turns the failure into
            ' False.
            Dim objClauseDownload As New ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            Dim objNewClassificationInfo = objClauseDownload.GetClauseClassificationInfo(strNewNotation, obfuscatedToken)
            objClauseDownload.Close()

            ' When the service has no info for the notation, nothing is created and the function
            ' returns False.
            If Not objNewClassificationInfo Is Nothing Then

                'Does the clause exist in the spec?

                ' Create a new group if it does not exist
                Dim objNewClause As ClassificationItem = Nothing
                ' Begins at -1 and is then set from the group, either looked up for a new group or
                ' read from an existing one. The subgroup, work section and clause created below
                ' all copy this value, so a whole chain shares the group's type.
                Dim originalClassificationItemType As Integer = -1

                ' Every item created below gets its ClassificationID from this classification of
                ' the specification.
                Dim objCawsClassification As Classification = DorvaBex.Classification.GetCAWSClassification(specification)

                ' The group is searched by notation across the whole specification, while the
                ' subgroup and work section are searched only under their parent.
                Dim objGroup As ClassificationItem = specification.GetClassificationItemByNotation(objNewClassificationInfo.Group)
                If objGroup Is Nothing Then
                    ' The new group is built with the ID supplied by the service, so a later
                    ' import of the same group finds it by notation instead of creating a
                    ' duplicate.
                    objGroup = ClassificationItem.CreateCAWSGroup(specification, objNewClassificationInfo.Group, objNewClassificationInfo.GroupName, objNewClassificationInfo.GroupClassificationItemID)
                    objGroup.GuidanceID = objNewClassificationInfo.GroupGuidanceID
                    ' An empty source ID is set on each newly created item in this method.
                    objGroup.SourceClassificationItemID = Guid.Empty
                    objGroup.ClassificationID = objCawsClassification.ClassificationID

                    ' Update the type of item from the folder ID
                    Dim caws As New CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)

                    ' The whole group list is fetched only to read the Type of this one group,
                    ' matched by ClassificationItemID.
                    Dim groups As GroupClassificationItem() = caws.GetGroups()
                    caws.Close()

                    ' If no group matches, FirstOrDefault gives 0, and a matching group with a
                    ' null Type also gives 0 through GetValueOrDefault, so in this branch the type
                    ' is never left at -1.
                    Dim result As Integer = (From g In groups
                                                Where g.GroupClassificationItemID = objGroup.ClassificationItemID
                                                Select g.Type.GetValueOrDefault()).FirstOrDefault

                    objGroup.Type = result
                    originalClassificationItemType = result

                    ' The group is added before the subgroup is created, so that the subgroup's
                    ' ParentClassificationItemID refers to an item already in the specification.
                    objGroup.Add(False, editorIds, saveQueueItemType)
                Else
                    ' An existing group supplies the type for any lower levels created below.
                    originalClassificationItemType = objGroup.Type
                End If

                ' The subgroup is found only among the children of this group, so the same
                ' subgroup notation under another group does not count as a match.
                Dim objSubGroup As ClassificationItem = objGroup.GetSubGroup(objNewClassificationInfo.SubGroup)
                If objSubGroup Is Nothing Then
                    objSubGroup = ClassificationItem.CreateCAWSSubGroup(specification, objNewClassificationInfo.Group, objNewClassificationInfo.SubGroup, objNewClassificationInfo.SubGroupName, objNewClassificationInfo.SubGroupClassificationItemID)
                    objSubGroup.GuidanceID = objNewClassificationInfo.SubGroupGuidanceID
                    objSubGroup.SourceClassificationItemID = Guid.Empty
                    objSubGroup.ClassificationID = objCawsClassification.ClassificationID
                    ' Links the subgroup to the group that was found or just added.
                    objSubGroup.ParentClassificationItemID = objGroup.ClassificationItemID
                    objSubGroup.Type = originalClassificationItemType
                    ' The editor IDs and save queue item type passed in are applied the same way
                    ' at every level that gets added.
                    objSubGroup.Add(False, editorIds, saveQueueItemType)
                End If

                ' Same lookup-then-create pattern one level down: the work section is searched
                ' within the subgroup and created only when absent.
                Dim objWorkSection As ClassificationItem = objSubGroup.GetWorkSection(objNewClassificationInfo.WorkSection)
                If objWorkSection Is Nothing Then
                    objWorkSection = ClassificationItem.CreateCAWSWorkSection(specification, objNewClassificationInfo.Group, objNewClassificationInfo.SubGroup,
                                                                              objNewClassificationInfo.WorkSection, objNewClassificationInfo.WorkSectionName, objNewClassificationInfo.WorkSectionClassificationItemID)
                    objWorkSection.GuidanceID = objNewClassificationInfo.WorkSectionGuidanceID
                    objWorkSection.SourceClassificationItemID = Guid.Empty
                    objWorkSection.ClassificationID = objCawsClassification.ClassificationID
                    ' The work section is linked to the subgroup so that the clause can later
                    ' point to it.
                    objWorkSection.ParentClassificationItemID = objSubGroup.ClassificationItemID
                    objWorkSection.Type = originalClassificationItemType
                    objWorkSection.Add(False, editorIds, saveQueueItemType)
                End If

                ' A clause found by notation is reused only when its ID equals the primary ID sent
                ' by the service. For example, a clause with the right notation but a different ID
                ' is dropped to Nothing, and a new clause carrying the service's ID is then
                ' created next to it.
                objNewClause = specification.GetClassificationItemByCawsNotation(strNewNotation)
                If Not objNewClause Is Nothing Then
                    If Not objNewClause.ClassificationItemID = objNewClassificationInfo.PrimaryClassificationItemID Then
                        objNewClause = Nothing
                    End If
                End If

                ' The clause is created from the group, subgroup, work section and clause number
                ' in the service info, and it takes the work section as parent.
                If objNewClause Is Nothing Then
                    ' Add the new clause
                    objNewClause = ClassificationItem.CreateCAWSClause(specification, objNewClassificationInfo.Group, objNewClassificationInfo.SubGroup,
                                                                       objNewClassificationInfo.WorkSection, objNewClassificationInfo.ClauseNumber, objNewClassificationInfo.PrimaryClassificationItemID)
                    objNewClause.GuidanceID = objNewClassificationInfo.GuidanceID
                    objNewClause.SourceClassificationItemID = Guid.Empty
                    objNewClause.ClassificationID = objCawsClassification.ClassificationID
                    objNewClause.ParentClassificationItemID = objWorkSection.ClassificationItemID
                    objNewClause.Type = originalClassificationItemType

                    objNewClause.Add(False, editorIds, saveQueueItemType)
                End If

                ' True also when all four levels already existed and nothing was added.
                bResult = True

            End If

        Catch ex As Exception
            ' The exception is not logged or rethrown here; the caller only sees False.
            bResult = False
        Finally
            ' Runs whether the import succeeded, returned early with no info, or threw.
            specification.SuppressCIAddNotifications = False
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Decides whether a clause ID needs importing. An empty ID returns True with no lookup. An ID
    ''' already in the specification with the same notation returns True. An ID present with a
    ''' different notation leaves the result False and imports nothing. An ID not found triggers the
    ''' public import.
    ''' </summary>
    Private Function ImportNewClassification(ByVal objNewClauseClassificationItemID As Guid, ByVal strNewNotation As String,
                                             specification As Specification, Optional editorId As Guid = Nothing, Optional isStructural As Boolean = False) As Boolean
        Dim bResult As Boolean = False

        Try

            If Not objNewClauseClassificationItemID = Guid.Empty Then
                Dim objNewClauseClassificationItem As ClassificationItem = specification.GetClassificationItemByID(objNewClauseClassificationItemID)

                If objNewClauseClassificationItem Is Nothing Then
                    ' editorId defaults to Guid.Empty. A non-structural call with an editor ID
                    ' updates only that editor with the Entity save type; otherwise no editor IDs
                    ' are passed and the Group save type is used.
                    If editorId <> Guid.Empty AndAlso Not isStructural Then
                        bResult = ImportNewClassification(strNewNotation, specification, {editorId}.ToList())
                    Else
                        bResult = ImportNewClassification(strNewNotation, specification, saveQueueItemType:=SaveListItemType.Group)
                    End If

                ElseIf Not objNewClauseClassificationItem Is Nothing AndAlso objNewClauseClassificationItem.Notation = strNewNotation Then
                    ' The clause is already present under this notation, so no service call is
                    ' made.
                    bResult = True
                End If
            Else
                ' No clause ID means there is nothing to import, which counts as success.
                bResult = True
            End If

        Catch ex As Exception
            ' Exceptions from the lookup or the import become False without logging.
            bResult = False
        End Try

        Return bResult

    End Function

#End Region

#Region "Validate Methods"

    ''' <summary>
    ''' Builds the editor ID list passed to the validate methods. A system entity gives its own
    ''' EntityID, a preliminary entity gives the ID of the parent of its primary classification
    ''' item, and any other entity returns its parent system IDs. Nothing gives an empty array, and
    ''' an exception is logged and returns whatever was collected so far.
    ''' </summary>
    Private Function GetParentSystemOrPrelimIDs(objEntity As Entity) As Guid()
        Dim lstResult As New List(Of Guid)

        Try

            If TypeOf objEntity Is SystemEntity Then
                'do not want to add the system again.
                lstResult.Add(objEntity.EntityID)
            ElseIf TypeOf objEntity Is PreliminaryEntity Then
                'make sure prelim is NOT collapsed.
                lstResult.Add(objEntity.PrimaryClassificationItem.ParentClassificationItem.ClassificationItemID)
            ElseIf objEntity IsNot Nothing Then
                ' Returns the entity's own parent system IDs directly, bypassing the list built
                ' above.
                Return objEntity.GetParentSystemIDs
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return lstResult.ToArray

    End Function

    ''' <summary>
    ''' The sender is the editor that raised the event; it is passed on as the current editor so the
    ''' accept can scroll it afterwards.
    ''' </summary>
    Private Sub m_objDocumentTabManager_OnValidateAcceptAndMoveNext(sender As Object,
                                                                    spec As DorvaBex.Specification,
                                                                    selectedEntityID As System.Guid,
                                                                    selectedKeywordID As System.Guid) Handles m_objDocumentTabManager.OnValidateAcceptAndMoveNext
        Try
            ' Both IDs are resolved against the specification sent with the event, so either
            ' lookup can yield Nothing if the ID is not found there.
            Dim selectedEntity = spec.GetEntityByID(selectedEntityID)
            Dim selectedKeyword = spec.GetKeywordByID(selectedKeywordID)

            ' The parent system or preliminary IDs become the editor IDs that the accept updates.
            ValidateAcceptAndMoveNext(selectedEntity, selectedKeyword, sender, GetParentSystemOrPrelimIDs(selectedEntity).ToList)

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' After logging, the exception is rethrown to the code that raised the event.
            Throw
        End Try

    End Sub

    Private Sub m_objDocumentTabManager_OnValidateAcceptChange(sender As Object,
                                                               spec As DorvaBex.Specification,
                                                               selectedEntityID As System.Guid,
                                                               selectedKeywordID As System.Guid) Handles m_objDocumentTabManager.OnValidateAcceptChange
        Try
            Dim selectedEntity = spec.GetEntityByID(selectedEntityID)
            Dim selectedKeyword = spec.GetKeywordByID(selectedKeywordID)

            ' Accepts the change without the permission check or the scroll done in the move-next
            ' path.
            ValidateAccept(selectedEntity, selectedKeyword, sender, GetParentSystemOrPrelimIDs(selectedEntity).ToList)

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Checks permission first and, if it is refused, returns without accepting anything. After
    ''' accepting, it scrolls the editor past the current item, identified by the keyword ID when a
    ''' keyword is selected and otherwise by the entity ID.
    ''' </summary>
    Public Sub ValidateAcceptAndMoveNext(objSelectedEntity As DorvaBex.Entity,
                                         objSelectedKeyword As DorvaBex.Keyword,
                                         objCurrentEditor As Object,
                                         Optional editorIds As List(Of Guid) = Nothing)

        Try
            If Not HasPermissionToAcceptOrReject(objCurrentEditor) Then Exit Sub

            ValidateAccept(objSelectedEntity, objSelectedKeyword, objCurrentEditor, editorIds)

            'loop to next Validate-Action Entity.
            If objCurrentEditor IsNot Nothing Then

                ' Nothing for a Guid is Guid.Empty; it is replaced below before being used.
                Dim objSelectedItemID As Guid = Nothing

                If objSelectedKeyword IsNot Nothing Then
                    objSelectedItemID = objSelectedKeyword.KeywordID
                ElseIf objSelectedEntity IsNot Nothing Then
                    objSelectedItemID = objSelectedEntity.EntityID
                Else
                    ' With neither a keyword nor an entity selected there is no position to scroll
                    ' from, so the editor stays where it is.
                    Exit Sub
                End If

                ' objCurrentEditor is typed Object, so this call is resolved at run time; an
                ' editor without ScrollToNextValidateAction fails here, and the Catch logs the
                ' error and rethrows it.
                objCurrentEditor.ScrollToNextValidateAction(objSelectedItemID)

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try

    End Sub

    Private Sub m_objDocumentTabManager_OnValidateRejectAndMoveNext(sender As Object,
                                                                    spec As DorvaBex.Specification,
                                                                    selectedEntityID As System.Guid,
                                                                    selectedKeywordID As System.Guid) Handles m_objDocumentTabManager.OnValidateRejectAndMoveNext
        Try
            Dim selectedEntity = spec.GetEntityByID(selectedEntityID)
            Dim selectedKeyword = spec.GetKeywordByID(selectedKeywordID)

            ' Same flow as the accept-and-move-next handler, but the change is rejected.
            ValidateRejectAndMoveNext(selectedEntity, selectedKeyword, sender, GetParentSystemOrPrelimIDs(selectedEntity).ToList)

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try
    End Sub

    Private Sub m_objDocumentTabManager_OnValidateRejectChange(sender As Object,
                                                               spec As DorvaBex.Specification,
                                                               selectedEntityID As System.Guid,
                                                               selectedKeywordID As System.Guid) Handles m_objDocumentTabManager.OnValidateRejectChange
        Try
            Dim selectedEntity = spec.GetEntityByID(selectedEntityID)
            Dim selectedKeyword = spec.GetKeywordByID(selectedKeywordID)

            ' Rejects the change without the permission check or the scroll done in the move-next
            ' path.
            ValidateReject(selectedEntity, selectedKeyword, sender, GetParentSystemOrPrelimIDs(selectedEntity).ToList)

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ValidateAcceptAndMoveNext step for step, calling ValidateReject in place of
    ''' ValidateAccept.
    ''' </summary>
    Public Sub ValidateRejectAndMoveNext(objSelectedEntity As DorvaBex.Entity,
                                         objSelectedKeyword As DorvaBex.Keyword,
                                         objCurrentEditor As Object,
                                         Optional editorIds As List(Of Guid) = Nothing)

        Try

            ' Without permission neither the reject nor the scroll takes place.
            If Not HasPermissionToAcceptOrReject(objCurrentEditor) Then Exit Sub

            ValidateReject(objSelectedEntity, objSelectedKeyword, objCurrentEditor, editorIds)

            'loop to next Validate-Action Entity.
            If objCurrentEditor IsNot Nothing Then

                Dim objSelectedItemID As Guid = Nothing

                If objSelectedKeyword IsNot Nothing Then
                    objSelectedItemID = objSelectedKeyword.KeywordID
                ElseIf objSelectedEntity IsNot Nothing Then
                    objSelectedItemID = objSelectedEntity.EntityID
                Else
                    Exit Sub
                End If

                ' Resolved at run time, the same as in the accept path.
                objCurrentEditor.ScrollToNextValidateAction(objSelectedItemID)
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try

    End Sub

    Private Sub m_objDocumentTabManager_OnValidateShowReport(sender As Object) Handles m_objDocumentTabManager.OnValidateShowReport
        ' The editor that raised the event is passed on, with Nothing as the event arguments.
        DoShowValidateReport(sender, Nothing)
    End Sub

    Private Sub m_objProjectNavigatorManager_ForceCheckForValidateUpdates() Handles m_objProjectNavigatorManager.ForceCheckForValidateUpdates
        With m_objOwner
            ' Raising the click on the owner's button runs the same handler as a user click, so a
            ' forced check takes the usual validate path.
            .biForceValidate.RaiseClick()
        End With
    End Sub

    Private Sub m_objDocumentTabManager_OnValidateSuppressUpdates(sender As Object) Handles m_objDocumentTabManager.OnValidateSuppressUpdates
        ' Each of these handlers passes the editor as sender and Nothing as the event arguments to
        ' the matching Do method.
        DoSuppressValidateNotifications(sender, Nothing)
    End Sub

    Private Sub m_objDocumentTabManager_OnValidateHideUpdates(sender As Object) Handles m_objDocumentTabManager.OnValidateHideUpdates
        DoHideValidateNotifications(sender, Nothing)
    End Sub

    Private Sub m_objDocumentTabManager_OnValidateUnSuppressUpdates(sender As Object) Handles m_objDocumentTabManager.OnValidateUnSuppressUpdates
        DoUnSuppressValidateNotifications(sender, Nothing)
    End Sub

    Private Sub m_objDocumentTabManager_OnValidateUnHideUpdates(sender As Object) Handles m_objDocumentTabManager.OnValidateUnHideUpdates
        DoUnHideValidateNotifications(sender, Nothing)
    End Sub

#End Region

#Region "Download Current Clause Preview"

    ''' <summary>
    ''' A non-empty office master ID selects the office master service, looked up by that ID;
    ''' otherwise the clause is fetched from the clause download service by notation. Any exception
    ''' ends the method with no preview and no message, and the cursor is still reset.
    ''' </summary>
    Private Sub m_objDocumentTabManager_DownloadCurrentClausePreview(sender As Object, strQUAVOVEXSourceID As String, ByVal strOfficeMasterID As String, strNotation As String) Handles m_objDocumentTabManager.OnDownloadCurrentClausePreview

        Dim objEntityInfo As QUAVOVEXOnlineService.EntityInfo = Nothing

        Try

            ' The wait cursor covers both service calls and is put back in Finally.
            Cursor.Current = Cursors.WaitCursor

            Dim bIsBasedOnOfficeMaster As Boolean = Not String.IsNullOrEmpty(strOfficeMasterID)

            Dim strObfuscatedToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            If bIsBasedOnOfficeMaster = True Then

                Dim objOfficeMastersClient As New QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                ' Guid.Parse throws on an ID that is not a valid GUID, which ends the preview
                ' through the Catch.
                Dim objOfficeMasterInfo As OfficeMasterInfoCompressed = objOfficeMastersClient.GetOfficeMasterByID2(Guid.Parse(strOfficeMasterID), strObfuscatedToken)
                objOfficeMastersClient.Close()

                If objOfficeMasterInfo IsNot Nothing Then
                    ' The importer is built against the office specification so that office master
                    ' data is mapped to the same EntityInfo shape the clause download service
                    ' returns.
                    Dim objClauseImporter As New FenneTro.clsClauseImporter(OfficeMastersManager.GetOfficeSpec, Nothing, m_objLicenceInfo)
                    objEntityInfo = objClauseImporter.MapOfficeMasterInfoCompressedToEntityInfo(objOfficeMasterInfo)
                End If
            Else
                Dim objClauseDownload As New QUAVOVEXOnlineService.ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
                objEntityInfo = objClauseDownload.GetClause(strNotation, strObfuscatedToken)
                objClauseDownload.Close()
            End If

            If Not objEntityInfo Is Nothing Then

                ' The result is passed to the editor that raised the event, through a call
                ' resolved at run time; nothing is inserted when neither service returned a
                ' clause.
                sender.InsertAddedClausePreview(BuildPreviewAddedClauseXML(objEntityInfo, bIsBasedOnOfficeMaster))

            End If

        Catch ex As Exception

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds an EBdy element with one Pr element per keyword, then moves each child keyword's Pr
    ''' inside its parent's PrV. Exceptions are logged and rethrown.
    ''' </summary>
    Private Function BuildPreviewAddedClauseXML(objEntityInfo As QUAVOVEXOnlineService.EntityInfo, bIsBasedOnOfficeMaster As Boolean) As XElement

        Dim xelPreambleTemplateXML As XElement = New XElement("EBdy")

        Try

            xelPreambleTemplateXML.Add("")

            Dim strInsert As String = ""

            ' The flag only chooses the summary text shown in each keyword's ValidateActions.
            If bIsBasedOnOfficeMaster Then
                strInsert = "This clause has been included in your Office Master."
            Else
                strInsert = "This clause has been included in the QUAVOVEX."
            End If

            ' First pass: every keyword is added as a flat Pr directly under EBdy, whatever its
            ' parent.
            For Each objKeyword In objEntityInfo.Keywords

                Dim objKeywordValue As XElement = Nothing

                If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                    ' An empty value leaves PrV empty. A value that is not well-formed XML throws,
                    ' and the Catch below logs the error and passes it on to the caller.
                    objKeywordValue = XElement.Parse(objKeyword.KeywordValue)
                End If

                With xelPreambleTemplateXML
                    ' The id attribute holds the keyword's ID and is what the second pass matches
                    ' on. iscomp is written in lower case, with a null value giving "false". A new
                    ' GUID is generated for the inner id on each build. ValidateActions is flagged
                    ' pendingAdd with the chosen summary text.
                    .Add(New XElement("Pr",
                                      New XAttribute("id", objKeyword.QUAVOVEXKeywordID),
                                      New XAttribute("iscomp", objKeyword.IsComponent.GetValueOrDefault.ToString.ToLower),
                                      New XElement("Flg", ""),
                                      New XElement("PrN", New XElement("Txt", objKeyword.KeywordName)),
                                      New XElement("PrV", objKeywordValue),
                                      New XElement("GncID", objKeyword.GuidanceID),
                                      New XElement("id", Guid.NewGuid),
                                      New XElement("quavovexKeywordID", objKeyword.QUAVOVEXKeywordID),
                                      New XElement("sourceKeywordID", ""),
                                      New XElement("authEnvId", ""),
                                      New XElement("constraint"),
                                      New XElement("isEditableByDefault"),
                                      New XElement("isPersisted", "true"),
                                      New XElement("isExcluded", "false"),
                                      New XElement("isParked", "false"),
                                      New XElement("isVisible", "true"),
                                      New XElement("status", "0"),
                                      New XElement("selectionMode"),
                                      New XElement("sortOrder", "0"),
                                      New XElement("dateValue"),
                                      New XElement("numericValue"),
                                      New XElement("lastModifiedDate", ""),
                                      New XElement("lastModifiedUserID"),
                                      New XElement("isIdentifier"),
                                      New XElement("checkedOutUserId"),
                                      New XElement("checkedOutTime", ""),
                                      New XElement("checkedOutMachine"),
                                      New XElement("checkedOutLockCount"),
                                      New XElement("OfficeMasterID"),
                                      New XElement("ValidateActions",
                                                   New XAttribute("pendingAdd", "true"),
                                                   New XElement("TextSummaryHeading", "New clause"),
                                                   New XElement("TextSummary", strInsert))))

                End With
            Next

            ' Second pass: a keyword with a parent ID is nested under that parent. For example,
            ' keywords A and B where B names A as parent: B's Pr is removed from the root and
            ' appended inside A's PrV. Because all Pr elements exist after the first pass, the
            ' order of keywords does not matter.
            For Each objKeyword In objEntityInfo.Keywords

                If Not String.IsNullOrEmpty(objKeyword.ParentQUAVOVEXKeywordID) Then

                    ' Descendants searches the whole tree, so a parent that has already been
                    ' nested under another keyword is still found; with repeated IDs, the first
                    ' match in document order is used.
                    Dim objOuterDetailsProperty As XElement = xelPreambleTemplateXML.Descendants("Pr").Where(Function(Details) Details.Attribute("id").Value = objKeyword.QUAVOVEXKeywordID).FirstOrDefault()
                    Dim objInnerDetailsProperty As XElement = xelPreambleTemplateXML.Descendants("Pr").Where(Function(Details) Details.Attribute("id").Value = objKeyword.ParentQUAVOVEXKeywordID).FirstOrDefault()

                    ' When either Pr is missing, the keyword stays at the top level.
                    If objInnerDetailsProperty IsNot Nothing And objOuterDetailsProperty IsNot Nothing Then
                        objOuterDetailsProperty.Remove()
                        ' Each Pr was built with exactly one PrV, so First always finds it.
                        objInnerDetailsProperty.Elements("PrV").First.Add(objOuterDetailsProperty)
                    End If

                End If

            Next

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            ' Rethrown to the caller, where the preview download's Catch ends the attempt.
            Throw
        End Try

        ' Returns the EBdy root holding the top-level Pr elements, with child keywords inside
        ' their parents' PrV.
        Return xelPreambleTemplateXML

    End Function

#End Region

End Class
