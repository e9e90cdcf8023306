' Adds downloaded content to a specification through two entry points in the controller. A
' background DoWork handler downloads a child clause for a keyword, adds a link to it in the
' keyword's XML value, then saves the keyword and the spec structure. The DownloadWorkSection
' event handler first refreshes the tag titles from the online classification service. It then
' checks the chosen work sections against the spec's contract, which can mean picking a new
' contract and removing that contract's sections after a backup, and asks the user about sections
' already present. The remaining tags go to a progress dialog that does the download, and both
' paths work on the spec held in m_objSpec.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Windows.Forms

Imports QUAVOVEXLogging.Logging
Imports SelmeLia
Imports ElteNex
Imports ElteNex.Enums.modEnum
Imports DorvaBex
Imports DorvaBex.ClassificationItem
Imports QuataLix
Imports PriraVio
Imports NorleZo
Imports FenneTro
Imports SyvoNo
Imports DralaRel
Imports FenviTo
Imports QUAVOVEXSpecificationUtil
Imports SollaZa
Imports QuadaTix.StatLogger

Partial Public Class QUAVOVEXFatController : Implements IDisposable, INBSUIManager

    ''' <summary>
    ''' Runs on a background worker. args.Argument must be an array of four items in this order: the
    ''' progress wrapper, the classification item to download, the ID of the entity the clause
    ''' relates to, and the keyword's ID. Indexing it late-bound works only because Option Strict is
    ''' off.
    ''' </summary>
    Private Sub DoAddChildClauseToKeywordInSpec(ByVal sender As System.Object, ByVal args As System.ComponentModel.DoWorkEventArgs)
        Dim objWorker As DorvaBex.ICacheProgress = args.Argument(0)
        Dim objClassificationItem As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem = args.Argument(1)
        Dim objRelatedEntityID As Guid = args.Argument(2)
        Dim strKeywordID As String = args.Argument(3)

        ' The keyword is looked up by its ID within the related entity, and Nothing means it is
        ' not in this spec.
        Dim objKeyword As DorvaBex.Keyword = m_objSpec.GetKeywordByQUAVOVEXKeywordID(strKeywordID, objRelatedEntityID)

        If objWorker.Worker.CancellationPending OrElse (objKeyword Is Nothing) Then

            ' Cancel is set both for a user cancel and for a missing keyword, so the flag alone
            ' does not tell these apart; nothing is downloaded or saved in either case.
            objWorker.Cancel = True
            Return

        End If

        Dim objImporter As New FenneTro.clsClauseImporter(m_objSpec, objWorker, m_objLicenceInfo)
        ' LinkTitle is copied from Title before the import, so the importer sees the item's own
        ' title as its link title.
        objClassificationItem.LinkTitle = objClassificationItem.Title
        ' Downloads synchronously on this worker thread and returns the ID of the new clause
        ' entity, which is then looked up in the spec and handed to
        ' m_objQUAVOVEXPlusManager.ChildClauseID.
        Dim objRelatedClauseID As Guid = objImporter.DownloadClauseSync(objClassificationItem, objKeyword, False, True, objRelatedEntityID, New List(Of Guid) From {objRelatedEntityID})

        Dim objChildClause As DorvaBex.Entity = m_objSpec.GetEntityByID(objRelatedClauseID)
        m_objQUAVOVEXPlusManager.ChildClauseID = objRelatedClauseID

        ' The keyword value changes only when no cancel was requested during the download, but the
        ' keyword update and structure save at the end run either way.
        If Not objWorker.Worker.CancellationPending Then
            ' ClauseTitleFull is escaped into the markup, and Parse turns it into a Txt element
            ' wrapping one RlEnt link, with the clause ID in the id attribute.
            Dim xTitle As System.Xml.Linq.XElement = System.Xml.Linq.XElement.Parse(String.Format("<Txt><RlEnt id=""{0}""><Txt>{1}</Txt></RlEnt></Txt>", objRelatedClauseID.ToString(), System.Security.SecurityElement.Escape(objChildClause.ClauseTitleFull)))

            ' With no existing value the new link alone becomes the value; otherwise the existing
            ' links are kept and the new one is appended after them.
            If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then

                Dim listOfKeywords As New List(Of String)
                Dim kXml As System.Xml.Linq.XElement = Nothing
                ' PreserveWhitespace keeps the spacing inside the stored text when it is reparsed.
                Dim xDoc As System.Xml.Linq.XElement = System.Xml.Linq.XElement.Parse(objKeyword.KeywordValue, Xml.Linq.LoadOptions.PreserveWhitespace)
                ' Only the first existing link is checked. If its shown text differs from its
                ' clause's current full title, that text is set to the current title before the
                ' links are collected.
                If xDoc.Descendants("RlEnt").Any Then
                    Dim xlink As System.Xml.Linq.XElement = xDoc.Descendants("RlEnt").First
                    Dim objKwdChildClause As Entity = m_objSpec.GetEntityByID(System.Guid.Parse(xlink.Attribute("id")))
                    Dim strCurrentClauseTitle As String = objKwdChildClause.ClauseTitleFull
                    Dim xklink As System.Xml.Linq.XElement = xlink.Element("Txt")
                    If xklink.Value <> strCurrentClauseTitle Then
                        xklink.Value = strCurrentClauseTitle
                    End If
                End If

                ' Each RlEnt is collected as its full element markup, in document order, including
                ' the title corrected above.
                For Each xKeyword As System.Xml.Linq.XElement In xDoc.Descendants("RlEnt")
                    listOfKeywords.Add(xKeyword.ToString())
                Next

                ' Reading the inner XML of the outer Txt gives just the RlEnt element markup, such
                ' as <RlEnt id="..."><Txt>Title</Txt></RlEnt>, in the same form as the collected
                ' links.
                Dim titleReader = xTitle.CreateReader()
                titleReader.MoveToContent()
                Dim titleString As String = titleReader.ReadInnerXml()
                titleString = titleString.Trim()



                listOfKeywords.Add(titleString)
                ' The new link was just added, so the count is at least one and kXml is set before
                ' it is read below.
                If listOfKeywords.Count > 0 Then
                    ' CreateXmlForKeyword builds the combined keyword markup from the link
                    ' strings; parsing it back means malformed output throws here instead of being
                    ' stored.
                    Dim keywordValueXml As String = KeywordXmlHelper.CreateXmlForKeyword(listOfKeywords)
                    kXml = System.Xml.Linq.XElement.Parse(keywordValueXml, Xml.Linq.LoadOptions.PreserveWhitespace)
                End If
                objKeyword.KeywordValue = kXml.ToString()
            Else
                objKeyword.KeywordValue = xTitle.ToString
            End If
        End If


        ' Editor IDs for the update come from the keyword. The keyword is saved first, then the
        ' spec structure.
        Dim objEditors As List(Of Guid) = QuataLix.EditorIdHelper.GetEditorIdsForUpdate(objKeyword)
        objKeyword.Update(objEditors, DorvaBex.SaveListItemType.Save)
        m_objSpec.SaveListManager.SaveStructure()

    End Sub

    ''' <summary>
    ''' Handles the navigator's request to add one or more work sections. It returns True only when
    ''' the progress dialog ran without a cancel, and every early exit jumps to DoExit with False.
    ''' </summary>
    Private Function m_objProjectNavigatorManager_DownloadWorkSection(ByVal objClassificationItemNodeInfo() As FenneTro.QUAVOVEXNavigatorNodeTag, Optional isNewSpec As Boolean = False) As Boolean Handles m_objProjectNavigatorManager.DownloadWorkSection
        ' The benchmark is keyed by the first tag's guidance ID, so the array must hold at least
        ' one tag.
        Benchmarker.BenchMark.Create("Specification.Edit.DownloadWorkSection", objClassificationItemNodeInfo(0).WorkSectionGuidanceID)

        Dim retVal As Boolean

        Dim objSectionDownloadProgress As frmCacheProgress

        ' A new spec gets the create-specification dialog type and a first progress line made of
        ' the project number and title; adding to an existing spec uses the adding-section type.
        If isNewSpec Then
            objSectionDownloadProgress = New frmCacheProgress(Me.m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.CreateNewSpecification))
            objSectionDownloadProgress.Worker.ReportProgress(0, New String() {String.Format("Creating {0} {1}", m_objSpec.ProjectNumber, m_objSpec.Title), "Creating Job…"})
        Else
            objSectionDownloadProgress = New frmCacheProgress(Me.m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.AddingSection))
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Titles are refreshed from the service before anything uses the tag names, such as the
        ' already-added message and the stat log entries.
        CorrectClassificationTitles(objClassificationItemNodeInfo)

        ' The contract checks run only for an existing spec, and only when at least one tag is a
        ' work section.
        Dim alreadyInContract As Boolean = objClassificationItemNodeInfo.Any(Function(ci) ci.ClassificationItemType = DorvaBex.ClassificationItem.ClassificationItemType.WorkSection)

        If Not isNewSpec AndAlso alreadyInContract Then
            If String.IsNullOrEmpty(m_objSpec.ContractNumber) Then
                ' With no contract on the spec the user must pick one. The tags are replaced by
                ' the sections the dialog returns, and Nothing or an empty result aborts.
                objClassificationItemNodeInfo = ShowSelectContractDialogAndGetWorkSections(FenneTro.frmSelectContract.SelectContractDialogType.ExistingSpecification, "")
                If objClassificationItemNodeInfo Is Nothing OrElse objClassificationItemNodeInfo.Count() < 1 Then
                    retVal = False
                    GoTo DoExit
                End If

            Else
                Dim client As New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                ' Fetches the work sections that belong to the spec's current contract.
                Dim result As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem() = client.GetContractSpecificWorkSections(m_objSpec.ContractNumber)

                ' This flag stays True only while every chosen tag's guidance ID is in the
                ' contract's list. The first tag not found sets it False, which leads to the
                ' change-contract path below.
                Dim needsContractUpdate As Boolean = True

                For Each navigatorTag As FenneTro.QUAVOVEXNavigatorNodeTag In objClassificationItemNodeInfo
                    If Not result.Any(Function(ci As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem) ci.GuidanceID = navigatorTag.WorkSectionGuidanceID) Then
                        needsContractUpdate = False
                        Exit For
                    End If
                Next

                If Not needsContractUpdate Then
                    Dim message As String

                    ' The message wording depends only on how many tags were chosen, not on how
                    ' many fall outside the contract.
                    If objClassificationItemNodeInfo.Count > 1 Then
                        message = "You are adding sections which aren't included in your currently selected contract."
                    Else
                        message = "The section isn't included in your currently selected contract."
                    End If

                    Dim confirm As DialogResult = MessageBox.Show(message & vbNewLine & vbNewLine &
                                                                  "Selecting to change your contract will mean that all contract-specific project management sections will be reset. " &
                                                                  "This action is not reversible." & vbNewLine & vbNewLine &
                                                                  "Are you sure you wish to continue?",
                                                                  Application.ProductName,
                                                                  MessageBoxButtons.YesNo,
                                                                  MessageBoxIcon.Warning,
                                                                  MessageBoxDefaultButton.Button1)

                    ' Any answer but Yes leaves the spec untouched.
                    If confirm <> DialogResult.Yes Then
                        retVal = False
                        GoTo DoExit
                    End If

                    Dim backupPath As String = String.Empty

                    ' Get a new file for backup
                    Dim file As New System.IO.FileInfo(m_objSpec.URL)
                    ' The backup sits beside the spec file and is named after it plus a timestamp
                    ' of day, month, two-digit year, then 12-hour hour, minutes and seconds. For
                    ' Alpha.spec the name is Alpha ddMMyy-hhmmss.bak with those parts filled in.
                    backupPath = String.Format("{0}\{1} {2:ddMMyy-hhmmss}.bak",
                                               file.Directory.FullName,
                                               System.IO.Path.GetFileNameWithoutExtension(file.FullName),
                                               Date.Now)

                    ' A failed backup is logged and the contract change goes on anyway.
                    Try
                        m_objSpec.CreateBackup(backupPath)
                    Catch ex As Exception
                        WriteLogEntry(ex)
                        ' Ignore failed backups
                    End Try

                    Dim propertiesSectionsWithNewContract() As FenneTro.QUAVOVEXNavigatorNodeTag = Me.ShowSelectContractDialogAndGetWorkSections(FenneTro.frmSelectContract.SelectContractDialogType.ExistingSpecification, "")
                    ' Cancelling the new-contract dialog exits after the backup but before
                    ' anything is removed.
                    If propertiesSectionsWithNewContract Is Nothing Then
                        retVal = False
                        GoTo DoExit
                    End If

                    ' Remove existing project management sections
                    For Each classificationItem In result.OrderBy(Function(ci) ci.FriendlyNotation)
                        Dim clause As DorvaBex.ClassificationItem = m_objSpec.GetClassificationItemByCawsNotation(classificationItem.GuidanceID)

                        If clause IsNot Nothing Then
                            clause.CascadeRemoveClassificationItem(True, Nothing, 0, 0D)
                        End If
                    Next
                    m_objSpec.Update(Nothing, DorvaBex.SaveListItemType.Save)


                    ' The sections from the new contract replace the user's original choice for
                    ' the rest of the method.
                    objClassificationItemNodeInfo = propertiesSectionsWithNewContract
                    file = Nothing
                Else
                    ' When all chosen sections are in the contract, each tag takes its service
                    ' level from the matching contract section's source documents.
                    If result IsNot Nothing And result.Count > 0 Then
                        For Each navigatorTag As FenneTro.QUAVOVEXNavigatorNodeTag In objClassificationItemNodeInfo
                            Dim workSectionSource As ElteNex.QUAVOVEXOnlineService.WorkSectionClassificationItem = result.FirstOrDefault(Function(r) r.GuidanceID = navigatorTag.WorkSectionGuidanceID)

                            If workSectionSource IsNot Nothing Then
                                QUAVOVEXNavigatorNodeTag.UpdateWorkSectionTagServiceLevel(navigatorTag, workSectionSource.SourceDocuments)
                            End If

                        Next
                    End If

                End If

            End If
        End If


        ' Works on a copy so tags can be dropped from it while the original array is iterated.
        Dim objFilteredSections As New List(Of FenneTro.QUAVOVEXNavigatorNodeTag)
        objFilteredSections.AddRange(objClassificationItemNodeInfo)


        For Each NodeTag As FenneTro.QUAVOVEXNavigatorNodeTag In objClassificationItemNodeInfo

            Dim objExistingSection As DorvaBex.ClassificationItem = m_objSpec.GetClassificationItemByCawsNotation(NodeTag.WorkSectionGuidanceID)

            ' A False status check aborts the whole add, not just this section.
            If CheckClassificationItemStatus(objExistingSection, PostRemoveAction.DropReferencedSection) = False Then
                retVal = False
                GoTo DoExit

            End If

            ' A section that is present and not excluded is either checked out by someone else or
            ' offered for replacement. A missing or excluded section goes to the history check
            ' below.
            If objExistingSection IsNot Nothing AndAlso Not objExistingSection.Excluded Then
                ' Here we should check that Section is being checked out by another user
                ' If the section is checked out, display a dialog accordingly and only re-add if the user selects it

                Dim objItemToCheck As ICheckoutItem = m_objSpec.MultiplayerManager.GetAllCheckoutsForOtherUsers(objExistingSection.Notation).FirstOrDefault

                If objItemToCheck IsNot Nothing Then ' clause is checked out by another user
                    ' Only an explicit No aborts. Any other answer keeps the tag and carries on
                    ' without removing the existing section.
                    If ElteNex.QUAVOVEXGenericMessageBox.ShowSectionCheckedOutToAnotherUser(objExistingSection, objItemToCheck, PostRemoveAction.DropReferencedSection) = QUAVOVEXDialogResult.No Then
                        retVal = False
                        GoTo DoExit

                    End If

                Else
                    ' Yes removes the current section and saves the structure so it is downloaded
                    ' again; No just drops this tag from the download.
                    If ElteNex.QUAVOVEXGenericMessageBox.ShowSectionAlreadyExists(objExistingSection.Title) = QUAVOVEXDialogResult.Yes Then
                        objExistingSection.CascadeRemoveClassificationItem(False, Nothing, 0, 0D)
                        m_objSpec.SaveListManager.SaveStructure()
                    Else
                        objFilteredSections.Remove(NodeTag)
                    End If

                End If ' == then clause is not checked out by someone else on the network 

            Else

                Dim xref As Dictionary(Of Guid, Object()) = m_objSpec.GetClassificationItemInfoByNotation(NodeTag.WorkSectionGuidanceID)
                If xref.Any Then
                    ' Any entries for this notation mean it was added before. The entry with the
                    ' greatest Value(1) is taken, and its Value(0) is shown as the user and
                    ' Value(1) as the date.
                    Dim Addedbyobjuser = xref.OrderByDescending(Function(f) f.Value(1)).FirstOrDefault
                    Dim objuser As Object = Addedbyobjuser.Value(0)
                    Dim addeddate As Object = Addedbyobjuser.Value(1)

                    ' Underscores in the guidance ID become hyphens for display, so A_B_C with the
                    ' name Walls shows as A-B-C Walls.
                    Dim sectionName As String = String.Format("{0} {1}", NodeTag.WorkSectionGuidanceID.Replace("_", "-"), NodeTag.WorkSectionName)

                    ' Yes only refreshes the navigator; the add is aborted either way.
                    If ElteNex.QUAVOVEXGenericMessageBox.ShowSectionAlreadyAdded(sectionName, addeddate, CStr(objuser)) = QUAVOVEXDialogResult.Yes Then
                        DoRefreshProjectNavigator()
                    End If
                    retVal = False
                    GoTo DoExit
                End If



            End If ' not excluded 


        Next

        ' If every tag was dropped there is nothing to download.
        If objFilteredSections.Count < 1 Then
            retVal = False
            GoTo DoExit
        End If

        objClassificationItemNodeInfo = objFilteredSections.ToArray
        ' The progress dialog downloads the filtered tags. Afterwards it exposes Cancel,
        ' LostConnection and LicencingProblem for the checks below.
        objSectionDownloadProgress.AddSection(m_objSpec, m_objLicenceInfo, objClassificationItemNodeInfo, isNewSpec, False)

        If objSectionDownloadProgress.Cancel Then
            retVal = False
        Else
            For Each item As FenneTro.QUAVOVEXNavigatorNodeTag In objClassificationItemNodeInfo
                ' Writes one stat entry per section, named Group_SubGroup_WorkSection followed by
                ' the section name.
                QuadaTix.StatLogger.Log("Download", "SectionClause", String.Format("{0}_{1}_{2} {3}", item.Group, item.SubGroup, item.WorkSection, item.WorkSectionName), False)
            Next

            ' A lost connection or a licensing problem is handled here, but the result is still
            ' True.
            If objSectionDownloadProgress.LostConnection Then
                LostConnectionShown()
            ElseIf objSectionDownloadProgress.LicencingProblem Then
                m_objLicensingManager.ForceTimedPing()
            End If
            retVal = True
        End If


DoExit:
        Return retVal

    End Function

    ''' <summary>
    ''' Each tag gets three service lookups, for its group, group_subgroup and
    ''' group_subgroup_worksection notations. For group A, subgroup B and section C these are A, A_B
    ''' and A_B_C.
    ''' </summary>
    Private Sub CorrectClassificationTitles(classificationItemNode As FenneTro.QUAVOVEXNavigatorNodeTag())
        For Each navTag In classificationItemNode
            navTag.GroupName = GetClassificationTitle(navTag.Group)
            navTag.SubGroupName = GetClassificationTitle(String.Format("{0}_{1}", navTag.Group, navTag.SubGroup))
            navTag.WorkSectionName = GetClassificationTitle(String.Format("{0}_{1}_{2}", navTag.Group, navTag.SubGroup, navTag.WorkSection))
        Next
    End Sub

    ''' <summary>
    ''' Opens a new service client for each notation and disposes of it after the one call, so
    ''' CorrectClassificationTitles makes three round trips per tag.
    ''' </summary>
    Private Function GetClassificationTitle(notation As String) As String
        Dim cawsEndpointName As String = Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService

        Using client As New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(cawsEndpointName)
            Return client.GetClassificationItemTitle(notation)
        End Using
    End Function

End Class
