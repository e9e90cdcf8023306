' Builds XML change summaries for a specification's outstanding validation actions and for
' office-master clause changes. GetTechnicalChangeSummary and GetOMTechnicalChangeSummary each
' create a Validate root and add one Clause element per changed clause through the private
' builders. A running change count is passed by reference through those builders and then written
' into TotalChanges. GetUniqueEntityIDs turns validation actions into the entity IDs that decide
' which clauses appear. Both entry points end with SortSummaryXML, which orders clauses by
' notation, and both return Nothing when there is nothing to report.
Imports QUAVOVEXSpecificationUpdater
Imports QUAVOVEXLogging.Logging

''' <summary>
''' Holds only Shared members and no state, so it is used through class-level calls and never
''' instantiated.
''' </summary>
Public MustInherit Class ValidateReportGenerator

#Region "Private Format Technical Change Summary"

    ''' <summary>
    ''' Produces TC (type 1 changes, office-master wrappers and pending added prelim clauses) and
    ''' NTC (type 0 changes) sections, each with its own total. Callers must handle a Nothing result
    ''' when there are no actions and no wrappers.
    ''' </summary>
    Public Shared Function GetTechnicalChangeSummary(objSpecification As Specification, lstOMValidateWrapperList As List(Of ValidateOMGuidanceWrapper), intCurrentServiceLevel As Integer) As XElement
        Dim objSummaryXML As New XElement("Validate")
        objSummaryXML.Add(New XElement("SpecTitle", objSpecification.Title))
        ' Uses the current culture's long date followed by its short time.
        objSummaryXML.Add(New XElement("DateCreated", String.Format("{0} {1}", Date.Now.ToLongDateString(), Date.Now.ToShortTimeString())))

        'Initialize (Total) Changes
        objSummaryXML.Add(New XElement("TC", New XElement("TotalChanges", ""), New XElement("Clauses", "")))
        'Initialize New (Total) Changes
        objSummaryXML.Add(New XElement("NTC", New XElement("TotalChanges", ""), New XElement("Clauses", "")))

        'Set the (Total) Changes
        Dim objTCList As List(Of ValidateAction) = objSpecification.GetOutstandingValidateActions(-1)
        ' This check runs before any entity lookup, so an empty report does no further work.
        If objTCList.Count = 0 And lstOMValidateWrapperList.Count = 0 Then
            Return Nothing
        End If
        'Set unique entities based on technical change type
        Dim objTCEntitiesList As List(Of Entity) = objSpecification.GetEntitiesByEntityIDs(GetUniqueEntityIDs(objTCList, 1))
        ' The type argument is omitted, so it defaults to 0, and actions with no change type also
        ' count as 0 through GetValueOrDefault.
        Dim objNTCEntitiesList As List(Of Entity) = objSpecification.GetEntitiesByEntityIDs(GetUniqueEntityIDs(objTCList))

        'Set (Total) changes
        Dim intTotalChanges As Integer = 0
        ' intTotalChanges is passed ByRef, so each GetClauseXML call adds that clause's distinct
        ' changed-item count to the running total.
        For Each cl In objTCEntitiesList
            'Set each TC clause XML node
            objSummaryXML.Elements("TC").Elements("Clauses").First().Add(GetClauseXML(cl, objTCList, objSpecification, intTotalChanges, intCurrentServiceLevel))
        Next

        'Set OM (Total) Changes (There is no list of entities because OM Technical changes are not part of a system or preliminary clause)
        If lstOMValidateWrapperList.Count > 0 Then
            ' Each wrapper adds exactly one to intTotalChanges inside GetOMClauseXML and is
            ' flagged OfficeMasterPending true.
            For Each omWrapper In lstOMValidateWrapperList
                'Set each TC clause XML node
                objSummaryXML.Elements("TC").Elements("Clauses").First().Add(GetOMClauseXML(omWrapper, True, intTotalChanges))
            Next
        End If

        'Set (Total) added changes
        '- get all entities where notation starts with 50_ (prelims are only changes allowed to be made)
        Dim intContractNo As Integer
        ' A null or empty contract number maps to 0; otherwise the string goes through VB's
        ' implicit String-to-Integer conversion.
        If String.IsNullOrEmpty(objSpecification.ContractNumber) Then
            intContractNo = 0
        Else
            intContractNo = objSpecification.ContractNumber
        End If
        Dim lstPendingAddedClauses As List(Of ValidateAddedClauseWrapper) = _
            objSpecification.GetAllPendingAddedPrelimClauseInfo(intContractNo)
        'For the rest of added changes, add XML node
        For Each objPending In lstPendingAddedClauses
            'Set each TC clause XML node
            objSummaryXML.Elements("TC").Elements("Clauses").First().Add(GetPendingAddedClauseXML(objPending))
            ' Each pending added clause counts as one change, matching the fixed NoOfChanges of 1
            ' written by GetPendingAddedClauseXML.
            intTotalChanges += 1
        Next

        ' The XML axis Value setter writes to the first TotalChanges under TC, replacing the empty
        ' placeholder created above.
        objSummaryXML.<TC>.<TotalChanges>.Value = intTotalChanges

        'Set New (Total) Changes
        Dim intTotalNewChanges As Integer = 0
        ' The full action list is passed here as well, so an NTC clause's count includes every
        ' action on that entity, whatever its change type.
        For Each cl In objNTCEntitiesList
            'Set NTC clause XML node
            objSummaryXML.Elements("NTC").Elements("Clauses").First().Add(GetClauseXML(cl, objTCList, objSpecification, intTotalNewChanges, intCurrentServiceLevel))
        Next
        objSummaryXML.<NTC>.<TotalChanges>.Value = intTotalNewChanges

        'Sort the (Total) Changes and New (Total) Changes
        SortSummaryXML(objSummaryXML)

        Return objSummaryXML

    End Function

    ''' <summary>
    ''' Collects ItemID and any non-empty ParentEntityID of each action with the given change type.
    ''' The HashSet removes duplicates, so an entity referenced by several actions appears once.
    ''' Output order does not matter because SortSummaryXML reorders the clauses later.
    ''' </summary>
    Private Shared Function GetUniqueEntityIDs(lstValidateActions As List(Of ValidateAction),
                                               Optional intTechnicalChangeType As Integer = 0) _
    As List(Of Guid)
        Dim objEntityIDs = New HashSet(Of Guid)
        For Each tc In lstValidateActions.Where(Function(a) a.ValidateGuidanceLink.TechnicalChangeType.GetValueOrDefault() = intTechnicalChangeType)
            Try
                objEntityIDs.Add(tc.ItemID)
            Catch ex As Exception
            End Try
            Try
                If tc.ParentEntityID.GetValueOrDefault() <> Guid.Empty Then
                    objEntityIDs.Add(tc.ParentEntityID.GetValueOrDefault())
                End If
            Catch ex As Exception
            End Try
        Next

        ' The fallback applies only to type 0 requests. It retries with type -1 actions so the NTC
        ' section is not left empty when no type 0 entity IDs were found.
        If intTechnicalChangeType = 0 And objEntityIDs.Count = 0 Then 'weird case, if the sub entity was deleted and the action item was also deleted
            For Each tc In lstValidateActions.Where(Function(a) a.ValidateGuidanceLink.TechnicalChangeType.GetValueOrDefault() = -1)
                Try
                    objEntityIDs.Add(tc.ItemID)
                Catch ex As Exception
                End Try
                Try
                    If tc.ParentEntityID.GetValueOrDefault() <> Guid.Empty Then
                        objEntityIDs.Add(tc.ParentEntityID.GetValueOrDefault())
                    End If
                Catch ex As Exception
                End Try
            Next
        End If


        Return objEntityIDs.ToList()
    End Function

    ''' <summary>
    ''' Builds one Clause element for an entity from the actions that name it as item or parent. It
    ''' adds the clause's change count to the caller's ByRef total and lists parent systems when the
    ''' actions span several of them.
    ''' </summary>
    Private Shared Function GetClauseXML(objEntity As Entity, lstValidateActions As List(Of ValidateAction), _
                                         objSpecification As Specification, _
                                         ByRef intTotalTechnicalChanges As Integer, _
                                         intCurrentServiceLevel As Integer) _
        As XElement
        Dim lstClauseValidateActions As List(Of ValidateAction) = _
            (From a In lstValidateActions
             Where a.ParentEntityID = objEntity.EntityID Or a.ItemID = objEntity.EntityID).ToList()
        ' Actions with no parent system or prelim ID are grouped under Guid.Empty.
        Dim objClauseValidateActionLookup As Lookup(Of Guid, ValidateAction) = _
            lstClauseValidateActions.ToLookup(Function(a) a.ParentSystemOrPrelimID.GetValueOrDefault())

        'Set the number of changes
        Dim intNoOfChanges As Integer = 0
        ' Only the first grouping is counted. For example, items A, A and B in that group give
        ' NoOfChanges 2, and items in other groupings are not added.
        Dim objClauseValidateActionGroupings As IGrouping(Of Guid, ValidateAction) = objClauseValidateActionLookup.FirstOrDefault()
        If (objClauseValidateActionGroupings IsNot Nothing) Then
            With objClauseValidateActionGroupings
                intNoOfChanges = .Select(Function(a) a.ItemID).Distinct.Count
            End With
            intTotalTechnicalChanges += intNoOfChanges
        End If


        Dim guidParentSystemOrPrelimID As Guid = Guid.Empty
        Dim xeParentSystems As XElement = Nothing
        ' With several parents, ParentSystemOrPrelimID stays Guid.Empty and each parent is listed
        ' under ParentSystems instead. Parents missing from the specification or marked excluded
        ' are skipped.
        If objClauseValidateActionLookup.Count > 1 Then
            xeParentSystems = New XElement("ParentSystems", "")

            For Each grouping In objClauseValidateActionLookup
                Dim objParentIDEntity As Entity = objSpecification.GetEntityByID(grouping.Key)
                If objParentIDEntity IsNot Nothing AndAlso Not objParentIDEntity.IsExcluded Then
                    'Set the BasedOnOM attribute per parent
                    Dim bBasedOnOM As Boolean = False
                    If objParentIDEntity.OfficeMasterID.GetValueOrDefault() <> Guid.Empty Then
                        bBasedOnOM = True
                    End If

                    xeParentSystems.Add(New XElement("System",
                                                    New XAttribute("BasedOnOM", bBasedOnOM.ToString.ToLower()),
                                                    New XElement("GUID", objParentIDEntity.EntityID),
                                                    New XElement("Title", objParentIDEntity.ClauseTitleFull),
                                                    New XElement("Notation", objParentIDEntity.CAWSNotation),
                                                    New XElement("ClauseType", objParentIDEntity.Type)))
                End If
            Next

        Else
            ' With a single grouping, its key becomes the parent ID, which is Guid.Empty when the
            ' actions had no parent ID.
            guidParentSystemOrPrelimID = (From g In objClauseValidateActionLookup Select g).FirstOrDefault().Key
        End If


        'Set the BasedOnOM attribute
        Dim bBasedOnOfficeMaster As Boolean = False
        If objEntity.OfficeMasterID.GetValueOrDefault() <> Guid.Empty Then
            bBasedOnOfficeMaster = True
        End If

        ' Searches the full action list, not the per-clause list, and matches only actions whose
        ' ItemID is this entity, so renumbering of a child does not set the flag.
        Dim bHasValidateRenumber As Boolean = lstValidateActions.Where(Function(a) (a.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_AREA_CATEGORY_RENUMBERED _
                                                                           Or a.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_SUBCLAUSE_RENUMBERED) _
                                                                           And a.ItemID = objEntity.EntityID).Any

        Return _
            New XElement("Clause",
                            New XAttribute("BasedOnOM", bBasedOnOfficeMaster.ToString().ToLower()),
                            New XAttribute("HasValidateRenumber", bHasValidateRenumber.ToString().ToLower()),
                            New XElement("GUID", objEntity.EntityID),
                            New XElement("SourceGUID", objEntity.SourceEntityID.GetValueOrDefault()),
                            New XElement("ParentSystemOrPrelimID", guidParentSystemOrPrelimID.ToString),
                            New XElement("Notation", objEntity.CAWSNotation),
                            New XElement("Title", objEntity.ClauseTitleFull),
                            New XElement("NoOfChanges", intNoOfChanges),
                            New XElement("ClauseType", objEntity.Type),
                            New XElement("InServiceLevel", IIf((objEntity.GetTotalServiceLevel() And intCurrentServiceLevel) <> 0, True, False)),
                            xeParentSystems
                        )

    End Function


    ''' <summary>
    ''' Describes a clause that is pending addition. The GUID is written as Guid.Empty, so
    ''' SourceGUID and Notation carry its identity.
    ''' </summary>
    Private Shared Function GetPendingAddedClauseXML(objAdded As ValidateAddedClauseWrapper) As XElement

        Dim bBasedOnOfficeMaster As Boolean = objAdded.Source = ValidateResultWrapper.SourceType.OfficeMaster
        Dim strNotation As String = objAdded.Notation
        Dim strNotationSegments() As String = strNotation.Split("_")
        ' A four-part underscore notation such as A_B_C_D becomes A-B-C/D. Any other segment count
        ' is left as it was.
        If strNotationSegments.Count = 4 Then
            strNotation = String.Format("{0}-{1}-{2}/{3}", strNotationSegments(0), strNotationSegments(1), strNotationSegments(2), strNotationSegments(3))
        End If

        Return New XElement("Clause",
                            New XAttribute("BasedOnOM", bBasedOnOfficeMaster.ToString().ToLower()),
                            New XAttribute("HasValidateRenumber", "false"),
                            New XElement("GUID", Guid.Empty),
                            New XElement("SourceGUID", objAdded.SourceID),
                            New XElement("ParentSystemOrPrelimID", objAdded.ParentSystemOrPrelimID.ToString()),
                            New XElement("Notation", strNotation),
                            New XElement("Title", objAdded.Title),
                            New XElement("NoOfChanges", 1),
                            New XElement("ClauseType", Entity.enumEntityType.Generic)
                        )
    End Function
#End Region

#Region "Private Format OM Technical Change Summary"

    ''' <summary>
    ''' Returns a Validate root with DateCreated and TC only, with no SpecTitle or NTC section.
    ''' SortSummaryXML copes with the missing NTC.
    ''' </summary>
    Public Shared Function GetOMTechnicalChangeSummary(lstOfficeMasterClauseChanges As List(Of ValidateOMGuidanceWrapper)) As XElement
        If (lstOfficeMasterClauseChanges.Count = 0) Then
            Return Nothing
        End If
        Dim objSummaryXML As New XElement("Validate",
                                          New XElement("DateCreated", String.Format("{0} {1}", Date.Now.ToLongDateString(), Date.Now.ToShortTimeString())),
                                          New XElement("TC", New XElement("TotalChanges", ""), New XElement("Clauses", ""))
                                         )

        Dim objSummaryXMLTCNode As XElement
        ' This is the same element as objSummaryXML, not a copy, so changes made through either
        ' name affect the returned tree.
        objSummaryXMLTCNode = objSummaryXML

        Dim intTotalChanges As Integer = 0
        For Each objOMChange In lstOfficeMasterClauseChanges
            ' OfficeMasterPending is false here, unlike the wrappers added by
            ' GetTechnicalChangeSummary.
            objSummaryXMLTCNode.Elements("TC").Elements("Clauses").First().Add(GetOMClauseXML(objOMChange, False, intTotalChanges))
        Next

        'Set the (Total) Changes
        objSummaryXMLTCNode.<TC>.<TotalChanges>.Value = intTotalChanges

        'Sort the (Total) Changes and New (Total) Changes
        SortSummaryXML(objSummaryXMLTCNode)

        Return objSummaryXMLTCNode
    End Function

    ''' <summary>
    ''' Each office-master change counts as one change. The element has no ParentSystemOrPrelimID or
    ''' InServiceLevel, unlike GetClauseXML's output.
    ''' </summary>
    Private Shared Function GetOMClauseXML(objOMChange As ValidateOMGuidanceWrapper, _
                                           bIsOfficeMasterGrandparentPending As Boolean, _
                                           ByRef intTotalTechnicalChanges As Integer) _
                                           As XElement

        intTotalTechnicalChanges += 1
        Dim strNotation As String = objOMChange.Notation
        Dim strNotationSegments() As String = strNotation.Split("_")
        ' Uses the same four-segment reformatting as GetPendingAddedClauseXML, so both kinds of
        ' clause sort on the same notation form.
        If strNotationSegments.Count = 4 Then
            strNotation = String.Format("{0}-{1}-{2}/{3}", strNotationSegments(0), strNotationSegments(1), strNotationSegments(2), strNotationSegments(3))
        End If

        Return _
       New XElement("Clause",
                    New XAttribute("OfficeMasterPending", bIsOfficeMasterGrandparentPending),
                    New XAttribute("BasedOnOM", "true"),
                    New XAttribute("HasValidateRenumber", "false"),
                    New XElement("GUID", objOMChange.EntityID),
                    New XElement("SourceGUID", objOMChange.SourceEntityID.GetValueOrDefault()),
                    New XElement("Notation", strNotation),
                    New XElement("Title", objOMChange.Title),
                    New XElement("NoOfChanges", 1),
                    New XElement("ClauseType", objOMChange.EntityType)
                )

    End Function

#End Region

#Region "Private Sort Summary XML"

    ''' <summary>
    ''' Orders Clause children of TC and NTC by the string value of their first Notation element,
    ''' using OrderBy, which is stable. Clauses with equal notations keep their insertion order.
    ''' </summary>
    Private Shared Sub SortSummaryXML(ByRef xSummary As XElement)

        Try
            'Sort (Total) changes
            Dim xeTC As XElement = xSummary.Elements("TC").Elements("Clauses").FirstOrDefault
            If xeTC IsNot Nothing Then
                ' ToList materializes the ordered clauses before RemoveAll. Without it, the lazy
                ' query would read children that have already been removed and add nothing back.
                Dim lstOrderedTC As List(Of XElement) = xeTC.Elements("Clause").OrderBy(Function(x) x.Elements("Notation").Value).ToList

                ' RemoveAll also clears attributes on Clauses, which are not set anywhere here.
                xeTC.RemoveAll()
                xeTC.Add(lstOrderedTC)
            End If

            'Sort new (total) changes
            Dim xeNTC As XElement = xSummary.Elements("NTC").Elements("Clauses").FirstOrDefault
            If xeNTC IsNot Nothing Then
                Dim lstOrderedNTC As List(Of XElement) = xeNTC.Elements("Clause").OrderBy(Function(x) x.Elements("Notation").Value).ToList

                xeNTC.RemoveAll()
                xeNTC.Add(lstOrderedNTC)
            End If
        Catch ex As Exception
            ' A plain Throw rethrows with the original stack trace, so any failure reaches the
            ' caller and no partly sorted summary is returned.
            Throw 'doing this or continuing fine does not really solve anything, 
            'better to fail here than to let bad data persist
        End Try

    End Sub

#End Region

End Class
