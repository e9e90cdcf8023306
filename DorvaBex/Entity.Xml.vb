' Serialises an entity to an "Ent" XElement in one of three forms chosen by two flags: full, scope
' (bScopeXML) or revision (isRevision). The path runs from the parent keyword links, which are
' sorted and deduplicated into a "PEnts" block in the full form only. Keywords are then split into
' a universal body ("EBdyU") and an entity body ("EBdy"), and a schedule node, an OR-combined
' service level and office master tags are derived. These parts are embedded into one of two XML
' literal layouts.
Imports System.Xml
Imports System.Xml.Linq
Imports DorvaBex.Keyword
Imports QUAVOVEXLogging

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable
    Implements Interfaces.IHasUserGuidance

    ''' <summary>
    ''' With bScopeXML the method keeps only universal keywords, rendered through GetScopeXML, and
    ''' omits parent links and office master tags. With isRevision it writes the shorter layout
    ''' without parent links. If both flags are True, the keywords follow the scope path and the
    ''' layout is the revision one.
    ''' </summary>
    Private Function GetXML(ByVal bScopeXML As Boolean, isRevision As Boolean) As XElement
        Dim nodeParentEntities As XElement = Nothing 'nod-PEnts
        Dim nodeSchedule As XElement = Nothing 'nod-Sch
        Dim oParentLinks As List(Of KeywordLinkInfo) = New List(Of KeywordLinkInfo)

        'If not System, we need to get parent entities
        If Not TypeOf Me Is SystemEntity Then
            ' A SystemEntity skips this block, so oParentLinks stays empty and no "PEnts" element
            ' is produced.
            Dim parentKeywordLinks As KeywordLinkInfo() = Me.GetParentKeywordLinks()

            ' A link is dropped when the entity owning its parent keyword is excluded, whatever
            ' the link's own Excluded flag says. The link's own flag is still written out later as
            ' isExcluded.
            oParentLinks = (From f In parentKeywordLinks Where f.ParentKeyword.ParentEntity.IsExcluded = False).ToList 'Not excluded

        End If

        'Parent entity links are only written to the full XML
        If Not bScopeXML AndAlso Not isRevision AndAlso oParentLinks.Any Then
            ' dictDone makes each parent entity produce one "RlEnt", even when several of its
            ' keywords link here. The first link in sorted order wins, so its Excluded,
            ' IsPersisted and ParentKeywordID are the values written.
            Dim dictDone As New Dictionary(Of Guid, Object)
            ' Created only when at least one link survives the filter, so an entity with no
            ' eligible parents gets no "PEnts" element at all rather than an empty one.
            nodeParentEntities = New XElement("PEnts")
            Dim dictNodes As New Dictionary(Of String, XElement)

            ' The sort keys are the parent's CAWS notation, then the first space-separated word of
            ' its latest type keyword text, then the whole text. Example: with equal notation,
            ' "Block B" sorts before "Brick A" on the first word alone. GetLatestTypeKeyword must
            ' return an object here, or KeywordValueInnerText fails.
            Dim oSortedLinks As List(Of KeywordLinkInfo) = (From links In oParentLinks
                                                            Let parentClause = links.ParentKeyword.ParentEntity
                                                            Let latestType = parentClause.GetLatestTypeKeyword()
                                                            Order By parentClause.CAWSNotation, latestType.KeywordValueInnerText.Split(" "c).First, latestType.KeywordValueInnerText
                                                            Select links).ToList

            For Each link As KeywordLinkInfo In oSortedLinks
                Dim parentEnt As Entity = link.ParentKeyword.ParentEntity
                If Not dictDone.ContainsKey(parentEnt.EntityID) Then
                    Dim sTitle As String = parentEnt.ClauseTitleFull
                    Dim nodeLink As XElement =
                        <RlEnt id=<%= parentEnt.EntityID %>>
                            <Txt><%= sTitle %></Txt>
                            <isExcluded><%= link.Excluded %></isExcluded>
                            <parentEntityID><%= parentEnt.EntityID %></parentEntityID>
                            <childEntityID><%= Me.EntityID %></childEntityID>
                            <childEntityCAWS><%= Me.CAWSNotation %></childEntityCAWS>
                            <childEntityNotation><%= Me.Notation %></childEntityNotation>
                            <childEntityTitle><%= Me.Title %></childEntityTitle>
                            <isPersisted><%= link.IsPersisted %></isPersisted>
                            <parentEntityCAWS><%= parentEnt.CAWSNotation %></parentEntityCAWS>
                            <parentEntityNotation><%= parentEnt.Notation %></parentEntityNotation>
                            <parentEntityTitle><%= parentEnt.Title %></parentEntityTitle>
                            <parentEntityType><%= parentEnt.Suffix %></parentEntityType>
                            <parentKeywordID><%= link.ParentKeywordID %></parentKeywordID>
                        </RlEnt>
                    ' This is a second deduplication, by notation plus type identifier rather than
                    ' by ID. Two different parent entities giving the same key keep only the first
                    ' node. The second entity is still marked in dictDone, so it is never written.
                    Dim sKey As String = parentEnt.CAWSNotation & parentEnt.TypeIdentifierFromSuffix
                    If Not dictNodes.ContainsKey(sKey) Then
                        dictNodes.Add(sKey, nodeLink)
                    End If
                    dictDone.Add(parentEnt.EntityID, Nothing)
                End If
            Next

            ' Only the nodes kept in dictNodes reach "PEnts"; nodes rejected by the key check are
            ' discarded.
            For Each nodeLink As XElement In dictNodes.Values
                nodeParentEntities.Add(nodeLink)
            Next
        End If

        Dim nodeEnt As XElement 'nod-Ent
        ' Universal keywords go to this node and all other kinds go to nodeEntBody. Both are
        ' embedded in both layouts, in that order.
        Dim nodeBody As New XElement("EBdyU") 'nod-EBdyU
        Dim nodeEntBody As New XElement("EBdy") 'nod-EBdy
        Dim aKeywords As Keyword()
        Dim sEntityType As String
        Dim nServiceLevel As Integer

        ' The full array is kept and passed to each top-level keyword's GetXML, which lets a
        ' keyword locate its children within it.
        aKeywords = Me.GetAllKeywords()
        Dim nodeOMTags As XElement

        ' In scope mode the filter also removes non-universal child keywords from the array handed
        ' to GetScopeXML, so they cannot appear under a universal parent.
        If bScopeXML Then
            'Only get universal keywords for scope:
            aKeywords = (From k In aKeywords Where k.KeywordType = KeywordTypes.Universal).ToArray
        End If

        'Only top level keywords are linked directly to entities. Get child keywords are linked to parent keywords.
        For Each kw As Keyword In (From k In aKeywords Where k.ParentKeywordID Is Nothing).ToArray
            ' The entity's flag is copied onto each keyword before its XML is built, so keyword
            ' output includes or omits validation detail consistently with the entity.
            kw.IncludeValidateInfo = Me.IncludeValidateInfo
            ' Temporary-validate keywords are written only when validation info was requested;
            ' otherwise they produce no node.
            If kw.IsTemporaryValidate And Not Me.IncludeValidateInfo Then
                'Skip! Info is just to help with incremental validate logic.
            ElseIf bScopeXML Then
                If kw.KeywordType = KeywordTypes.Universal Then
                    nodeBody.Add(kw.GetScopeXML(aKeywords))
                End If
            Else
                If kw.KeywordType = KeywordTypes.Universal Then
                    'V.2 We now have to let revisions have universal keywords.
                    'Otherwise, support for diff/merge decides to invoke recovery mode
                    'When the diff merge process finds a change in a universal keyword!
                    nodeBody.Add(kw.GetXML(aKeywords, isRevision))
                Else
                    nodeEntBody.Add(kw.GetXML(aKeywords, isRevision))
                End If
            End If
        Next


        ' Only SystemOutline maps to "SYSTEM"; every other type value, including any added later,
        ' is written to Tpe as "CLAUSE".
        If Me.Type = Entity.enumEntityType.SystemOutline Then
            sEntityType = "SYSTEM"
        Else
            sEntityType = "CLAUSE"
        End If


        'Schedule GUIDs (v2)
        nodeSchedule = New XElement("Schedule", New XAttribute("isSchedule", "false"), New XAttribute("schedID", ""))

        ' The default node says isSchedule="false" with an empty schedID. It is replaced only by a
        ' link where neither the link nor the linked schedule is excluded.
        Dim aSch As ScheduleLinkInfo() = GetScheduleLinks()
        For Each sfi As ScheduleLinkInfo In aSch
            If Not sfi.IsExcluded AndAlso Not sfi.ScheduleLink.IsExcluded Then
                nodeSchedule = New XElement("Schedule", New XAttribute("isSchedule", "true"),
                                            New XAttribute("schedID", sfi.ScheduleID.ToString))
                nodeSchedule.Add(sfi.ScheduleLink.Title)
                ' The first qualifying link wins, and later schedule links are ignored. Its title
                ' becomes the element's text.
                Exit For
            End If
        Next

        'Source document service level
        nServiceLevel = 0
        ' The level is built as a bitwise OR of every linked source document's level, so flags
        ' accumulate. Example: levels 1 and 4 give 5, while 2 and 2 give 2. With no links, or only
        ' links whose SourceDocumentLink is Nothing, it stays 0.
        Dim aSourceLinks As SourceDocumentEntityLinkInfo() = GetSourceDocumentLinks()
        For Each layer As SourceDocumentEntityLinkInfo In aSourceLinks
            If Not layer.SourceDocumentLink Is Nothing Then
                nServiceLevel = nServiceLevel Or layer.SourceDocumentLink.ServiceLevel
            End If
        Next

        ' Always created so the variable is never Nothing. In scope mode it stays empty, and only
        ' the full layout embeds it.
        nodeOMTags = New XElement("OMTags")
        If Not bScopeXML Then
            Dim reports() As Report = Me.GetReports()
            For Each rep As Report In reports
                ' Null entries in the report array are skipped. Only reports of the office master
                ' tag type contribute, one "OMTag" per report name.
                If Not rep Is Nothing AndAlso rep.ReportEnum = Report.enumReportTypes.OFFICE_MASTER_TAG Then
                    nodeOMTags.Add(<OMTag><%= rep.ReportName %></OMTag>)
                End If
            Next
        End If

        ' The revision layout adds FullClauseTitle and drops identifiers, checkout state, guidance
        ' and audit fields, so diff and merge compare a smaller set of values. Embedded
        ' expressions that evaluate to Nothing add no content, which is how the prelim elements
        ' and "PEnts" disappear when they do not apply.
        If isRevision Then
            'Shorter form XML for difference/merge processing
            nodeEnt = _
                <Ent>
                    <PInf>
                        <Tpe><%= sEntityType %></Tpe>
                        <ClsG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Group) %></ClsG>
                        <ClsSG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup) %></ClsSG>
                        <ClsWS><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Worksection) %></ClsWS>
                        <ClsNum><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Clause) %></ClsNum>
                        <ClsSuf><%= Me.DisplaySuffix %></ClsSuf>
                        <Ttl><%= Me.Title %></Ttl>
                        <FullClauseTitle><%= Me.ClauseTitleFull %></FullClauseTitle>
                    </PInf>
                    <Not><%= Me.Notation %></Not>
                    <CawsNot><%= Me.CAWSNotation %></CawsNot>
                    <ID><%= Me.EntityID %></ID>
                    <serviceLevel><%= nServiceLevel %></serviceLevel>
                    <type><%= CInt(Me.Type) %></type>
                    <lastModifiedDate><%= If(Me.LastModifiedDate Is Nothing, Date.MinValue, Me.LastModifiedDate) %></lastModifiedDate>
                    <lastModifiedUserID><%= Me.LastModifiedUserID %></lastModifiedUserID>
                    <bodyLastModifiedDate><%= If(Me.BodyLastModifiedDate Is Nothing, "", CObj(Me.BodyLastModifiedDate.Value)) %></bodyLastModifiedDate>
                    <isExcluded><%= Me.IsExcluded %></isExcluded>
                    <isParked><%= Me.IsParked %></isParked>
                    <isVisible><%= Me.IsVisible %></isVisible>
                    <isHeading><%= Me.IsHeading.GetValueOrDefault %></isHeading>
                    <isUserClause><%= Me.IsUserClause.GetValueOrDefault %></isUserClause>
                    <sortOrder><%= Me.SortOrder.GetValueOrDefault %></sortOrder>
                    <%= nodeSchedule %>

                    <!-- Prelims -->
                    <%= If(TypeOf Me Is PreliminaryEntity, <prelimCawsNot><%= Me.PrelimNotation %></prelimCawsNot>, Nothing) %>
                    <%= If(TypeOf Me Is PreliminaryEntity, <prelimCawsNum><%= Me.SortNumber %></prelimCawsNum>, Nothing) %>
                    <%= If(TypeOf Me Is PreliminaryEntity, <alternativeNum><%= Me.GetAlternativeNumber %></alternativeNum>, Nothing) %>

                    <!-- Entity body -->
                    <%= nodeBody %>
                    <%= nodeEntBody %>

                    <!-- Parent entity links -->
                    <%= If(Not nodeParentEntities Is Nothing, nodeParentEntities, Nothing) %>
                </Ent>
        Else
            ' The full layout dereferences PrimaryClassificationItem, so that property must be set
            ' before full XML is requested. Null nullable values mostly become empty text. The
            ' exceptions are LastModifiedDate, which becomes Date.MinValue, and
            ' IsClassificationVisible, which becomes True. checkedOutTime uses the "G" format of
            ' the current culture. hasComments is True when GetUserGuidance returns at least one
            ' item.
            nodeEnt = _
            <Ent>
                <PInf>
                    <Tpe><%= sEntityType %></Tpe>
                    <ClsG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Group) %></ClsG>
                    <ClsSG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup) %></ClsSG>
                    <ClsWS><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Worksection) %></ClsWS>
                    <ClsNum><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Clause) %></ClsNum>
                    <ClsSuf><%= Me.DisplaySuffix %></ClsSuf>
                    <Ttl><%= Me.Title %></Ttl>
                </PInf>
                <Not><%= Me.Notation %></Not>
                <CawsNot><%= Me.CAWSNotation %></CawsNot>
                <GncID><%= Me.GuidanceID %></GncID>
                <ID><%= Me.EntityID %></ID>
                <PrimaryClassificationItemID><%= Me.PrimaryClassificationItem.ClassificationItemID %></PrimaryClassificationItemID>
                <serviceLevel><%= nServiceLevel %></serviceLevel>
                <type><%= CInt(Me.Type) %></type>
                <isClassificationVisible><%= If(Me.IsClassificationVisible Is Nothing, True, Me.IsClassificationVisible) %></isClassificationVisible>
                <quavovexPlusID><%= Me.QUAVOVEXPlusID %></quavovexPlusID>
                <title><%= Me.Title %></title>
                <bodyXML><%= Me.BodyXml %></bodyXML>
                <identifierTextValue><%= Me.IdentifierTextValue %></identifierTextValue>
                <ifcEntityID><%= Me.IfcEntityID %></ifcEntityID>
                <ifcGUID><%= Me.IfcGUID %></ifcGUID>
                <ifcIdentifierName><%= Me.IfcIdentifierName %></ifcIdentifierName>
                <ifcIdentifierValue><%= Me.IfcIdentifierValue %></ifcIdentifierValue>
                <isPersisted><%= Me.IsPersisted %></isPersisted>
                <guidanceID><%= Me.GuidanceID %></guidanceID>
                <costGuidanceID><%= Me.CostGuidanceID %></costGuidanceID>
                <lastModifiedQUAVOVEXAuthorID><%= Me.LastModifiedQUAVOVEXAuthorID %></lastModifiedQUAVOVEXAuthorID>
                <lastModifiedQUAVOVEXEditorID><%= Me.LastModifiedQUAVOVEXEditorID %></lastModifiedQUAVOVEXEditorID>
                <lastModifiedDate><%= If(Me.LastModifiedDate Is Nothing, Date.MinValue, Me.LastModifiedDate) %></lastModifiedDate>
                <createdUserID><%= Me.CreatedUserID %></createdUserID>
                <lastModifiedUserID><%= Me.LastModifiedUserID %></lastModifiedUserID>
                <bodyLastModifiedDate><%= If(Me.BodyLastModifiedDate Is Nothing, "", CObj(Me.BodyLastModifiedDate.Value)) %></bodyLastModifiedDate>
                <createdDate><%= If(Me.CreatedDate Is Nothing, Nothing, Me.CreatedDate.ToString) %></createdDate>
                <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                <checkedOutTime><%= If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("G")) %></checkedOutTime>
                <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>
                <quavovexPublicationLabel><%= Me.QUAVOVEXPublicationLabel %></quavovexPublicationLabel>
                <previousClauseID><%= If(Me.PreviousClauseID Is Nothing, "", CObj(Me.PreviousClauseID.GetValueOrDefault)) %></previousClauseID>
                <linkedClauseID><%= If(Me.LinkedClauseID Is Nothing, "", CObj(Me.LinkedClauseID.GetValueOrDefault)) %></linkedClauseID>
                <annotationText><%= Me.AnnotationText %></annotationText>
                <sortOrder><%= Me.SortOrder.GetValueOrDefault %></sortOrder>
                <status><%= CInt(Me.Status) %></status>
                <hasComments><%= CBool(Me.GetUserGuidance.Count > 0) %></hasComments>
                <type><%= CInt(Me.Type) %></type>
                <isExcluded><%= Me.IsExcluded %></isExcluded>
                <isParked><%= Me.IsParked %></isParked>
                <isVisible><%= Me.IsVisible %></isVisible>
                <isHeading><%= Me.IsHeading.GetValueOrDefault %></isHeading>
                <isUserClause><%= Me.IsUserClause.GetValueOrDefault %></isUserClause>
                <SourceID><%= If(Me.SourceEntityID Is Nothing, "", CObj(Me.SourceEntityID.Value)) %></SourceID>
                <OfficeMasterID><%= If(Me.OfficeMasterID Is Nothing, "", CObj(Me.OfficeMasterID.Value)) %></OfficeMasterID>
                <LastQUAVOVEXValidatedDate><%= If(Me.LastQUAVOVEXValidatedDate Is Nothing, "", CObj(Me.LastQUAVOVEXValidatedDate)) %></LastQUAVOVEXValidatedDate>
                <LastOMValidatedDate><%= If(Me.LastOMValidatedDate Is Nothing, "", CObj(Me.LastOMValidatedDate)) %></LastOMValidatedDate>
                <createdDateQUAVOVEX><%= If(Me.CreatedDateQUAVOVEX Is Nothing, Nothing, Me.CreatedDateQUAVOVEX.ToString) %></createdDateQUAVOVEX>
                <%= nodeOMTags %>
                <%= nodeSchedule %>

                <!-- Prelims -->
                <%= If(TypeOf Me Is PreliminaryEntity, <prelimCawsNot><%= Me.PrelimNotation %></prelimCawsNot>, Nothing) %>
                <%= If(TypeOf Me Is PreliminaryEntity, <prelimCawsNum><%= Me.SortNumber %></prelimCawsNum>, Nothing) %>
                <%= If(TypeOf Me Is PreliminaryEntity, <alternativeNum><%= Me.GetAlternativeNumber %></alternativeNum>, Nothing) %>

                <!-- Entity body -->
                <%= nodeBody %>
                <%= nodeEntBody %>

                <!-- Parent entity links -->
                <%= If(Not nodeParentEntities Is Nothing, nodeParentEntities, Nothing) %>
            </Ent>
        End If

        ' Neither layout adds an element when a value is Nothing; prelim fields appear only for
        ' PreliminaryEntity, and "PEnts" appears only when it was built above.
        Return nodeEnt
    End Function

End Class
