' Builds an XML snapshot of an entity and keeps the entity's checkout (lock) details in line with
' the specification's multiplayer manager. GetOfficeMasterXML collects top-level keywords into two
' body elements, one for universal keywords and one for the rest. It combines source-document
' service levels with a bitwise OR and gathers Office Master report tags. It then writes a fixed
' sequence of property elements under one Ent element. GetBinaryFlags tests confirm-action flags
' against editor IDs. The checkout members either read existing locks or request new ones, and
' copy LastModified, User, MachineName and LockCount onto each matched entity.
Imports JalriVik.Insights
Imports SelmeLia

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable, IHasUserGuidance

    Public Function GetOfficeMasterXML() As XElement
        Dim EBdyU As New XElement("EBdyU")
        Dim EBdy As New XElement("EBdy")

        Dim allKeywords = Me.GetAllKeywords()
        ' A keyword is top level when it has no parent, and it is kept when it is not excluded or
        ' is universal. A universal keyword therefore passes even when Excluded is set.
        Dim topLevelKeywords = (From kw In allKeywords Where (kw.ParentKeyword Is Nothing AndAlso (Not kw.Excluded Or kw.KeywordType = Keyword.KeywordTypes.Universal))).ToList()
        For Each kw In topLevelKeywords
            ' Keywords whose nullable IsTemporaryValidate is True and whose IsExcluded is False
            ' are left out of both bodies. A Nothing value for IsTemporaryValidate never skips a
            ' keyword.
            If Not kw.IsTemporaryValidate Is Nothing AndAlso kw.IsTemporaryValidate = True AndAlso kw.IsExcluded = False Then
                Continue For
            End If
            ' Universal keywords go to EBdyU and all others to EBdy. Both containers are appended
            ' at the very end of Ent, with EBdyU first.
            If kw.KeywordType = Keyword.KeywordTypes.Universal Then
                EBdyU.Add(kw.GetOfficeMasterXML())
            Else
                EBdy.Add(kw.GetOfficeMasterXML())
            End If
        Next
        Dim entityType As String
        ' Only SystemOutline gives "SYSTEM"; every other entity type is written as "CLAUSE".
        If Me.Type = enumEntityType.SystemOutline Then
            entityType = "SYSTEM"
        Else
            entityType = "CLAUSE"
        End If

        Dim slinks As SourceDocumentEntityLinkInfo() = GetSourceDocumentLinks()
        ' Service levels are merged as bit flags. For example, links with levels 1 and 4 give 5,
        ' and a repeated level does not add again. Links without a SourceDocumentLink are skipped,
        ' so no usable links leaves 0.
        Dim svcLevel As Integer = 0
        For Each link In slinks
            If Not link.SourceDocumentLink Is Nothing Then
                svcLevel = svcLevel Or link.SourceDocumentLink.ServiceLevel
            End If
        Next
        'Gather up Office Master report tags
        Dim OMTags As New XElement("OMTags")
        ' Each OFFICE_MASTER_TAG report adds one OMTag holding its report name. OMTags is added to
        ' Ent even when it stays empty.
        For Each R In GetReports()
            If R.ReportEnum = Report.enumReportTypes.OFFICE_MASTER_TAG Then
                Dim osr As New XElement(XName.Get("OMTag", ""))
                osr.Add(R.ReportName)
                OMTags.Add(osr)
            End If
        Next
        Dim Ent As New XElement(XName.Get("Ent", ""))
        With Ent
            Dim PInf As New XElement(XName.Get("PInf", ""))
            With PInf
                ' PInf holds the type text, the CAWS notation at group, subgroup, worksection and
                ' clause level, an empty suffix element and the title, in that order.
                Dim tpe As New XElement(XName.Get("Tpe", ""))
                tpe.Add(entityType)
                PInf.Add(tpe)
                Dim classGroup As New XElement(XName.Get("ClsG", ""))
                classGroup.Add(Me.CAWSNotation(ClassificationItem.enumCawsLevel.Group))
                PInf.Add(classGroup)
                Dim classSubGroup = New XElement(XName.Get("ClsSG", ""))
                classSubGroup.Add(Me.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup))
                PInf.Add(classSubGroup)
                Dim classWorkSection = New XElement(XName.Get("ClsWS", ""))
                classWorkSection.Add(Me.CAWSNotation(ClassificationItem.enumCawsLevel.Worksection))
                PInf.Add(classWorkSection)
                Dim classClauseNumber = New XElement(XName.Get("ClsNum", ""))
                classClauseNumber.Add(Me.CAWSNotation(ClassificationItem.enumCawsLevel.Clause))
                PInf.Add(classClauseNumber)
                Dim classClauseSuffix = New XElement(XName.Get("ClsSuf", ""))
                PInf.Add(classClauseSuffix)
                Dim ttl As New XElement(XName.Get("Ttl", ""))
                ttl.Add(Title)
                PInf.Add(ttl)
            End With
            .Add(PInf)
            ' The brackets let the keyword Not serve as a variable name.
            Dim [Not] As New XElement(XName.Get("Not", ""))
            [Not].Add(Me.Notation)
            .Add([Not])
            Dim cawsNotation As New XElement(XName.Get("CawsNot", ""))
            cawsNotation.Add(Me.CAWSNotation)
            .Add(cawsNotation)
            ' GuidanceID is written here as GncID and again later as guidanceID. An edit to one
            ' should be checked against the other.
            Dim gncID As New XElement(XName.Get("GncID", ""))
            gncID.Add(Me.GuidanceID)
            .Add(gncID)
            Dim ID As New XElement(XName.Get("ID", ""))
            ID.Add(Me.EntityID)
            .Add(ID)
            Dim primaryClassificationItemID As New XElement(XName.Get("PrimaryClassificationItemID", ""))
            primaryClassificationItemID.Add(Me.PrimaryClassificationItem.ClassificationItemID)
            .Add(primaryClassificationItemID)
            Dim serviceLevels As New XElement(XName.Get("serviceLevel", ""))
            serviceLevels.Add(svcLevel)
            .Add(serviceLevels)
            ' The numeric entity type is written here and again further down, so Ent carries two
            ' elements named "type".
            Dim TpeType As New XElement(XName.Get("type", ""))
            TpeType.Add(Convert.ToInt32(Me.Type))
            .Add(TpeType)
            Dim IsPricingContainerType As New XElement(XName.Get("isClassificationVisible", ""))
            ' A Nothing IsClassificationVisible is written as True.
            Dim IsClassificationVisible As Boolean? = Me.IsClassificationVisible
            IsPricingContainerType.Add(If(IsClassificationVisible.HasValue, IsClassificationVisible.Value, True))
            .Add(IsPricingContainerType)
            Dim specDataQUAVOVEXPlusPK As New XElement(XName.Get("quavovexPlusID", ""))
            specDataQUAVOVEXPlusPK.Add(QUAVOVEXPlusID)
            .Add(specDataQUAVOVEXPlusPK)
            Dim specDataTitle As New XElement(XName.Get("title", ""))
            specDataTitle.Add(Title)
            .Add(specDataTitle)
            Dim xmlBody As New XElement(XName.Get("bodyXML", ""))
            xmlBody.Add(BodyXml)
            .Add(xmlBody)
            Dim IdentifierTVal As New XElement(XName.Get("identifierTextValue", ""))
            IdentifierTVal.Add(IdentifierTextValue)
            .Add(IdentifierTVal)
            Dim ifEntityID As New XElement(XName.Get("ifcEntityID", ""))
            ifEntityID.Add(IfcEntityID)
            .Add(ifEntityID)
            Dim ifGUID As New XElement(XName.Get("ifcGUID", ""))
            ifGUID.Add(IfcGUID)
            .Add(ifGUID)
            Dim ifIDName As New XElement(XName.Get("ifcIdentifierName", ""))
            ifIDName.Add(IfcIdentifierName)
            .Add(ifIDName)
            Dim ifIDValue As New XElement(XName.Get("ifcIdentifierValue", ""))
            ifIDValue.Add(IfcIdentifierValue)
            .Add(ifIDValue)
            Dim isATypical As New XElement(XName.Get("isPersisted", ""))
            isATypical.Add(Me.IsPersisted)
            .Add(isATypical)
            Dim gncGID As New XElement(XName.Get("guidanceID", ""))
            gncGID.Add(Me.GuidanceID)
            .Add(gncGID)
            Dim costGncID As New XElement(XName.Get("costGuidanceID", ""))
            costGncID.Add(CostGuidanceID)
            .Add(costGncID)
            Dim lastQuavovexAuthorID As New XElement(XName.Get("lastModifiedQUAVOVEXAuthorID", ""))
            lastQuavovexAuthorID.Add(LastModifiedQUAVOVEXAuthorID)
            .Add(lastQuavovexAuthorID)
            Dim lastQUAVOVEXEditorID As New XElement(XName.Get("lastModifiedQUAVOVEXEditorID", ""))
            lastQUAVOVEXEditorID.Add(LastModifiedQUAVOVEXEditorID)
            .Add(lastQUAVOVEXEditorID)
            Dim LastModDate As New XElement(XName.Get("lastModifiedDate", ""))
            ' Adding Nothing to an XElement adds no content, so a missing date leaves the element
            ' empty. A present date is added as an object and is formatted by LINQ to XML. The
            ' created dates use ToString instead, and the checkout time uses the "G" format.
            LastModDate.Add(If(Me.LastModifiedDate Is Nothing, Nothing, CObj(Me.LastModifiedDate.Value)))
            .Add(LastModDate)
            Dim createdUserid As New XElement(XName.Get("createdUserID", ""))
            createdUserid.Add(Me.CreatedUserID)
            .Add(createdUserid)
            Dim LastModUserid As New XElement(XName.Get("lastModifiedUserID", ""))
            LastModUserid.Add(Me.LastModifiedUserID)
            .Add(LastModUserid)
            Dim bdyLastMod As New XElement(XName.Get("bodyLastModifiedDate", ""))
            ' Here a missing date becomes empty text rather than no content. The same pattern is
            ' used for the source, Office Master and validated-date fields below.
            bdyLastMod.Add(If(Me.BodyLastModifiedDate Is Nothing, "", Me.BodyLastModifiedDate.Value))
            .Add(bdyLastMod)
            Dim createdDate As New XElement(XName.Get("createdDate", ""))
            createdDate.Add(If(Me.CreatedDate Is Nothing, Nothing, Me.CreatedDate.Value.ToString))
            .Add(createdDate)
            Dim checkedOutUserID As New XElement(XName.Get("checkedOutUserId", ""))
            checkedOutUserID.Add(Me.CheckedOutUserId)
            .Add(checkedOutUserID)
            Dim checkedOutDate As New XElement(XName.Get("checkedOutTime", ""))
            checkedOutDate.Add(If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("G")))
            .Add(checkedOutDate)
            Dim checkedOutMachine As New XElement(XName.Get("checkedOutMachine", ""))
            checkedOutMachine.Add(Me.CheckedOutMachine)
            .Add(checkedOutMachine)
            Dim checkedOutLockCount As New XElement(XName.Get("checkedOutLockCount", ""))
            checkedOutLockCount.Add(Me.CheckedOutLockCount)
            .Add(checkedOutLockCount)
            Dim specDataQUAVOVEXPubLabel As New XElement(XName.Get("quavovexPublicationLabel", ""))
            specDataQUAVOVEXPubLabel.Add(Me.QUAVOVEXPublicationLabel)
            .Add(specDataQUAVOVEXPubLabel)
            Dim specDataPrevClauseID As New XElement(XName.Get("previousClauseID", ""))
            ' The null test writes empty text, so GetValueOrDefault is only reached when a value
            ' exists.
            specDataPrevClauseID.Add(If(Me.PreviousClauseID Is Nothing, "", Me.PreviousClauseID.GetValueOrDefault()))
            .Add(specDataPrevClauseID)
            Dim specDataLinkClauseID As New XElement(XName.Get("linkedClauseID", ""))
            specDataLinkClauseID.Add(If(Me.LinkedClauseID Is Nothing, "", Me.LinkedClauseID.GetValueOrDefault()))
            .Add(specDataLinkClauseID)
            Dim annotText As New XElement(XName.Get("annotationText", ""))
            annotText.Add(AnnotationText)
            .Add(annotText)
            Dim srtOrd As New XElement(XName.Get("sortOrder", ""))
            ' A Nothing sort order is written as 0.
            srtOrd.Add(Me.SortOrder.GetValueOrDefault())
            .Add(srtOrd)
            Dim stat As New XElement(XName.Get("status", ""))
            stat.Add(Convert.ToInt32(Me.Status))
            .Add(stat)
            Dim hasComm As New XElement(XName.Get("hasComments", ""))
            ' hasComments is True when GetUserGuidance returns at least one item.
            hasComm.Add(If(Me.GetUserGuidance().Count > 0, True, False))
            .Add(hasComm)
            Dim tpeNum As New XElement(XName.Get("type", ""))
            tpeNum.Add(Convert.ToInt32(Me.Type))
            .Add(tpeNum)
            Dim excluded As New XElement(XName.Get("isExcluded", ""))
            excluded.Add(Me.IsExcluded)
            .Add(excluded)
            Dim parked As New XElement(XName.Get("isParked", ""))
            parked.Add(Me.IsParked)
            .Add(parked)
            Dim visible As New XElement(XName.Get("isVisible", ""))
            visible.Add(Me.IsVisible)
            .Add(visible)
            Dim AHead As New XElement(XName.Get("isHeading", ""))
            ' Nothing for IsHeading or IsUserClause is written as False.
            AHead.Add(Me.IsHeading.GetValueOrDefault())
            .Add(AHead)
            Dim uClause As New XElement(XName.Get("isUserClause", ""))
            uClause.Add(Me.IsUserClause.GetValueOrDefault())
            .Add(uClause)
            Dim srcID As New XElement(XName.Get("SourceID", ""))
            srcID.Add(If(Me.SourceEntityID Is Nothing, "", Me.SourceEntityID.Value))
            .Add(srcID)
            Dim out As New XElement(XName.Get("OfficeMasterID", ""))
            out.Add(If(Me.OfficeMasterID Is Nothing, "", Me.OfficeMasterID.Value))
            .Add(out)
            Dim createdDateQuavovex As New XElement(XName.Get("LastQUAVOVEXValidatedDate", ""))
            createdDateQuavovex.Add(If(Me.LastQUAVOVEXValidatedDate Is Nothing, "", Me.LastQUAVOVEXValidatedDate.Value))
            .Add(createdDateQuavovex)
            Dim lastOMDate As New XElement(XName.Get("LastOMValidatedDate", ""))
            lastOMDate.Add(If(Me.LastOMValidatedDate Is Nothing, "", Me.LastOMValidatedDate.Value))
            .Add(lastOMDate)
            Dim createdDNBS As New XElement(XName.Get("createdDateQUAVOVEX", ""))
            createdDNBS.Add(If(Me.CreatedDateQUAVOVEX Is Nothing, Nothing, Me.CreatedDateQUAVOVEX.Value.ToString))
            .Add(createdDNBS)
            .Add(OMTags)
            .Add(New XComment(" Prelims "))

            ' The three prelim elements are created only for a PreliminaryEntity. For other
            ' entities each variable stays Nothing, and adding Nothing adds nothing, so only the "
            ' Prelims " comment remains.
            Dim prelimCawsNot As XElement = Nothing
            If TypeOf Me Is PreliminaryEntity Then
                prelimCawsNot = New XElement(XName.Get("prelimCawsNot", ""))
                prelimCawsNot.Add(Me.PrelimNotation)
            End If
            .Add(prelimCawsNot)
            Dim notation As XElement = Nothing
            If TypeOf Me Is PreliminaryEntity Then
                notation = New XElement(XName.Get("prelimCawsNum", ""))
                notation.Add(Me.SortNumber)
            End If
            .Add(notation)
            Dim alternativeNumber As XElement = Nothing
            If TypeOf Me Is PreliminaryEntity Then
                alternativeNumber = New XElement(XName.Get("alternativeNum", ""))
                alternativeNumber.Add(Me.GetAlternativeNumber())
            End If
            .Add(alternativeNumber)

            .Add(New XComment(" Entity body "))
            .Add(EBdyU)
            .Add(EBdy)
        End With
        Return Ent
    End Function

    ''' <summary>
    ''' Returns True when any flag's second item is in editorIDs, and False when there are no flags
    ''' or no match. Passing existingFlags reuses flags from an earlier call and skips the
    ''' ConfirmActionItems request. Otherwise flags are fetched for the IDs of the entities returned
    ''' by GetChildEntities(True).
    ''' </summary>
    Public Function GetBinaryFlags(editorIDs As List(Of Guid), Optional existingFlags As List(Of Tuple(Of Guid, Guid)) = Nothing)
        Dim flags As List(Of Tuple(Of Guid, Guid))
        If existingFlags IsNot Nothing Then
            flags = existingFlags
        Else
            Dim entityIDs = Me.GetChildEntities(True).Select(Function(ent) ent.EntityID).ToList()
            flags = Me.ParentSpec.MultiplayerManager.ConfirmActionItems(entityIDs)
        End If
        ' When no editor list is given, every editor ID from the save list is used.
        If editorIDs Is Nothing Then editorIDs = Me.ParentSpec.SaveListManager.GetAllEditorIdsFromSaveList()
        ' Each flag is (item, parent system); the parent system is the editor that holds the add.
        Return flags.Where(Function(tpl) editorIDs.Contains(tpl.Item2)).Any()
    End Function

    ''' <summary>
    ''' Updates the CheckedOutTime, CheckedOutUserId, CheckedOutMachine and CheckedOutLockCount properties. For a single entity, this
    '''     function is less expensive than calling the static version (UpdateCheckoutInformation).
    '''</summary>
    '''<return>A boolean flag denotes whether the entity is checked out or not.</return> 
    Public Function UpdateCheckedOutInformation() As Boolean
        'Shared location for multiplayer manager calls, so that objects can be locked/unlocked within specobject.
        Dim isCheckedOut = Me.ParentSpec.MultiplayerManager.GetCheckoutInformation(Me.ParentSpec.MultiplayerManager.CreateCheckoutItem(EntityID, Notation))
        ' When the manager returns no information, all four checkout fields are cleared and the
        ' function returns False. The result is set by assigning to the function name.
        If isCheckedOut IsNot Nothing Then
            CheckedOutTime = isCheckedOut.LastModified
            CheckedOutUserId = isCheckedOut.User
            CheckedOutMachine = isCheckedOut.MachineName
            CheckedOutLockCount = isCheckedOut.LockCount
            UpdateCheckedOutInformation = True
        Else
            CheckedOutTime = Nothing
            CheckedOutUserId = Nothing
            CheckedOutMachine = Nothing
            CheckedOutLockCount = Nothing
            UpdateCheckedOutInformation = False
        End If
    End Function

    ''' <summary>
    ''' For a list of entities, this function call is more efficient than calling UpdateCheckedOutInformation in the loop.
    '''</summary>
    Public Shared Sub UpdateCheckoutInformation(objSpec As Specification, ByRef lstEntities As List(Of Entity))
        ' Uses one GetCheckoutInformation call for the whole list instead of one per entity. Each
        ' entity is then matched by ID with a linear search of the results. Entities without a
        ' match have their checkout fields cleared. Entities sharing an ID all receive the same
        ' match.
        Dim entityIDs = lstEntities.Select(Function(e) e.EntityID).ToList()
        Dim checkoutItems = objSpec.MultiplayerManager.GetCheckoutInformation(entityIDs).ToList()
        For Each ent In lstEntities
            Dim isCheckedOut = checkoutItems.FirstOrDefault(Function(n) n.ID = ent.EntityID)
            If isCheckedOut IsNot Nothing Then
                ent.CheckedOutTime = isCheckedOut.LastModified
                ent.CheckedOutUserId = isCheckedOut.User
                ent.CheckedOutMachine = isCheckedOut.MachineName
                ent.CheckedOutLockCount = isCheckedOut.LockCount
            Else
                ent.CheckedOutTime = Nothing
                ent.CheckedOutUserId = Nothing
                ent.CheckedOutMachine = Nothing
                ent.CheckedOutLockCount = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' This method checkout a list of entities in batch rather than a single one at a time by doing a check on each object.
    '''</summary>
    Public Shared Sub CheckoutEntities(ByRef lstEntities As List(Of Entity), specification As Specification)
        Try
            'Return early to avoid 8+ second soft lock.
            If lstEntities.Count = 0 Then Return

            ' Without a logged-in user ID, nothing is checked out and no entity is changed.
            If Not String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                Dim loggedInUserServiceLevel = UserUtility.LoggedInServiceLevel
                Dim entities As New List(Of ICheckoutItem)
                Dim cm As IMultiplayerManager = specification.MultiplayerManager
                'Need to check the Service Level of the USR clause against USER. If both match then allow user to edit USR clauses
                For Each ent In lstEntities
                    ' Eligibility is a bitwise AND of the entity's total service level and the
                    ' user's. For example, entity 6 with user 2 gives 2, which is eligible; with
                    ' user 1 it gives 0. A GuidanceID ending in "_usr", matched
                    ' case-insensitively, is eligible whatever the levels.
                    If ((ent.GetTotalServiceLevel() And loggedInUserServiceLevel) > 0) OrElse ent.GuidanceID.ToLower().EndsWith("_usr") Then
                        entities.Add(cm.CreateCheckoutItem(ent.EntityID, ent.Notation))
                    End If
                Next

                ' When no entity qualifies, DoCheckout is not called.
                If entities.Count < 1 Then Return
                'The checkout result is only enumerated once, so convert it to a list straight away
                'to avoid the overhead of keeping it as a generic enumerable.
                entities = cm.DoCheckout(entities).ToList()

                ' i advances with the For Each, so lstEntities(i) is the same entity as ent.
                ' Entities missing from the checkout result keep their earlier checkout values,
                ' unlike in UpdateCheckoutInformation, where they are cleared.
                Dim i = 0
                For Each ent In lstEntities
                    Dim isCheckedOut = entities.FirstOrDefault(Function(n) n.ID = ent.EntityID)
                    If isCheckedOut IsNot Nothing Then
                        lstEntities(i).CheckedOutTime = isCheckedOut.LastModified
                        lstEntities(i).CheckedOutUserId = isCheckedOut.User
                        lstEntities(i).CheckedOutMachine = isCheckedOut.MachineName
                        lstEntities(i).CheckedOutLockCount = isCheckedOut.LockCount
                    End If
                    i += 1
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
