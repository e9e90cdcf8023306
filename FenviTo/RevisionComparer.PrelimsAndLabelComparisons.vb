' Builds XML change reports for a specification's revision labels, either comparing two labels or
' comparing one label with the current data. ComparePrelims drives the prelim report. It gathers
' the worksections each label refers to and asks ComparePrelimClassificationItems for an Added or
' two-version Prelim element for each current worksection. It then attaches the entity comparison
' built through CompareEntities and lets SetPrelimChangedStatus derive the Prelim's Change text
' from its entities' Change values. The worksection, prelim and system comparisons all build a
' Comparison root naming the item, then add label info, the entity comparison and a change
' summary. All members are Shared and no fields are kept between calls.
Imports System.Xml.Linq
Imports DorvaBex

Partial Public MustInherit Class RevisionComparer

#Region " Private Constants "

#End Region ' Private Constants

#Region " Compare Prelims "

    ''' <summary>
    ''' Returns a Prelims element with one Prelim child per current worksection that yields a
    ''' comparison. If cancellation is requested it returns Nothing, and the partly built result is
    ''' dropped. With no second label, the current worksection list stands in for the second side.
    ''' </summary>
    Public Shared Function ComparePrelims(objSpecification As Specification, objFirstLabel As Label, objSecondLabel As Label, bIncludeEntityContent As Boolean, lstCurrentWorksections As List(Of ClassificationItem), progress As ICompareMilestoneProgress) As XElement

        Dim objFirstWorksections As List(Of ClassificationItem) = RevisionComparer.GetUniqueListOfWorksectionsInLabel(objFirstLabel)
        Dim objSecondWorksections As New List(Of ClassificationItem)

        If objSecondLabel IsNot Nothing Then
            objSecondWorksections = RevisionComparer.GetUniqueListOfWorksectionsInLabel(objSecondLabel)
        End If

        Dim xComparisonWrapper As XElement = _
                                            <Prelims>
                                            </Prelims>

        Dim xComparison As XElement = xComparisonWrapper

        For Each objWorksection As ClassificationItem In lstCurrentWorksections

            ' Return prelim data for the worksection this loop.
            Dim objFirstPrelim As ClassificationItem = (From objItem As ClassificationItem In objFirstWorksections
                                                        Where objItem.ClassificationItemID = objWorksection.ClassificationItemID).FirstOrDefault

            Dim objSecondPrelim As ClassificationItem = Nothing

            If objSecondLabel IsNot Nothing Then
                objSecondPrelim = (From objItem As ClassificationItem In objSecondWorksections
                                   Where objItem.ClassificationItemID = objWorksection.ClassificationItemID).FirstOrDefault
            Else
                ' This searches lstCurrentWorksections for the worksection's own ID, so it always
                ' finds objWorksection itself. ComparePrelimClassificationItems then returns
                ' Nothing only when the worksection is excluded and absent from the first label.
                objSecondPrelim = (From objItem As ClassificationItem In lstCurrentWorksections
                                   Where objItem.ClassificationItemID = objWorksection.ClassificationItemID).FirstOrDefault
            End If

            ' Create the worksection element and compare prelim attributes.
            Dim xCIComparison As XElement = ComparePrelimClassificationItems(objWorksection.ClassificationItemID, objFirstPrelim, objSecondPrelim)

            ' Nothing means neither side holds a reportable prelim, so the worksection gets no
            ' element and the status step below finds nothing to update.
            If xCIComparison IsNot Nothing Then

                ' Compare the first and second label entities for the prelims.
                ' Return entities for prelims that match from the first label.
                Dim xEntitiesComparison As XElement = Nothing
                If objSecondLabel IsNot Nothing Then ' Two revision labels to compare.
                    xEntitiesComparison = ComparePrelimRevisionLabels(objSpecification, objWorksection, objFirstLabel, objSecondLabel)
                Else ' One revision label and the current data.
                    xEntitiesComparison = ComparePrelimToRevisionLabel(objSpecification, objWorksection, objFirstLabel)
                End If
                xCIComparison.Add(xEntitiesComparison)
                xComparison.Add(xCIComparison)
            End If

            ' Status must be set before the Entities strip below, because SetPrelimChangedStatus
            ' reads the Change values under Entities. If they were removed first, every prelim
            ' would come out Unchanged.
            RevisionComparer.SetPrelimChangedStatus(xComparison, objWorksection.ClassificationItemID)

            If Not bIncludeEntityContent Then
                ' This removes Entities across the whole wrapper on each pass. Earlier prelims
                ' were already stripped, so repeating it leaves them as they were.
                xComparison.Descendants("Entities").Remove()
            End If

            ' This check comes after the worksection is processed but before it is reported, so
            ' the worksection on which cancellation is noticed is never passed to
            ' progress.ComparePrelim.
            If progress.CancellationPending Then
                Return Nothing
            End If

            progress.ComparePrelim(objWorksection)

        Next

        Return xComparison
    End Function

    ''' <summary>
    ''' Collects the distinct parent classification items, by ClassificationItemID and in first-seen
    ''' order, of the primary classification item of each linked entity in the label. By default
    ''' only entities whose EntityLink.Type is 8 are taken; IncludeAllWorksections switches to every
    ''' other type instead. A Nothing label gives an empty list.
    ''' </summary>
    Private Shared Function GetUniqueListOfWorksectionsInLabel(ByVal objLabel As Label, Optional IncludeAllWorksections As Boolean = False) As List(Of ClassificationItem)

        Dim objWorksections As New List(Of ClassificationItem)

        If objLabel IsNot Nothing Then ' Get a list of the worksections contining sections that have changed.

            Try
                Dim objSectionEntities As List(Of LabelLinkInfo) = Nothing
                If IncludeAllWorksections Then
                    objSectionEntities = (From objSection As LabelLinkInfo In objLabel.Entities()
                                          Where objSection.EntityLink IsNot Nothing AndAlso Not objSection.EntityLink.Type = 8).ToList
                Else
                    objSectionEntities = (From objSection As LabelLinkInfo In objLabel.Entities
                                          Where objSection.EntityLink IsNot Nothing AndAlso objSection.EntityLink.Type = 8).ToList
                End If
                Dim objWorksection As ClassificationItem
                Dim bIsNewWorksection As Boolean
                For Each objSectionLink As LabelLinkInfo In objSectionEntities

                    objWorksection = Nothing

                    With objSectionLink
                        ' Entities lacking a primary classification item or its parent are skipped
                        ' without error.
                        If .EntityLink IsNot Nothing AndAlso _
                           .EntityLink.PrimaryClassificationItem IsNot Nothing AndAlso _
                           .EntityLink.PrimaryClassificationItem.ParentClassificationItem IsNot Nothing Then
                            objWorksection = .EntityLink.PrimaryClassificationItem.ParentClassificationItem
                            bIsNewWorksection = True
                            ' The linear scan keeps duplicate IDs out of the list, and its cost
                            ' grows with entity count times worksection count. Example: three
                            ' entities under parents A, A and B give the list [A, B].
                            For Each objItem As ClassificationItem In objWorksections
                                If objItem.ClassificationItemID = objWorksection.ClassificationItemID Then
                                    bIsNewWorksection = False
                                    Exit For
                                End If
                            Next
                            If bIsNewWorksection Then
                                objWorksections.Add(objWorksection)
                            End If
                        End If
                    End With

                Next

            Catch ex As Exception
                Throw
            End Try

        End If

        Return objWorksections
    End Function

    ''' <summary>
    ''' Chooses the Prelim element for one worksection. Both Nothing gives Nothing, and only the
    ''' first present also gives Nothing. Only the second present gives Added, unless the second is
    ''' excluded, which gives Nothing. Both present gives Added when only the first is excluded and
    ''' a comparison otherwise, so both excluded, or only the second excluded, still yields a
    ''' comparison.
    ''' </summary>
    Private Shared Function ComparePrelimClassificationItems(objPrelimID As Guid, objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement

        Dim xComparison As XElement = Nothing

        ' Check for Nothing first.
        If objFirstWorksection Is Nothing And objSecondWorksection Is Nothing Then
            Return Nothing
        End If

        If objFirstWorksection Is Nothing And objSecondWorksection IsNot Nothing Then
            If Not objSecondWorksection.Excluded Then
                xComparison = RevisionComparer.GetPrelimAddedXML(objPrelimID, objSecondWorksection)
            End If
        End If

        If objFirstWorksection IsNot Nothing And objSecondWorksection IsNot Nothing Then
            Dim objFirstExcluded As Boolean = objFirstWorksection.Excluded
            Dim objSecondExcluded As Boolean = objSecondWorksection.Excluded
            If objFirstExcluded And Not objSecondExcluded Then
                xComparison = RevisionComparer.GetPrelimAddedXML(objPrelimID, objSecondWorksection)
            Else
                xComparison = RevisionComparer.GetPrelimComparisonXML(objFirstWorksection, objSecondWorksection)
            End If
        End If

        Return xComparison

    End Function

    ''' <summary>
    ''' Builds a Prelim marked CHANGE_ADDED_TEXT that holds only the second-side version (pos 2),
    ''' titled "Title (Notation)". Its Change is non-empty, so SetPrelimChangedStatus leaves it as
    ''' Added.
    ''' </summary>
    Private Shared Function GetPrelimAddedXML(objPrelimID As Guid, objSecondWorksection As ClassificationItem) As XElement

        Dim xEntity As New XElement("Prelim")

        xEntity.Add(New XAttribute("id", objPrelimID.ToString()))
        xEntity.Add(New XElement("Change", CHANGE_ADDED_TEXT))
        xEntity.Add(<Version pos="2">
                        <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                        <Title><%= String.Format("{0} ({1})", objSecondWorksection.Title, objSecondWorksection.CAWSNotation) %></Title>
                        <LastModifiedDate></LastModifiedDate>
                        <LastModifiedUser></LastModifiedUser>
                    </Version>)

        Return xEntity

    End Function

    ''' <summary>
    ''' Mirror of the added form for the first side (pos 1) with CHANGE_REMOVED_TEXT. Its Title
    ''' carries the plain title without the notation suffix.
    ''' </summary>
    Private Shared Function GetPrelimDeletedXML(objPrelimID As Guid, objFirstWorksection As ClassificationItem) As XElement

        Dim xEntity As New XElement("Prelim")

        xEntity.Add(New XAttribute("id", objPrelimID.ToString()))
        xEntity.Add(New XElement("Change", CHANGE_REMOVED_TEXT))
        xEntity.Add(<Version pos="1">
                        <Notation><%= objFirstWorksection.CAWSNotation %></Notation>
                        <Title><%= objFirstWorksection.Title %></Title>
                        <LastModifiedDate></LastModifiedDate>
                        <LastModifiedUser></LastModifiedUser>
                    </Version>)

        Return xEntity

    End Function

    ''' <summary>
    ''' Holds both versions side by side. The id comes from the first item, which ComparePrelims
    ''' matched on the same ClassificationItemID as the second.
    ''' </summary>
    Public Shared Function GetPrelimComparisonXML(objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement


        Dim xEntity As New XElement("Prelim")

        xEntity.Add(New XAttribute("id", objFirstWorksection.ClassificationItemID.ToString()))
        ' An empty Change is what marks this Prelim for SetPrelimChangedStatus to fill in from the
        ' entity results.
        xEntity.Add(New XElement("Change", ""))


        xEntity.Add(<Version pos="1">
                        <Notation><%= objFirstWorksection.CAWSNotation %></Notation>
                        <Title><%= String.Format("{0} ({1})", objFirstWorksection.Title, objFirstWorksection.CAWSNotation) %></Title>
                        <LastModifiedDate></LastModifiedDate>
                        <LastModifiedUser></LastModifiedUser>
                    </Version>)

        xEntity.Add(<Version pos="2">
                        <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                        <Title><%= String.Format("{0} ({1})", objSecondWorksection.Title, objSecondWorksection.CAWSNotation) %></Title>
                        <LastModifiedDate></LastModifiedDate>
                        <LastModifiedUser></LastModifiedUser>
                    </Version>)


        Return xEntity

    End Function

    ''' <summary>
    ''' Resolves an empty Change on the matching Prelim to one of three outcomes. It is Removed when
    ''' every entity change reads Removed, Changed when any entity change differs from Unchanged,
    ''' and Unchanged otherwise.
    ''' </summary>
    Private Shared Sub SetPrelimChangedStatus(ByRef xComparison As XElement, objPrelimID As Guid)


        ' Takes the Change elements of the first Prelim whose id matches, or Nothing when no
        ' Prelim was added for this worksection. Every Prelim built above carries an id attribute.
        Dim xStatus As IEnumerable(Of XElement) = (From x As XElement In xComparison.Elements("Prelim")
                                                   Where x.Attribute("id").Value = objPrelimID.ToString()
                                                   Select x.Elements("Change")).FirstOrDefault()

        ' Check the entities changed status to determine the prelims changed status.
        Dim bIsChanged As Boolean = False
        Dim bIsRemoved As Boolean = True
        ' Only a Prelim whose Change is empty (the comparison form) is resolved; Added Prelims
        ' keep their text. Value on an element sequence reads and writes the first element.
        If (Not xStatus Is Nothing AndAlso String.IsNullOrEmpty(xStatus.Value)) Then
            ' Entity Change values come from the Comparison child whose Prelim/ID text equals the
            ' Guid's ToString form. The ID written by GetPrelimComparisonRoot must therefore
            ' render the same way.
            Dim xVersionEntities As IEnumerable(Of XElement) = (From objComparison As XElement In xComparison.Elements("Prelim").Elements("Comparison")
                                                                Where objComparison.<Prelim>.<ID>.Value = objPrelimID.ToString()).ToList.Elements("Entities").Elements("Entity").Elements("Change")

            Dim objChangeStatusItems As List(Of XElement) = (From x As XElement In xVersionEntities
                                                             Select x).ToList
            ' A prelim with no entity changes at all is unchanged, not removed.
            bIsRemoved = objChangeStatusItems.Count > 0

            ' Example: [Removed, Removed] ends as Removed. For [Unchanged, Removed], the first
            ' item clears the removed flag and the second sets changed and ends the loop, giving
            ' Changed. [Unchanged, Unchanged] ends as Unchanged.
            For Each xChangeStatus As XElement In objChangeStatusItems

                If bIsRemoved = True Then
                    If CStr(xChangeStatus) <> RevisionComparer.CHANGE_REMOVED_TEXT Then
                        bIsRemoved = False
                    End If
                End If

                If xChangeStatus.Value <> RevisionComparer.CHANGE_UNCHANGED_TEXT Then
                    bIsChanged = True
                    If Not bIsRemoved Then
                        ' Once a change is seen and a removal-only result is ruled out, no later
                        ' item can alter the outcome.
                        Exit For
                    End If
                End If

            Next

            If bIsRemoved = True Then
                ' All entities have been removed
                xStatus.Value = RevisionComparer.CHANGE_REMOVED_TEXT
            ElseIf bIsChanged = True Then
                ' not removed, but it has changed
                xStatus.Value = RevisionComparer.CHANGE_CHANGED_TEXT
            Else
                ' not changed, not removed.  Must be unchanged.
                xStatus.Value = RevisionComparer.CHANGE_UNCHANGED_TEXT
            End If
        End If

    End Sub

#End Region ' Compare Prelims

#Region " Compare Worksection "

    ''' <summary>
    ''' Builds a worksection Comparison against one label, passing Nothing as GetLabelInfoXML's
    ''' second label for the single-label form. AddChangeSummary is called last, after the label
    ''' info and entities are attached. Exceptions reach the caller unchanged.
    ''' </summary>
    Public Shared Function CompareWorksectionToRevisionLabel(objSpecification As Specification, objWorksection As ClassificationItem, objLabel As Label) As XElement

        Try
            Dim xComparison As XElement = RevisionComparer.GetWorksectionComparisonRoot(objWorksection)
            xComparison.Add(RevisionComparer.GetLabelInfoXML(objLabel, Nothing))
            xComparison.Add(RevisionComparer.CompareEntities(objSpecification, objWorksection, objLabel))
            RevisionComparer.AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Same steps as the single-label form, with both labels passed to label info and entity
    ''' comparison.
    ''' </summary>
    Public Shared Function CompareWorksectionRevisionLabels(objSpecification As Specification, objWorksection As ClassificationItem, objFirstLabel As Label, objSecondLabel As Label) As XElement

        Try
            Dim xComparison As XElement = RevisionComparer.GetWorksectionComparisonRoot(objWorksection)
            xComparison.Add(RevisionComparer.GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparison.Add(RevisionComparer.CompareEntities(objSpecification, objWorksection, objFirstLabel, objSecondLabel))
            RevisionComparer.AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The title pairs Title with FormatedNotation, whereas the prelim root uses CAWSNotation.
    ''' </summary>
    Private Shared Function GetWorksectionComparisonRoot(classificationItem As ClassificationItem) As XElement

        Dim xComparison As XElement = _
            <Comparison>
                <Worksection>
                    <ID><%= classificationItem.ClassificationItemID %></ID>
                    <Title><%= String.Format("{0} ({1})", classificationItem.Title, classificationItem.FormatedNotation) %></Title>
                </Worksection>
            </Comparison>

        Return xComparison

    End Function

#End Region ' Compare Worksection

#Region " Compare Prelim "

    ''' <summary>
    ''' Same sequence as the worksection form but with a Prelim root. ComparePrelims uses it when
    ''' there is no second label.
    ''' </summary>
    Public Shared Function ComparePrelimToRevisionLabel(objSpecification As Specification, objPrelim As ClassificationItem, objLabel As Label) As XElement

        Try
            Dim xComparison As XElement = GetPrelimComparisonRoot(objPrelim)
            xComparison.Add(GetLabelInfoXML(objLabel, Nothing))
            xComparison.Add(CompareEntities(objSpecification, objPrelim, objLabel))
            AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Two-label counterpart that ComparePrelims uses when a second label is given.
    ''' </summary>
    Public Shared Function ComparePrelimRevisionLabels(objSpecification As Specification, objPrelim As ClassificationItem, objFirstLabel As Label, objSecondLabel As Label) As XElement

        Try
            Dim xComparison As XElement = GetPrelimComparisonRoot(objPrelim)
            xComparison.Add(GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparison.Add(CompareEntities(objSpecification, objPrelim, objFirstLabel, objSecondLabel))
            AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The ID child holds the ClassificationItemID that SetPrelimChangedStatus matches as text to
    ''' find this element's entity changes.
    ''' </summary>
    Private Shared Function GetPrelimComparisonRoot(objPrelim As ClassificationItem) As XElement

        Dim xComparison As XElement = _
            <Comparison>
                <Prelim>
                    <ID><%= objPrelim.ClassificationItemID %></ID>
                    <Title><%= String.Format("{0} ({1})", objPrelim.Title, objPrelim.CAWSNotation) %></Title>
                </Prelim>
            </Comparison>

        Return xComparison

    End Function

#End Region ' Compare Prelim

#Region " Entities "

    ''' <summary>
    ''' Collects every Ent descendant of the item's revision worksection XML in document order and
    ''' hands them to the list-based CompareEntities overload. objSecondLabel defaults to Nothing
    ''' for the one-label comparison.
    ''' </summary>
    Public Shared Function CompareEntities(objSpecification As Specification, objPrelim As ClassificationItem, objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement

        ' Get the current list of entities in the clause.
        Dim lstCurrentEntities As List(Of XElement) = (From objEntity In objPrelim.GetWorksectionXMLForRevision.Root.Descendants("Ent")
                                                       Select objEntity).ToList()

        Return RevisionComparer.CompareEntities(objSpecification, lstCurrentEntities, objFirstLabel, objSecondLabel)

    End Function

#End Region ' Entities

#Region " Base Entities "

    ''' <summary>
    ''' System counterpart of the worksection comparison, using the same root, label info, entities
    ''' and summary order.
    ''' </summary>
    Public Shared Function CompareSystemToRevisionLabel(objSpecification As Specification, objSystem As SystemEntity, objLabel As Label) As XElement

        Try
            Dim xComparison As XElement = RevisionComparer.GetSystemComparisonRoot(objSystem)
            xComparison.Add(RevisionComparer.GetLabelInfoXML(objLabel, Nothing))
            xComparison.Add(RevisionComparer.CompareEntities(objSpecification, objSystem, objLabel))
            RevisionComparer.AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    Public Shared Function CompareSystemRevisionLabels(objSpecification As Specification, objSystem As SystemEntity, objFirstLabel As Label, objSecondLabel As Label) As XElement

        Try
            Dim xComparison As XElement = RevisionComparer.GetSystemComparisonRoot(objSystem)
            xComparison.Add(RevisionComparer.GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparison.Add(RevisionComparer.CompareEntities(objSpecification, objSystem, objFirstLabel, objSecondLabel))
            RevisionComparer.AddChangeSummary(xComparison)
            Return xComparison
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Identified by EntityID, with a title combining ClauseTitleFull and FormatedNotation.
    ''' </summary>
    Private Shared Function GetSystemComparisonRoot(system As SystemEntity) As XElement

        Dim xComparison As XElement = _
            <Comparison>
                <System>
                    <ID><%= system.EntityID %></ID>
                    <Title><%= String.Format("{0} ({1})", system.ClauseTitleFull, system.FormatedNotation) %></Title>
                </System>
            </Comparison>

        Return xComparison

    End Function

#End Region ' Base Entities

End Class
