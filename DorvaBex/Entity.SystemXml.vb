' Builds the XDocument that describes a system entity for pre-checkout, with its own checkout
' details and the related entities grouped by entity type. GetSystemXML takes one of two routes.
' When ParentSpec is not the office master editor, it hands off to GetSystemXMLWithoutSpidering,
' which finds related entities through parent-system links in the cache. Otherwise it collects
' them with SpiderEntity. On either route, when IncludeValidateInfo is set, outstanding validate
' actions are fetched and passed through FilterValidateFlagsForRestructureInfo. The resulting
' flags are added to the finished document, after the outline XML (revision or normal) and the
' per-type groups are built.
Imports System.Text
Imports System.Xml
Imports DorvaBex.GlobalVariables
Imports QUAVOVEXSpecificationUtil

Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable
    Implements IHasUserGuidance

    ''' <summary>
    ''' Returns information about this entity, for the purposes of pre-checkout.
    ''' </summary>
    Private Function GetSystemXML(ByVal bIsRevision As Boolean, Optional ByVal bSkipParentEntities As Boolean = False) As XDocument

        Dim xmlOut As XDocument

        ' Only office master editors continue past this point. Every other caller gets the
        ' link-based document instead.
        If Not ParentSpec.IsOfficeMasterEditor Then
            xmlOut = GetSystemXMLWithoutSpidering(bIsRevision)
            Return xmlOut
        End If

        'Use spidering instead of parent system link
        Dim objSpideredEntities As New Dictionary(Of Guid, Entity)
        Dim lstSpideredEntities As New List(Of Entity)
        ' SpiderEntity starts at this entity and fills both the list and the dictionary. Only the
        ' list is read afterwards in this method.
        SpiderEntity(Me, lstSpideredEntities, objSpideredEntities, 0, 0, True)

        ' Sorting here means each group that GetEntitiesXMLInGroup receives comes from a list
        ' already in SortNotation order.
        lstSpideredEntities = lstSpideredEntities.OrderBy(Function(e) e.SortNotation).ToList

        'Get validate flag info, since these changes are being made via DCF
        Dim objValidateFlags As New List(Of ValidateAction)
        If IncludeValidateInfo Then
            'Get outstanding validate flags for entities. These will be added to the cache as well.
            Dim lstAllEntitiesForMinimised As List(Of Entity) = lstSpideredEntities.ToList
            If ParentSpec.IsOfficeMasterEditor Then
                ' Matching is by EntityID, not by reference. This entity is added once, and only
                ' when spidering did not already return an entity with the same ID, so its own
                ' flags are always looked up.
                Dim bIsMissingEntity As Boolean = True
                For Each objEnt As Entity In lstSpideredEntities
                    If Me.EntityID = objEnt.EntityID Then bIsMissingEntity = False
                Next
                If bIsMissingEntity Then
                    lstAllEntitiesForMinimised.Add(Me)
                End If
            End If
            objValidateFlags = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(ParentSpec, lstAllEntitiesForMinimised)

            'If the entity has a 'Related Issue' validate flag,
            'the system RI's will no longer be shown. This will be done in intools.xsl
            objValidateFlags = FilterValidateFlagsForRestructureInfo(objValidateFlags)
        End If

        'Calculate outline
        Dim xOutlineContent As XElement
        ' Revision mode uses GetXMLForRevision for the outline. Otherwise GetXML is used.
        If bIsRevision Then
            xOutlineContent = GetXMLForRevision()
        Else
            xOutlineContent = GetXML()
        End If

#Disable Warning BC42058 ' Access of shared member, constant member, enum member or nested type through an instance; qualifying expression will not be evaluated
        ' The outline group is filled only when this entity's Type is SystemOutline. The other six
        ' groups are filled by GetEntitiesXMLInGroup from the sorted spidered list, one group per
        ' entity type. Each cde attribute holds the integer value of its enum member.
        ' checkedOutTime uses the "G" general date/time format and is empty when there is no
        ' checkout time.
        xmlOut = <?xml version="1.0" encoding="utf-8"?>
                     <QUAVOVEXPage xmlns="">
                         <PInf>
                             <Tpe>SYSTEM</Tpe>
                             <ClsG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Group) %></ClsG>
                             <ClsSG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup) %></ClsSG>
                             <ClsWS><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Worksection) %></ClsWS>
                             <Ttl><%= Me.Title %></Ttl>
                             <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                             <checkedOutTime><%= If(Me.CheckedOutTime.HasValue, Me.CheckedOutTime.Value.ToString("G"), "") %></checkedOutTime>
                             <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                             <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>
                         </PInf>
                         <Not><%= Me.Notation %></Not>
                         <CawsNot><%= Me.CAWSNotation %></CawsNot>
                         <GncID><%= Me.GuidanceID %></GncID>
                         <Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemOutline) %> ttl="System outline">
                                 <%= If(Me.Type = Entity.enumEntityType.SystemOutline, xOutlineContent, Nothing) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemPerformance) %> ttl="System performance">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.SystemPerformance, bIsRevision) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.ManufacturerProduct) %> ttl="Products">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.ManufacturerProduct, bIsRevision) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.Fabrication) %> ttl="Custom made products">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.Fabrication, bIsRevision) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.Execution) %> ttl="Execution">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.Execution, bIsRevision) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemCompletion) %> ttl="System completion">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.SystemCompletion, bIsRevision) %>
                             </Ents>
                             <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.FacilitiesManagement) %> ttl="System facility management">
                                 <%= GetEntitiesXMLInGroup(lstSpideredEntities, Entity.enumEntityType.FacilitiesManagement, bIsRevision) %>
                             </Ents>
                             <%= New XComment("%= objChildEntities.Elements(""Ent"") %>") %>
                         </Ents>
                     </QUAVOVEXPage>

#Enable Warning BC42058 ' Access of shared member, constant member, enum member or nested type through an instance; qualifying expression will not be evaluated

        ' Validate actions are added to the document only when the feature is on and at least one
        ' flag survived filtering.
        If IncludeValidateInfo And objValidateFlags.Count > 0 Then
            ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(xmlOut, objValidateFlags, False)
        End If

        Return xmlOut
    End Function

    ''' <summary>
    ''' Removes flags hidden by an open restructure issue. First it gathers the ItemIDs of flags
    ''' that are open (ActionStatus 0), not parked, and of type UPDATE_CLS_RESTRUCTURED. Then it
    ''' drops every flag of any other type that shares one of those ItemIDs. Example: A (item X,
    ''' restructured, open), B (item X, other type) and C (item Y, other type) give the ID set {X},
    ''' the excluded set {B}, and the result {A, C}. Except also removes duplicate entries from the
    ''' result.
    ''' </summary>
    Private Function FilterValidateFlagsForRestructureInfo(ByVal lstRawFlags As List(Of ValidateAction)) As List(Of ValidateAction)
        'If the entity has a 'Related Issue' validate flag,
        'the system RI's will no longer be shown. This will be done in intools.xsl

        'Get list of ValidateAction.ItemID for valid issues
        Dim allValidRelatedIssueItems As List(Of Guid) = (From va As ValidateAction In lstRawFlags
                                                          Where va.ActionStatus = 0 AndAlso Not va.IsParked AndAlso
                                va.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED
                                                          Select va.ItemID).ToList

        'Filter valid related issues, leaving only those flags which
        'we will be excluding
        Dim filteredFlags As List(Of ValidateAction) =
            (From va As ValidateAction In lstRawFlags
             Where allValidRelatedIssueItems.Contains(va.ItemID) AndAlso
                   va.ValidateGuidanceLink.ValidateFlagType <> ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED).ToList

        'The final list is then the input list, excluding the items which we discovered
        Return lstRawFlags.Except(filteredFlags).ToList
    End Function

    Private Function GetSystemXMLWithoutSpidering(ByVal bIsRevision As Boolean) As XDocument

        Dim lstChildEntities As List(Of Entity)
        ' Selects links whose SystemID is this entity and which are not excluded. Links with no
        ' EntityLink are skipped so the ordering below can read the linked entity.
        Dim lstLinks As IEnumerable(Of EntityParentSystemLinkInfo) = (From l As EntityParentSystemLinkInfo In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)()
                                                                      Where l.SystemID = Me.EntityID AndAlso
                                                            l.IsExcluded = False AndAlso l.EntityLink IsNot Nothing)

        ' Child entities are ordered by the notation of their primary classification item.
        lstChildEntities = (From l As EntityParentSystemLinkInfo In lstLinks
                                         Order By l.EntityLink.PrimaryClassificationItem.Notation
                                         Select l.EntityLink).ToList


        ' In non-revision mode this entity is placed first, so it takes part in the grouped XML
        ' and the validate lookup. In revision mode it is included only if a link points to it.
        If bIsRevision = False Then
            lstChildEntities.Insert(0, Me)
        End If

        'Get validate flag info, since these changes are being made via DCF
        Dim objValidateFlags As New List(Of ValidateAction)
        If IncludeValidateInfo Then
            'Get outstanding validate flags for entities. These will be added to the cache as well.
            Dim lstAllEntitiesForMinimised As List(Of Entity) = lstChildEntities.ToList
            If ParentSpec.IsOfficeMasterEditor Then
                ' This check matters mainly in revision mode, where Me was not inserted above. It
                ' adds Me by EntityID only if no child has the same ID.
                Dim bIsMissingEntity As Boolean = True
                For Each objEnt As Entity In lstChildEntities
                    If Me.EntityID = objEnt.EntityID Then bIsMissingEntity = False
                Next
                If bIsMissingEntity Then
                    lstAllEntitiesForMinimised.Add(Me)
                End If
            End If
            objValidateFlags = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(ParentSpec, lstAllEntitiesForMinimised)

            'If the entity has a 'Related Issue' validate flag,
            'the system RI's will no longer be shown. This will be done in intools.xsl
            objValidateFlags = FilterValidateFlagsForRestructureInfo(objValidateFlags)
        End If

        Dim xOutlineContent As XElement = Nothing
        ' In revision mode, a child with this entity's EntityID supplies the revision outline. If
        ' none is found, or the lookup throws, this entity's own GetXMLForRevision is used
        ' instead.
        If bIsRevision = True Then
            Try
                For Each ent As Entity In lstChildEntities
                    If ent.EntityID = Me.EntityID Then
                        xOutlineContent = ent.GetXMLForRevision
                        Exit For
                    End If
                Next
                If xOutlineContent Is Nothing Then
                    xOutlineContent = GetXMLForRevision()
                End If
            Catch ex As Exception
                xOutlineContent = GetXMLForRevision()
            End Try
        Else
            ' Non-revision mode always builds the outline from this entity's GetXML.
            xOutlineContent = GetXML()
        End If

        'Parameters for DCF
        Dim objProgressDictionary As New Hashtable
        ' Progress is reported as step 2 of 4 before the document is built, and as step 3
        ' afterwards. Each step posts an Index/Total Hashtable under the
        ' "EntityDataMapper.LoadEditorProgress" name.
        Dim intTotalCount As Integer = 4
        objProgressDictionary("Index") = 2
        objProgressDictionary("Total") = intTotalCount
        NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.LoadEditorProgress", Nothing, objProgressDictionary)

        ' Same layout as the spidered document, except the groups come from lstChildEntities and
        ' there is no trailing XML comment node.
        Dim outXML As XDocument = _
        <?xml version="1.0" encoding="utf-8"?>
            <QUAVOVEXPage xmlns="">
                <PInf>
                    <Tpe>SYSTEM</Tpe>
                    <ClsG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Group) %></ClsG>
                    <ClsSG><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.SubGroup) %></ClsSG>
                    <ClsWS><%= Me.CAWSNotation(ClassificationItem.enumCawsLevel.Worksection) %></ClsWS>
                    <Ttl><%= Me.Title %></Ttl>
                    <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                    <checkedOutTime><%= If(Me.CheckedOutTime.HasValue, Me.CheckedOutTime.Value.ToString("G"), "") %></checkedOutTime>
                    <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                    <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>
                </PInf>
                <Not><%= Me.Notation %></Not>
                <CawsNot><%= Me.CAWSNotation %></CawsNot>
                <GncID><%= Me.GuidanceID %></GncID>
                <Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemOutline) %> ttl="System outline">
                        <%= If(Me.Type = Entity.enumEntityType.SystemOutline, xOutlineContent, Nothing) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemPerformance) %> ttl="System performance">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.SystemPerformance, bIsRevision) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.ManufacturerProduct) %> ttl="Products">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.ManufacturerProduct, bIsRevision) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.Fabrication) %> ttl="Custom made products">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.Fabrication, bIsRevision) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.Execution) %> ttl="Execution">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.Execution, bIsRevision) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.SystemCompletion) %> ttl="System completion">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.SystemCompletion, bIsRevision) %>
                    </Ents>
                    <Ents cde=<%= Convert.ToInt32(Entity.enumEntityType.FacilitiesManagement) %> ttl="System facility management">
                        <%= GetEntitiesXMLInGroup(lstChildEntities, Entity.enumEntityType.FacilitiesManagement, bIsRevision) %>
                    </Ents>
                </Ents>
            </QUAVOVEXPage>


        'Insert a sort key for each entity content
        For Each eleChildEnt As XElement In outXML.Descendants("Ent")
            ' Each Ent element gets a SortKey made from its first Not and sortOrder child values,
            ' joined with an underscore. For example, Not "25-10" and sortOrder "3" give
            ' "25-10_3". A missing child adds an empty part, so "25-10" alone gives "25-10_".
            ' Names match without a namespace because the document declares xmlns="".
            eleChildEnt.Add(<SortKey><%= eleChildEnt.Elements("Not").Value & "_" & eleChildEnt.Elements("sortOrder").Value %></SortKey>)
        Next

        ' A new Hashtable is created for step 3, so the dictionary already posted for step 2 is
        ' not changed afterwards.
        objProgressDictionary = New Hashtable
        objProgressDictionary("Index") = 3
        objProgressDictionary("Total") = intTotalCount
        NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.LoadEditorProgress", Nothing, objProgressDictionary)

        'Insert DataCorrectionFlag flags
        If IncludeValidateInfo AndAlso objValidateFlags.Count > 0 Then
            ' Flags are merged into the document only after the SortKey elements have been added.
            ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(outXML, objValidateFlags, False)
        End If

        ' The document is returned with its outline, its groups, the sort keys and any validate
        ' actions.
        Return outXML

    End Function

End Class
