Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Runtime.CompilerServices

Imports DorvaBex.Entity
Imports ElteNex
Imports ElteNex.BaseSpecManListItem
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc
Imports NorleZo

Partial Public Class QUAVOVEXFatController
    Implements IDisposable, INBSUIManager

#Region "Declarations"

#End Region 'Declarations

#Region "Methods"

#Region "Public Methods"

#Region "Validate Scratchpad - Actions"

    ''' <summary>
    ''' A Nothing editor means the clause was newly created. The previous classification is read
    ''' from the SetLink or SetSystem action, and the new text from the Paragraph action.
    ''' </summary>
    Private Sub ValidateAcceptClauseChange(ByVal selectedEntity As Entity, ByVal xActions As XElement, ByVal objCurrentEditor As Object, Optional ByVal bSuppressNotificationToUI As Boolean = False)
        Try
            Dim pSpec As Specification = selectedEntity.ParentSpec

            ' Init must come first; it records the item and the flags the later accept steps use.
            ValidateActionHelper.CurrentActionHelper.Init(pSpec, selectedEntity.EntityID, GetParentSystemOrPrelimIDs(selectedEntity), True, False, False, bSuppressNotificationToUI)

            Dim sOldClassificationID As Guid = Guid.Empty
            Dim sOldClassificationNumber As String = ""
            Dim sOldClassificationTitle As String = ""
            Dim bNewClauseCreated As Boolean = False

            If objCurrentEditor Is Nothing Then bNewClauseCreated = True

            'Retrieve the previous classification details
            Dim xPrevClassification As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "SetLink")

            ' SetLink takes precedence; SetSystem is read only when no SetLink action exists.
            ' Guid.Parse throws if cid is missing or malformed, and the Catch rethrows it.
            If Not xPrevClassification Is Nothing Then
                sOldClassificationID = Guid.Parse(xPrevClassification.@cid)
                sOldClassificationNumber = xPrevClassification.@number
            End If

            If xPrevClassification Is Nothing Then
                Dim xPrevSystem As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "SetSystem")

                If Not xPrevSystem Is Nothing Then
                    sOldClassificationID = Guid.Parse(xPrevSystem.@cid)
                    sOldClassificationNumber = xPrevSystem.@number
                End If
            End If

            Dim xPrevClassificationTitle As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "SetClassificationTitle")

            If Not xPrevClassificationTitle Is Nothing Then
                sOldClassificationTitle = xPrevClassificationTitle.@title
            End If

            'Retrieve the Scratchpad data for paragraph
            Dim xUpdatedParagraph As XElement = Nothing
            ' Every Action element needs a type attribute, or these lookups throw a
            ' NullReferenceException.
            Dim eAction As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "Paragraph")

            If Not eAction Is Nothing Then
                xUpdatedParagraph = eAction.Descendants(XName.Get("Info")).FirstOrDefault()

                'Write key words
                Dim bUserDefinedClause As Boolean = (selectedEntity.IsOfficeMaster AndAlso pSpec.IsOfficeMasterEditor = False)

                Dim objRestructureEngine As LorneRen.RestructureEngine

                If Not objCurrentEditor Is Nothing Then
                    Dim frmPreview As New LorneRen.frmPreviewClauseChanges(selectedEntity.ParentSpec, selectedEntity, xUpdatedParagraph)

                    ' Only Cancel aborts, before anything is written; any other result carries on.
                    Dim previewResult As DialogResult = frmPreview.ShowDialog
                    frmPreview.Dispose()

                    Select Case previewResult
                        Case DialogResult.Cancel
                            Exit Sub
                    End Select

                    Dim systemIDs As List(Of Guid) = GetParentSystemOrPrelimIDs(selectedEntity).ToList

                    objRestructureEngine = New LorneRen.RestructureEngine(bUserDefinedClause, systemIDs, False)
                Else
                    objRestructureEngine = New LorneRen.RestructureEngine(bUserDefinedClause, Nothing, True)
                End If

                'Do not reset keywords with types of 'Internal' keywords(i.e, only reset user keywords)
                Dim allKeywords = selectedEntity.GetAllKeywords 'Get all keywords because children / inserts can be affected by a clause to exclude this as well
                Dim userKeywords = allKeywords.Where(Function(f) Not f.KeywordType = Keyword.KeywordTypes.InternalKeyword)

                ' Parsing the string copy detaches these KW nodes from xUpdatedParagraph, so
                ' pruning this list never touches the paragraph given to Transform. This requires
                ' the Paragraph action to hold an Info element.
                Dim xAllContentsExcludingUserKeywords = XElement.Parse(xUpdatedParagraph.ToString).Descendants(XName.Get("KW")).ToList
                For Each objKeyword In userKeywords
                    objRestructureEngine.Add(objKeyword)

                    ' A user keyword appears in the paragraph as a KW node whose text is its ID
                    ' wrapped in "<#" and "#>". Only the first match is removed per keyword, so a
                    ' duplicate node stays in the list and is added again as restructure XML.
                    Dim xExisitingNode = xAllContentsExcludingUserKeywords.Where(Function(f) f.Value = $"<#{ objKeyword.KeywordID.ToString}#>").Select(Function(f) f).FirstOrDefault
                    If xExisitingNode IsNot Nothing Then
                        xAllContentsExcludingUserKeywords.Remove(xExisitingNode)
                    End If
                Next

                ' Whatever is left is a KW node that matches no user keyword; it is added from its
                ' XML instead.
                For Each xRestructureElement In xAllContentsExcludingUserKeywords
                    objRestructureEngine.AddFromRestructureXML(xRestructureElement, True)
                Next

                ' Transform must run before RestructureModel, and the commit only after both, so
                ' the model is saved once it has been rebuilt.
                objRestructureEngine.Transform(xUpdatedParagraph)
                objRestructureEngine.RestructureModel(selectedEntity, m_objLicenceInfo)

                'Save
                pSpec.CacheAccessor.Commit()
            End If

            'Retreive the revised clause number
            Dim xRevisedClauseNumber As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "SetNumber")

            Dim bIsEntityConverted As Boolean = False

            ' With no SetLink or SetSystem action the old number is "", so any clause with a
            ' notation enters this branch, and the conflict check and import are skipped.
            If selectedEntity.Notation <> sOldClassificationNumber Then
                If Not String.IsNullOrEmpty(sOldClassificationNumber) Then
                    ' Returning here leaves the paragraph change already committed while the
                    ' classification and AcceptClauseChange steps are skipped.
                    If HandleValidateRenumberConflict(pSpec, sOldClassificationNumber, selectedEntity) = False Then Exit Sub
                End If

                If sOldClassificationID <> Guid.Empty Then
                    'If user has selected new classification from the R+ dialog, use that ID
                    If Not objCurrentEditor Is Nothing AndAlso pSpec.IsOfficeMasterEditor = False Then
                        ' When the import fails, Yes rejects the change instead; No and Cancel
                        ' both leave without accepting anything.
                        If Not ImportNewClassification(sOldClassificationID, sOldClassificationNumber, pSpec, CType(objCurrentEditor.EditorId, Guid), False) Then
                            If MessageBox.Show($"This clause could no longer be found within the QUAVOVEX.{Environment.NewLine}{Environment.NewLine}Would you like to reject this change and continue to use the clause as if user-created?", "Clause not found", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                ValidateReject(selectedEntity, Nothing, objCurrentEditor, Nothing)
                                Exit Sub
                            Else
                                Exit Sub
                            End If
                        End If
                    Else
                        ' The import result is not checked on this path.
                        ImportNewClassification(sOldClassificationID, sOldClassificationNumber, pSpec, Nothing, bNewClauseCreated)
                    End If
                End If

                ' For example "A_25-10" and "B_25-10" compare equal after the split, so no type
                ' change is made.
                If sOldClassificationNumber <> "" Then

                    'If classifications are from 2 different specifications, sOldClassificationNumber will have a differenct specification prefix to the selected entities notation, so we need to make sure the check is just for systems
                    If sOldClassificationNumber.Split("_"c).Last <> selectedEntity.Notation.Split("_"c).Last Then
                        '--------------------------------------------------------------------------
                        'Check if classification has been updated. If so then set the new number
                        '--------------------------------------------------------------------------

                        'System entity ids have their ids changed, Clause entity id's should not
                        bIsEntityConverted = Entity.ChangeEntityType(pSpec, selectedEntity, sOldClassificationNumber)

                        'We need to reassign object reference here as the reference has changed when switching types
                        If bIsEntityConverted Then
                            'CacheAccessor query to target object
                            selectedEntity = pSpec.CacheAccessor.Read(Of Entity)(selectedEntity.GetEntityKey)
                        End If
                    End If
                End If
            Else
                ' The notation already matches, so the classification ID is cleared and
                ' AcceptClauseChange sees no classification change.
                sOldClassificationID = Guid.Empty
            End If

            'Accept the clause change
            selectedEntity.AcceptClauseChange(sOldClassificationTitle, sOldClassificationNumber, sOldClassificationID, Not xRevisedClauseNumber Is Nothing, bIsEntityConverted, bNewClauseCreated, xUpdatedParagraph)

            'If the Spec viewed was the Office Master viewed(not all that graphically inclined!) then we need to copy the changes made to the Office Master viewed to the current draft
            If pSpec.IsOfficeMasterEditor Then
                ' The structure is saved before the office masters are copied to the draft, so the
                ' copy sees it.
                pSpec.SaveListManager.SaveStructure()
                m_objOfficeMastersManager.SaveAllOfficeMastersToDraft(False)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Accepts all remaining changes for the selected Entity
    ''' </summary>
    ''' <param name="selectedEntity"></param>
    ''' <param name="objCurrentEditor"></param>
    ''' <return>Boolean</return>
    Private Function ValidateAcceptClauseDeletion(ByVal selectedEntity As Entity, ByVal objCurrentEditor As Object, ByVal objOwningForm As Control, Optional ByVal bSuppressNotificationToUI As Boolean = False) As Boolean
        ' Returns False only when there is an editor and neither the entity nor its matching
        ' system link is recorded as removed. Every other path returns True, even when
        ' HandleClauseChanges fails.
        Try
            Dim pSpec As Specification = selectedEntity.ParentSpec

            ValidateActionHelper.CurrentActionHelper.Init(pSpec, selectedEntity.EntityID, GetParentSystemOrPrelimIDs(selectedEntity), True, False, False, bSuppressNotificationToUI)

            If Not objCurrentEditor Is Nothing Then
                ' The editor is late-bound. Its EditorID (a system editor's system) is matched
                ' against SystemID to find the system link it owns.
                Dim parentSystemLinks = selectedEntity.GetParentSystemLinks.Where(Function(f) f.SystemID = CType(objCurrentEditor.EditorID, Guid))
                Dim objEntitySystemLink = parentSystemLinks.Select(Function(ln) ln).FirstOrDefault

                ' The save list is checked after this call, so the checks see whatever this call
                ' recorded.
                objCurrentEditor.AcceptClauseDelete(selectedEntity)

                ' Or does not short-circuit, so both IsInSaveList calls always run.
                If pSpec.IsOfficeMasterEditor = True OrElse pSpec.SaveListManager.IsInSaveList(selectedEntity, SaveListManager.ActionTypes.Removed_AllParentSystemLinks) = True Or pSpec.SaveListManager.IsInSaveList(selectedEntity, SaveListManager.ActionTypes.Removed) = True Then
                    ValidateActionHelper.CurrentActionHelper.CurrentEditorID = CType(objCurrentEditor.EditorID, Guid)
                    ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(False, Nothing)
                ElseIf Not objEntitySystemLink Is Nothing AndAlso (pSpec.SaveListManager.IsInSaveList(objEntitySystemLink, SaveListManager.ActionTypes.Removed_AllParentSystemLinks) = True Or pSpec.SaveListManager.IsInSaveList(objEntitySystemLink, SaveListManager.ActionTypes.Removed) = True) Then
                    'If there is no change in the draft, due to a classification change e.g. then local change is not in the save list so check here for the change with the new QUAVOVEXLink if the linked object has changed
                    ValidateActionHelper.CurrentActionHelper.CurrentEditorID = CType(objCurrentEditor.EditorID, Guid)
                    ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(False, Nothing)
                Else
                    Return False
                End If
            Else
                'Cannot remove BP systems within Justify.
                'We are directly accepting the change therefore the system delete method within the KeywordModels will never be invoked.
                If TypeOf selectedEntity Is SystemEntity Then
                    CType(selectedEntity, SystemEntity).Remove(Nothing, True, 0, 0D, True, 0) 'Explicitly set to remove any blueprints applied to this system
                Else
                    Dim lstParentKeywords As New List(Of Keyword)

                    lstParentKeywords = selectedEntity.GetParentKeywordLinks().Select(Function(s) s.ParentKeyword).ToList

                    ' These are the IDs passed to Init above; the first one is taken as the
                    ' current system or prelim.
                    Dim parentSystemOrPrelimIDs = DorvaBex.ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToList

                    Dim objSuperBoxResults As New QUAVOVEXSuperBoxResultEventArgs With {.ClausesToRemove = New String() {selectedEntity.EntityID.ToString()}, .CurrentSystemOrPrelimID = parentSystemOrPrelimIDs.FirstOrDefault, .ClauseLinksToRemove = New String() {}, .TargetKeywords = lstParentKeywords}

                    Dim bOk = True

                    If Not m_objProjectNavigatorManager.HandleClauseChanges(objOwningForm, objSuperBoxResults, True) Then bOk = False

                    ' The clause is removed only when HandleClauseChanges succeeded, but the items
                    ' are marked accepted either way.
                    If bOk AndAlso selectedEntity.Type = enumEntityType.ksClause Then selectedEntity.Remove(parentSystemOrPrelimIDs, True)

                    ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(True, Nothing)
                End If
            End If

            Dim dicArgs As New Hashtable
            dicArgs.Add("Specification", pSpec)

            With ValidateActionHelper.CurrentActionHelper

                ' The notification is posted only while the helper still refers to this entity and
                ' the database update succeeded. If neither IsAccept nor IsReject is set, an empty
                ' name is posted.
                If .ItemID = selectedEntity.EntityID And .SuccessfullyUpdatedInDB = True Then
                    Dim stNotification As String = ""

                    If .IsAccept = True Then
                        stNotification = "Validate.Accepted"
                    ElseIf .IsReject = True Then
                        stNotification = "Validate.Rejected"
                    End If

                    NotificationCentre.DefaultCentre.PostNotification(stNotification, selectedEntity, dicArgs)
                End If

            End With

            Return True

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A Nothing editor means the keyword was newly created. Title and new ID come from ChKwSet, or
    ''' the title from a Keyword action if ChKwSet is missing.
    ''' </summary>
    Private Sub ValidateAcceptKeywordChange(ByVal objSelectedKeyword As Keyword, ByVal objSelectedEntity As Entity, ByVal xActions As XElement, ByVal objCurrentEditor As Object, ByVal objOwningForm As Control, Optional ByVal bSuppressNotificationToUI As Boolean = False)
        Try
            ValidateActionHelper.CurrentActionHelper.Init(objSelectedKeyword.ParentSpec, objSelectedKeyword.KeywordID, GetParentSystemOrPrelimIDs(objSelectedEntity), True, False, False, bSuppressNotificationToUI)

            Dim sNewClassificationID As String = ""
            Dim sClassificationTitle As String = ""
            Dim xPrevKeywordTitle As XElement = Nothing
            Dim xValue As XElement = Nothing
            Dim bIsValueFromDefault As Boolean = False
            Dim bNewKeywordCreated As Boolean = False

            If objCurrentEditor Is Nothing Then bNewKeywordCreated = True

            'Retrieve information for new Classification
            Dim xActionClassification As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "ChKwSet")

            If Not xActionClassification Is Nothing Then
                'Set ids
                sNewClassificationID = xActionClassification.@newid
                sClassificationTitle = xActionClassification.@title
            End If

            If xActionClassification Is Nothing Then
                Dim xActionEntireKeyword As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "Keyword")

                If Not xActionEntireKeyword Is Nothing Then
                    sClassificationTitle = xActionEntireKeyword.@title
                End If
            End If

            'Renumber prev keyword
            Dim xActionKeywordNumber As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "KeywordNumber")
            If Not xActionKeywordNumber Is Nothing Then
                ' A KeywordNumber action overrides any new ID taken from ChKwSet, and its
                ' PrevKeyword wins over the one from KWTitle, which is read only when
                ' KeywordNumber is absent.
                sNewClassificationID = xActionKeywordNumber.@newid
                xPrevKeywordTitle = xActionKeywordNumber.Elements(XName.Get("PrevKeyword")).FirstOrDefault()
            End If

            'Retrieve prev keyword
            Dim xActionKWTitle As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "KWTitle")

            If xActionKeywordNumber Is Nothing Then
                If Not xActionKWTitle Is Nothing Then
                    xPrevKeywordTitle = xActionKWTitle.Elements(XName.Get("PrevKeyword")).FirstOrDefault()
                End If
            End If

            'Retrieve the Scratchpad data for value
            Dim xActionDefaultValue As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "KWValue")

            If Not xActionDefaultValue Is Nothing Then
                xValue = xActionDefaultValue.Elements(XName.Get("Value")).FirstOrDefault()
            Else
                ' A Keyword action means the whole contents were replaced or deleted, so the value
                ' becomes an empty text node.
                xActionDefaultValue = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "Keyword")

                If Not xActionDefaultValue Is Nothing Then
                    'At the moment the user cannot change a keyword value that starts off as null. However, if they delete or entirely replace the contents they are assigning a value that did not exist before.
                    'For Delete All, an 'Empty' text node is generated
                    xValue = <Value><Txt></Txt></Value>
                End If
            End If

            ' This applies only when neither a KWValue nor a Keyword action exists. KeywordValue
            ' must parse as a single XML element, or XElement.Parse throws. The default-value
            ' check below is skipped here, since the action is still Nothing.
            If xActionDefaultValue Is Nothing And Not String.IsNullOrEmpty(objSelectedKeyword.KeywordValue) Then
                'User has set a keyword value that did not originally have one. Create a scratchpad node so the change is action is shown
                Dim kwValue As New XElement(XName.Get("Value"))
                kwValue.Add(XElement.Parse(objSelectedKeyword.KeywordValue))
                xValue = kwValue
            End If

            If Not xActionDefaultValue Is Nothing Then
                ' A rejected value change leaves before any other part of the keyword change is
                ' applied.
                If Not (ValidateAcceptDefaultValueChange(objSelectedKeyword, xValue, objCurrentEditor, objOwningForm)) Then Exit Sub
            End If

            'Retrieve information for locked state
            Dim xActionLockedState As XElement = xActions.Descendants(XName.Get("Action")).FirstOrDefault(Function(f) f.Attribute(XName.Get("type")).Value = "LockState")
            ' The LockState action is used only as a flag; its contents are not read.
            If Not xActionLockedState Is Nothing Then bIsValueFromDefault = True

            'Push the other parts into the model
            objSelectedKeyword.AcceptKeywordChange(sClassificationTitle, sNewClassificationID, xPrevKeywordTitle, xValue, bIsValueFromDefault, Not xActionKWTitle Is Nothing, bNewKeywordCreated)


        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region 'Validate Scratchpad - Actions

#End Region 'Public Methods

#End Region 'Methods

End Class
