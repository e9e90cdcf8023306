' Accepts a keyword deletion or a default-value change, checks permissions and asks the user to
' confirm before updates are applied. A default-value change runs in a fixed order.
' GetNewAndExistingRlEnts first lists the RlEnt links that the keyword has now and those in the
' new value. GetEntityLinksToAddOrRemove then compares the two lists, and
' GetEntityClassificationItemsToDownload asks the clause download service about each added link.
' Their results go into one event-args object for the project navigator manager. The keyword
' deletion path and ValidateAcceptDefaultValueChange both depend on
' ValidateActionHelper.CurrentActionHelper, whose Init call sets up the state used by later calls.
Imports System.Drawing.Printing
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Web.Services.Description
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex.Settings
Imports DorvaBex
Imports QuataLix
Imports NorleZo
Imports FenneTro
Imports LorneRen


Partial Public Class QUAVOVEXFatController
    Implements IDisposable
    Implements INBSUIManager


#Region "Project Navigator Events"


    ''' <summary>
    ''' Returns False only when the no-editor path fails to clear the value or set the status;
    ''' exceptions are rethrown to the caller.
    ''' </summary>
    Private Function ValidateAcceptKeywordDeletion(objSelectedKeyword As Keyword, objSelectedEntity As Entity, objCurrentEditor As Object, Optional bSuppressNotificationToUI As Boolean = False) As Boolean
        Try
            'Initialise the action helper
            Dim objSpec As Specification = objSelectedKeyword.ParentSpec
            ' Init must run first, because MarkAllItemsAsAccepted and the ParentSystemOrPrelimIDs
            ' read by ValidateAcceptDefaultValueChange both use the state it sets up.
            ValidateActionHelper.CurrentActionHelper.Init(objSpec, objSelectedKeyword.KeywordID, GetParentSystemOrPrelimIDs(objSelectedEntity), True, False, True, bSuppressNotificationToUI)

            'Delete the keyword

            'NB - this call for AcceptKeywordDeleted ignores whether or not the keyword is also an QUAVOVEXPlus keyword
            'This is to support previously released versions, is written to handle all scenarios, 
            'and is not called in new scenarios. QUAVOVEXPlus keywords should not be delivered via the synchroniser.
            If Not objCurrentEditor Is Nothing Then
                ' objCurrentEditor is typed Object, so this call is resolved at run time; the
                ' editor updates its view before the keyword object records the acceptance.
                objCurrentEditor.AcceptKeywordDelete(objSelectedKeyword)
                objSelectedKeyword.AcceptKeywordDeleted()
            Else

                ' Without an open editor, the change goes through an editor manager built for the
                ' keyword's spec and the licence info.
                Dim objEditorManager As clsOMManger = New clsOMManger(objSpec, m_objLicenceInfo)

                Dim bDeleted As Boolean
                ' The keyword link is removed only when the keyword has a value. It is cleared by
                ' sending an UPDATE of KeywordValue with empty innerText for this keyword GUID and
                ' its parent entity ID.
                If Not String.IsNullOrEmpty(objSelectedKeyword.KeywordValue) Then
                    Dim objParameters As Hashtable = New Hashtable
                    objParameters.Add("GUID", objSelectedKeyword.KeywordID.ToString())
                    objParameters.Add("EntID", objSelectedKeyword.ParentEntity.EntityID.ToString)
                    objParameters.Add("innerText", "")
                    ' If clearing the value fails, the method returns before the status changes,
                    ' so the keyword is not left half deleted.
                    If Not objEditorManager.EditorItemUpdated("KeywordValue", objParameters, False, SaveListItemType.UPDATE) Then  'Delete the keyword link
                        Return False
                    End If
                End If

                ' AllStatuses is passed so that the status change covers the keyword whatever
                ' state it is in now.
                bDeleted = objEditorManager.SetKeywordStatus(objSelectedKeyword.KeywordID.ToString, Keyword.KeywordStatuses.AllStatuses, objSelectedKeyword.ParentEntity.EntityID.ToString, True)
                'Accept any related updates 
                ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(True, Nothing)
                ' This result is returned only after every related pending item has been marked as
                ' accepted, whether or not the status change succeeded.
                Return bDeleted
            End If
        Catch ex As Exception
            Throw
        End Try
        ' Only the editor path reaches this line, and it always reports success.
        Return True
    End Function

    ''' <summary>
    ''' Shows the permission error and returns False when the user cannot update specifications;
    ''' otherwise returns True.
    ''' </summary>
    Public Function HasPermissionToAcceptOrReject(objCurrentEditor As Object) As Boolean
        Dim bOK As Boolean = True
        If Not ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(False) Then
            QUAVOVEXGenericMessageBox.ShowUpdatePermissionError()
            bOK = False
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Same check and message as HasPermissionToAcceptOrReject, used before an accept-all.
    ''' </summary>
    Public Function HasPermissionToAcceptAll() As Boolean
        Dim bOK As Boolean = True
        If Not ValidateOptions.CurrentOptions.HasPermissionToUpdateSpecifications(False) Then
            QUAVOVEXGenericMessageBox.ShowUpdatePermissionError()
            bOK = False
        End If
        Return bOK
    End Function

    Public Function AreYouSureAcceptAll() As Boolean
        Dim bOK As Boolean = True
        ' The header and text use font markup that the task dialog renders.
        Dim strHeader As String = "<font face=""Segoe UI"">Accepting all changes may delete clauses from this job</font>"
        Dim strText As String = "<font face=""Segoe UI"">Do you wish to continue?</font>"
        Dim tdi As New TaskDialogInfo("Accept all updates", CType(7, eTaskDialogIcon), strHeader, strText, eTaskDialogButton.Yes Or eTaskDialogButton.No)

        ' Resets the cursor so that a wait cursor is not shown while the dialog waits for an
        ' answer.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Dim ans As eTaskDialogResult = TaskDialog.Show(m_objOwner, tdi)

        ' Only an explicit No cancels; any other result lets the accept-all go ahead.
        If ans = eTaskDialogResult.No Then
            bOK = False
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Warns that some updates are outside the current service level, and returns False only if the
    ''' user answers No.
    ''' </summary>
    Public Function ServiceLevelAcceptAll() As Boolean
        Dim bOK As Boolean = True
        Dim strHeader As String = "<font face=""Segoe UI"">Not all updates will be accepted as some fall outside of your current service level</font>"
        Dim strText As String = "<font face=""Segoe UI"">Do you wish to continue?</font>"
        Dim tdi As New TaskDialogInfo("Accept All Updates", CType(7, eTaskDialogIcon), strHeader, strText, eTaskDialogButton.Yes Or eTaskDialogButton.No)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        Dim ans As eTaskDialogResult = TaskDialog.Show(m_objOwner, tdi)

        If ans = eTaskDialogResult.No Then
            bOK = False
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Checks whether the new clause number is already used by a user-created clause and lets the
    ''' user renumber that clause first. Returns False when the user declines or cancels
    ''' renumbering.
    ''' </summary>
    Private Function HandleValidateRenumberConflict(spec As Specification, strNewNumber As String, objSelectedEntity As Entity) As Boolean
        Dim bOK As Boolean = True
        Try
            ' The check runs only when the spec is not an office master editor; otherwise True is
            ' returned at once.
            If spec.IsOfficeMasterEditor = False Then
                'Renumbering a user entity in a spec with a master can cause conflicts - This code checks for the 
                'potential conflict and handles it
                Dim objUserClauses As List(Of Entity) = m_objSpec.GetUserEntitiesByFullCAWSNumber(strNewNumber)
                ' When several user clauses have the number, only the first is offered for
                ' renumbering.
                If objUserClauses IsNot Nothing AndAlso objUserClauses.Count > 0 Then
                    Dim msg As String = String.Format("A user-created clause with this number already exists.{0}{0}In order to continue you will need to renumber the user clause to prevent any conflicts.{0}{0}Do you wish to renumber the user clause?", Environment.NewLine)

                    ' Both No and Cancel stop the operation.
                    If MessageBox.Show(msg, "Clause number conflict found", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                        Dim frm As New frmRenumberClause(m_objSpec, objUserClauses(0), m_objLicenceInfo)
                        ' The renumber form must end with OK for the operation to go on.
                        If frm.ShowDialog() <> DialogResult.OK Then bOK = False
                    Else
                        bOK = False
                    End If
                End If
            End If
        Catch ex As Exception
            'Swallow
        End Try
        ' Exceptions are swallowed, so the value returned is whatever bOK held when the exception
        ' happened.
        Return bOK
    End Function

    ''' <summary>
    ''' Applies a new default value whose text can link to other clauses. Links that were added are
    ''' downloaded, links that were dropped are removed, and the IDs in xDefaultValue are then
    ''' rewritten in place. Any exception returns False.
    ''' </summary>
    Private Function ValidateAcceptDefaultValueChange(objSelectedKeyword As Keyword, xDefaultValue As XElement, objCurrentEditor As Object, objOwningForm As Control) As Boolean
        Try

            'if the new default value contains price links
            'Download new price links and remove existing price links if necessary
            Dim lstNewRlEnts As List(Of XElement) = New List(Of XElement)
            Dim lstExistingRlEnts As List(Of XElement) = New List(Of XElement)
            ' Both lists are filled by the called method; a new value with no SEnts section leaves
            ' lstNewRlEnts empty.
            GetNewAndExistingRlEnts(objSelectedKeyword, xDefaultValue, lstNewRlEnts, lstExistingRlEnts)

            Dim dicEntityLinksToAdd As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)
            Dim lstEntityLinksToRemove As List(Of String) = New List(Of String)
            GetEntityLinksToAddOrRemove(lstNewRlEnts, lstExistingRlEnts, dicEntityLinksToAdd, lstEntityLinksToRemove)
            ' Holds the classification items to download for every link key that is new.
            Dim lstEntityClassificationToDelete As List(Of EntityClassificationItem) = GetEntityClassificationItemsToDownload(dicEntityLinksToAdd, lstNewRlEnts)

            ' The navigator manager is called only when there is something to download or remove;
            ' otherwise processing goes straight to the ID rewrite below.
            If lstEntityClassificationToDelete.Count > 0 Or lstEntityLinksToRemove.Count > 0 Then
                ' Works on a copy parsed from the XML text, so the Txt edits below leave
                ' xDefaultValue unchanged for the later loop.
                Dim xModifiedDefaultValue As XElement = XElement.Parse(xDefaultValue.ToString)

                For Each xNewRlEnt As XElement In (xModifiedDefaultValue.Elements("Txt").Descendants("RlEnt"))
                    Dim strNewEntID As String = xNewRlEnt.@id
                    If xModifiedDefaultValue.Descendants("SEnts").FirstOrDefault IsNot Nothing Then
                        ' Each Txt RlEnt id is swapped for the SourceID of the SEnts RlEnt with
                        ' the same id; for example, id X whose SEnts entry has SourceID S becomes
                        ' S.
                        Dim xSentsRlEnt = xModifiedDefaultValue.Descendants("SEnts").Descendants("RlEnt").Where(Function(rlEnt) rlEnt.@id = strNewEntID).Select(Function(rlEnt) rlEnt.<SourceID>.Value).FirstOrDefault
                        xNewRlEnt.@id = xSentsRlEnt
                    End If
                Next

                ' These IDs come from the action helper state set up by Init.
                Dim lstParentSystemOrPrelimIDs As List(Of Guid) = ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToList

                Dim ea As QUAVOVEXSuperBoxResultEventArgs = New QUAVOVEXSuperBoxResultEventArgs(objSelectedKeyword, xModifiedDefaultValue)
                'ClausesToDownload
                ea.ClausesToDownload = lstEntityClassificationToDelete.ToArray
                'ClausesToRemove
                ea.ClausesToRemove = Entity.GetClausesToRemove(objSelectedKeyword.ParentSpec, lstEntityLinksToRemove.ToArray)
                'ClauseLinksToRemove
                ea.ClauseLinksToRemove = lstEntityLinksToRemove.ToArray
                ' Only the download and remove lists, the keyword and the modified value are
                ' filled in; every other selection field is cleared.
                ea.ClausesToLinkTo = Nothing
                ea.QUAVOVEXPlusManufacturer = Nothing
                ea.QUAVOVEXPlusProductReference = Nothing
                ea.QUAVOVEXPlusProductReferenceXML = Nothing
                ea.DrawingsAndDocuments = Nothing
                ea.Spaces = Nothing
                ea.ClauseOverride = Nothing
                ea.QUAVOVEXPlusDataToRemove = Nothing
                ' When there are no parent system or prelim IDs, FirstOrDefault gives Guid.Empty.
                ea.CurrentSystemOrPrelimID = lstParentSystemOrPrelimIDs.FirstOrDefault

                If objCurrentEditor IsNot Nothing Then
                    ' With an open editor the change goes through the super box selection handler;
                    ' otherwise it goes through the clause change handler for the owning form. A
                    ' False result from either cancels the accept.
                    Dim bAccepted As Boolean = m_objProjectNavigatorManager.HandleSuperBoxSelections(objCurrentEditor, ea, True)
                    If bAccepted = False Then
                        Return False
                    End If
                Else
                    Dim bAccepted As Boolean = m_objProjectNavigatorManager.HandleClauseChanges(objOwningForm, ea, True)
                    If bAccepted = False Then
                        Return False
                    End If
                End If
            End If

            'Ensure that the child entity ID stored in the default value is consistent with that stored at the entity level

            For Each objRlEntLink As KeywordLinkInfo In objSelectedKeyword.ChildEntitiesForceGet
                ' This loop edits the caller's xDefaultValue itself, so each matched Txt RlEnt
                ' ends up with the ID of the child entity in this spec.
                Dim objChildEntity As Entity = objRlEntLink.ChildEntity
                If objChildEntity IsNot Nothing Then
                    ' Starts from the child's source ID. A set OfficeMasterID replaces it, and a
                    ' null OfficeMasterID compares as not true and takes the Else branch.
                    Dim guEntityID As Guid = objChildEntity.SourceEntityID.GetValueOrDefault
                    If objChildEntity.OfficeMasterID <> Guid.Empty Then
                        guEntityID = objChildEntity.OfficeMasterID.GetValueOrDefault
                    Else
                        ' Finds the Notation of the SEnts RlEnt whose id is the source ID, then
                        ' re-keys any Txt RlEnt carrying that notation as its id to the source ID.
                        Dim strEntityNotation As String = xDefaultValue.Elements("SEnts").Elements("RlEnt").Where(
                                                Function(x)
                                                    Return x.@id = guEntityID.ToString
                                                End Function).Select(Function(y)
                                                                          Return y.<Notation>.Value
                                                                      End Function).FirstOrDefault

                        Dim xTxtEntity = xDefaultValue.Elements("Txt").Descendants("RlEnt").Where(Function(x) x.@id = strEntityNotation).FirstOrDefault
                        If xTxtEntity IsNot Nothing Then
                            xTxtEntity.@id = guEntityID.ToString
                        End If
                    End If

                    ' Second step: a Txt RlEnt keyed by the source or office master ID, for
                    ' example S, is re-keyed to the child's EntityID, for example E.
                    Dim xTxtLink = xDefaultValue.Elements("Txt").Descendants("RlEnt").Where(Function(x) x.@id = guEntityID.ToString).FirstOrDefault
                    If xTxtLink IsNot Nothing Then
                        xTxtLink.@id = objChildEntity.EntityID.ToString
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills the two caller-supplied lists with RlEnt elements in one shared shape (id, SourceID,
    ''' optional OfficeMasterID, plus Notation for new items), so that GetEntityLinksToAddOrRemove
    ''' can compare them.
    ''' </summary>
    Private Sub GetNewAndExistingRlEnts(objExistingKeyword As Keyword, xDefaultValue As XElement, ByRef lstNewRlEnts As List(Of XElement), ByRef lstExistingRlEnts As List(Of XElement))
        Try
            'Generate separate lists of existing and new RlEnts
            'lstExistingRlEnts contains the RlEnts linked from the existing keyword value
            For Each objRlEntLink As KeywordLinkInfo In objExistingKeyword.GetChildEntityLinks
                Dim objChildEntity As Entity = objRlEntLink.ChildEntity
                If objChildEntity IsNot Nothing Then
                    Dim xOfficeMasterId As XElement = Nothing
                    If objChildEntity.OfficeMasterID <> Guid.Empty Then
                        xOfficeMasterId = New XElement("OfficeMasterID")
                        xOfficeMasterId.Add(objChildEntity.OfficeMasterID.GetValueOrDefault)
                    End If
                    ' An existing entry's id is the entity ID in this spec; SourceID falls back to
                    ' the default Guid, and OfficeMasterID is added only when it is set and not
                    ' Guid.Empty.
                    lstExistingRlEnts.Add(<RlEnt id=<%= objChildEntity.EntityID.ToString %>><SourceID><%= objChildEntity.SourceEntityID.GetValueOrDefault.ToString %></SourceID><%= xOfficeMasterId %></RlEnt>)
                End If
            Next
            'lstNewRlEnts contains the RlEnts in the new default value
            If xDefaultValue IsNot Nothing Then
                If xDefaultValue.Descendants("SEnts").FirstOrDefault IsNot Nothing Then
                    For Each xRlEnt As XElement In xDefaultValue.Descendants("SEnts").Descendants("RlEnt")
                        Dim xOfficeMasterId As XElement = Nothing
                        ' OfficeMasterID is copied only when it parses to a non-empty GUID; a
                        ' malformed value makes Guid.Parse throw, and the exception is rethrown.
                        If Not String.IsNullOrEmpty(xRlEnt.<OfficeMasterID>.Value) AndAlso Guid.Parse(xRlEnt.<OfficeMasterID>.Value) <> Guid.Empty Then
                            xOfficeMasterId = New XElement("OfficeMasterID")
                            xOfficeMasterId.Add(xRlEnt.<OfficeMasterID>.Value)
                        End If

                        ' Notation is taken from childEntityNotation in the source XML and is an
                        ' empty element when that is missing.
                        lstNewRlEnts.Add(<RlEnt id=<%= xRlEnt.@id %>><SourceID><%= xRlEnt.<SourceID>.Value %></SourceID><%= xOfficeMasterId %><Notation><%= xRlEnt.<childEntityNotation>.Value %></Notation></RlEnt>)
                    Next
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Matches the lists by key: a new entry's key is its valid OfficeMasterID, otherwise its
    ''' SourceID, and an existing entry matches on either its SourceID or OfficeMasterID.
    ''' </summary>
    Private Sub GetEntityLinksToAddOrRemove(lstNewRlEnts As List(Of XElement), lstExistingRlEnts As List(Of XElement), ByRef dicEntityLinksToAdd As Dictionary(Of String, Boolean), ByRef lstEntityLinksToRemove As List(Of String))
        Try
            'removed links are links that were in the existing list but not the new list
            'these should be marked for reject / deletion and stored in lstEntityLinksToRemove
            For Each xExistingRlEnt As XElement In lstExistingRlEnts
                'Check whether new rl ents contain this item
                Dim bFound As Boolean = False
                ' An existing entry with no OfficeMasterID element compares against an empty
                ' string.
                Dim strSourceEntityID As String = xExistingRlEnt.<SourceID>.Value
                Dim strOfficeMasterID As String = ""
                If xExistingRlEnt.Elements("OfficeMasterID").FirstOrDefault IsNot Nothing Then
                    strOfficeMasterID = xExistingRlEnt.<OfficeMasterID>.Value
                End If
                For Each xNewRlEnt As XElement In lstNewRlEnts
                    Dim sNewSourceEntityID As String = xNewRlEnt.<SourceID>.Value
                    Dim bOldItemIsOM As Boolean = False
                    If xNewRlEnt.Elements("OfficeMasterID").FirstOrDefault IsNot Nothing AndAlso Not String.IsNullOrEmpty(xNewRlEnt.<OfficeMasterID>.Value) AndAlso Guid.Parse(xNewRlEnt.<OfficeMasterID>.Value) <> Guid.Empty Then
                        sNewSourceEntityID = xNewRlEnt.<OfficeMasterID>.Value
                    End If
                    ' For example, existing {id E1, SourceID S1} against new {SourceID S1} is
                    ' found and kept; with no matching new entry, E1 goes into the remove list.
                    If sNewSourceEntityID = strSourceEntityID Or sNewSourceEntityID = strOfficeMasterID Then
                        bFound = True
                    End If
                Next
                'If bFound = False Then removed - so mark the existing entity link for reject
                If bFound = False Then
                    'Add to lstEntityLinksToRemove so that we can pass them to the price link helper class
                    lstEntityLinksToRemove.Add(xExistingRlEnt.@id)
                End If
            Next

            'New links are links in the new list but not the existing list - 
            'for these we need to download the price link information
            For Each xNewRlEnt As XElement In lstNewRlEnts
                'Check whether existing rl ents contain this item
                Dim bFound As Boolean = True
                ' Here bFound starts True and is cleared whenever an existing entry matches, so
                ' True at the end means the link is new.
                Dim sEntitySourceID As String = xNewRlEnt.<SourceID>.Value
                Dim bRlEntIsOM As Boolean = False
                If xNewRlEnt.Elements("OfficeMasterID").FirstOrDefault IsNot Nothing AndAlso Not String.IsNullOrEmpty(xNewRlEnt.<OfficeMasterID>.Value) AndAlso Guid.Parse(xNewRlEnt.<OfficeMasterID>.Value) <> Guid.Empty Then
                    sEntitySourceID = xNewRlEnt.<OfficeMasterID>.Value
                    ' The Boolean stored with each key records whether the key is an office master
                    ' ID, which selects how the classification is fetched later.
                    bRlEntIsOM = True
                End If
                For Each xExistingRlEnt As XElement In lstExistingRlEnts
                    Dim sSourceEntityID As String = xExistingRlEnt.<SourceID>.Value
                    Dim sOfficeMasterID As String = ""
                    If xExistingRlEnt.Elements("OfficeMasterID").FirstOrDefault IsNot Nothing Then
                        sOfficeMasterID = xExistingRlEnt.<OfficeMasterID>.Value
                    End If
                    If sEntitySourceID = sSourceEntityID Or sEntitySourceID = sOfficeMasterID Then
                        bFound = False
                    End If
                Next
                'If bFound = True Then new - so download information about the price link
                If bFound = True Then
                    ' Dictionary.Add throws when two new RlEnts share a key; the exception is
                    ' rethrown and makes ValidateAcceptDefaultValueChange return False.
                    dicEntityLinksToAdd.Add(sEntitySourceID, bRlEntIsOM)
                End If
            Next


        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Turns each new link key into an EntityClassificationItem. Keys for which no classification
    ''' is found are left out of the returned list.
    ''' </summary>
    Private Function GetEntityClassificationItemsToDownload(dicEntityLinksToAdd As Dictionary(Of String, Boolean), lstNewRlEnts As List(Of XElement)) As List(Of EntityClassificationItem)
        Try
            'Having established what rl ent links we need to add to the document, we need to retrieve the classification info so that the
            'linked clauses can be downloaded - the classification info is needed in order to determine the correct target group / section
            'for the clause

            Dim lstEntityClassificationToDownload As List(Of EntityClassificationItem) = New List(Of EntityClassificationItem)
            For Each dicPair As KeyValuePair(Of String, Boolean) In dicEntityLinksToAdd
                Dim strSourceEntityID As String = dicPair.Key
                Dim bIsOfficeMasterEntity As Boolean = dicPair.Value
                Dim objEntityClassificationInfo As EntityClassificationItem = New EntityClassificationItem
                ' A token and a service client are created for each key, and the client is closed
                ' in the Finally block before the next key.
                Dim strWebServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                Dim objClauseDownloadServiceClient As New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
                Try
                If bIsOfficeMasterEntity Then
                    ' The key is an office master ID, so the source ID to look up comes from the
                    ' new RlEnt carrying that OfficeMasterID.
                    Dim uSource As Guid = lstNewRlEnts.Where(Function(xRlEnt)
                                                                 Return xRlEnt.<OfficeMasterID>.Value = strSourceEntityID
                                                             End Function).Select(Function(y)
                                                                                      Return Guid.Parse(y.<SourceID>.Value)
                                                                                  End Function).FirstOrDefault
                    ' With a non-empty source ID the service is asked about the source clause, but
                    ' the result is tagged with the office master ID as ClauseID.
                    If uSource <> Guid.Empty Then
                        'the price link we are going to add is an office master entity
                        objEntityClassificationInfo = objClauseDownloadServiceClient.GetClauseClassificationInfoByID(uSource, strWebServiceToken)
                        If objEntityClassificationInfo IsNot Nothing Then
                            objEntityClassificationInfo.IsOfficeMaster = True
                            objEntityClassificationInfo.ClauseID = Guid.Parse(strSourceEntityID)
                        End If
                    Else
                        ' With no source ID, the classification is built from a Notation of
                        ' exactly four underscore-separated parts, for example "A_B_C_10" giving
                        ' Group A, SubGroup B, WorkSection C and ClauseNumber 10.
                        Dim strNotation As String = lstNewRlEnts.Where(Function(xRlEnt) xRlEnt.<OfficeMasterID>.Value = strSourceEntityID).FirstOrDefault.<Notation>.Value
                        Dim sNotations As String() = strNotation.Split("_"c)
                        If Not String.IsNullOrEmpty(strNotation) AndAlso sNotations.Count = 4 Then
                            objEntityClassificationInfo = New EntityClassificationItem With {
                                .Notation = strNotation,
                                .IsOfficeMaster = True,
                                .ClauseID = Guid.Parse(strSourceEntityID),
                                .Group = sNotations(0),
                                .SubGroup = sNotations(1),
                                .WorkSection = sNotations(2),
                                .ClauseNumber = sNotations(3)
                            }
                        Else
                            ' Any other notation yields Nothing, so that key is skipped.
                            objEntityClassificationInfo = Nothing
                        End If
                    End If

                Else
                    'the price link we are going to add is a user entity
                    objEntityClassificationInfo = objClauseDownloadServiceClient.GetClauseClassificationInfoByID(Guid.Parse(strSourceEntityID), strWebServiceToken)
                    'Set the entity classification object to indicate that it's not an OM
                    If objEntityClassificationInfo IsNot Nothing Then
                        objEntityClassificationInfo.IsOfficeMaster = False
                    End If
                End If
                Finally
                    ' A faulted WCF channel is aborted rather than closed, because Close on a
                    ' faulted channel throws.
                    If objClauseDownloadServiceClient.State = CommunicationState.Faulted Then
                        objClauseDownloadServiceClient.Abort()
                    Else
                        objClauseDownloadServiceClient.Close()
                    End If
                End Try
                ' A service call that returns Nothing leaves this key out of the download list.
                If objEntityClassificationInfo IsNot Nothing Then
                    lstEntityClassificationToDownload.Add(objEntityClassificationInfo)
                End If
            Next
            'Return the classification info so that the links can be handled
            Return lstEntityClassificationToDownload
        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region



End Class
