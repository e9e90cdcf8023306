Imports DorvaBex

Partial Public MustInherit Class RevisionComparer

#Region "Constants"

#End Region


#Region "Compare specification system"

#Region "XML Generation"

    ''' <summary>
    ''' Indicate that the specified System with entity ID 'entityID' has been removed in the current revision level of the document
    ''' </summary>
    ''' <param name="objEntityID">entityID of an entity</param>
    ''' <param name="xFirstLabelSystem">XElement representing an existing system in the first label.</param>
    ''' <returns>XElement representing the deleted system</returns>
    Private Shared Function GetSystemDeletedXML(ByVal objEntityID As Guid, xFirstLabelSystem As XElement) As XElement

        ' The specified System with entity ID 'entityID' has been removed in the current revision level of the document

        Dim objDifference As New XElement("System", _
                New XAttribute("id", objEntityID.ToString), _
                New XElement("Change", CHANGE_REMOVED_TEXT), _
                New XElement("Version", _
                    New XAttribute("pos", "1"), _
                    New XElement("Notation", xFirstLabelSystem.<CawsNot>.Value), _
                    New XElement("Title", xFirstLabelSystem.<PInf>.<FullClauseTitle>.Value), _
                    New XElement("LastModifiedDate", xFirstLabelSystem.<lastModifiedDate>.Value), _
                    New XElement("LastModifiedUser", xFirstLabelSystem.<lastModifiedUserID>.Value)))

        Return objDifference

    End Function

    ''' <summary>
    ''' Compare two systems and return the difference as XElement
    ''' </summary>
    ''' <param name="xFirstLabelSystem">XElement representing an existing system in the first label.</param>
    ''' <param name="xSecondLabelSystem">XElement representing an existing system in the second label.</param>
    ''' <returns>XElement representing the system comparison</returns>
    ''' <remarks>Only specification systems or gneric entities is allowed.  No systemised classifications (like MasterformatCs)</remarks>
    Public Shared Function GetSystemComparisonXML(xFirstLabelSystem As XElement, xSecondLabelSystem As XElement) As XElement

        ' The id comes from the first label's ID element, and Change stays empty until
        ' SetSystemChangedStatus sets it from the entity results.
        Dim objComparison As New XElement("System", _
                New XAttribute("id", xFirstLabelSystem.<ID>.Value), _
                New XElement("Change", ""), _
                New XElement("Version", _
                    New XAttribute("pos", "1"), _
                    New XElement("Notation", xFirstLabelSystem.<CawsNot>.Value), _
                    New XElement("Title", xFirstLabelSystem.<PInf>.<FullClauseTitle>.Value), _
                    New XElement("LastModifiedDate", xFirstLabelSystem.<lastModifiedDate>.Value), _
                    New XElement("LastModifiedUser", xFirstLabelSystem.<lastModifiedUserID>.Value)), _
                New XElement("Version", _
                    New XAttribute("pos", "2"), _
                    New XElement("Notation", xSecondLabelSystem.<CawsNot>.Value), _
                    New XElement("Title", xSecondLabelSystem.<PInf>.<FullClauseTitle>.Value), _
                    New XElement("LastModifiedDate", xSecondLabelSystem.<lastModifiedDate>.Value), _
                    New XElement("LastModifiedUser", xSecondLabelSystem.<lastModifiedUserID>.Value)))

        Return objComparison

    End Function

#End Region

    ''' <summary>
    ''' Sets the status of a system in the comparison XML.
    ''' This is determined by compring the entities('unchanged', 'changed' , 'added' ,'removed'). If there is a change, the system is set to 'changed' 
    ''' </summary>
    ''' <param name="xComparison">XElement representing the comparison</param>
    ''' <param name="objEntityID">EntityID of the system</param>
    Private Shared Sub SetSystemChangedStatus(ByRef xComparison As XElement, objEntityID As Guid)
        ' first check if there is a non-empty entity change element under any of the comparison elements
        ' if not check if every entity change element has unchanged text
        Dim changeElement = (From changeE In xComparison.Elements("System") Where changeE.@id = objEntityID.ToString).Select(Function(s) s.Elements("Change")).FirstOrDefault()
        Dim isChanged As Boolean = False

        ' Only an empty Change is filled in, so a system already marked "removed" by
        ' GetSystemDeletedXML keeps that status. If the system has no entity Change elements, the
        ' loop never sets isChanged and the status becomes "unchanged".
        If (changeElement IsNot Nothing AndAlso String.IsNullOrEmpty(changeElement.Value)) Then
            ' This collects the Change of every Entity under Comparison/Entities of the matching
            ' System element(s).
            Dim allChange = (From changeE In xComparison.Elements("System") Where changeE.@id = objEntityID.ToString).ToList().Elements("Comparison").Elements("Entities").Elements("Entity").Elements("Change").Select(Function(c) c).ToList()

            ' The loop stops at the first entity that is not "unchanged"; any single difference
            ' marks the whole system changed.
            For Each systemChange In allChange
                If (systemChange.Value <> CHANGE_UNCHANGED_TEXT) Then
                    isChanged = True
                    Exit For
                End If
            Next

            If isChanged Then
                changeElement.Value = CHANGE_CHANGED_TEXT
            Else
                changeElement.Value = CHANGE_UNCHANGED_TEXT
            End If

        End If

    End Sub

#End Region


#Region "Compare worksections"

#Region "Support functions"

#Region "Collect data"

    ''' <summary>
    ''' Get a list of all non-prelim worksections in the specification
    ''' </summary>
    ''' <param name="objSpecification">Specification object</param>
    ''' <returns>List of ClassificationItem objects (worksections)</returns>
    Private Shared Function GetWorksections(objSpecification As DorvaBex.Specification) As Generic.List(Of ClassificationItem)

        Dim lstWorksections As New Generic.List(Of ClassificationItem)

        ' Get a list of all subsections
        For Each objGroup In objSpecification.GetGroups
            ' Prelim groups are skipped here and collected separately by GetPrelims.
            If Not objGroup.IsPrelim Then

                For Each objSubgroup In objGroup.GetSubGroups(True)
                    For Each objWorksection In objSubgroup.GetWorkSections(True)
                        ' Add the parent reference
                        lstWorksections.Add(objWorksection)
                    Next

                Next

            End If
        Next

        Return lstWorksections

    End Function

#End Region


#End Region

    ''' <summary>
    ''' Receives two revision labels. Filters for the worksections in the labels. Compares the worksections and returns the difference as XElement
    ''' </summary>
    ''' <param name="objSpecification">The specification object the labels are from</param>
    ''' <param name="objFirstLabel">The label containing the fist specification revision</param>
    ''' <param name="objSecondLabel">The label containing the second specification revision</param>
    ''' <returns>XElement representing the worksection comparison</returns>
    ''' <remarks>This function is identical to 'CompareSectionsClassificationOnly' except for the function is uses to retrieve XElement of the classification to compare</remarks>
    Public Shared Function CompareWorksections(objSpecification As DorvaBex.Specification, objFirstLabel As DorvaBex.Label, objSecondLabel As DorvaBex.Label,
                                               bIncludeEntityContent As Boolean, lstCurrentWorksections As List(Of ClassificationItem), progress As ICompareMilestoneProgress) As XElement
        Dim bIncludeAllWorksections As Boolean = True

        Dim lstFirstLabelWorksections As Generic.List(Of ClassificationItem) = GetUniqueListOfWorksectionsInLabel(objFirstLabel, bIncludeAllWorksections)
        Dim lstSecondLabelWorksections As New Generic.List(Of ClassificationItem)

        ' Without a second label, the second list stays empty and the current worksections are
        ' used as the second side instead.
        If Not objSecondLabel Is Nothing Then
            lstSecondLabelWorksections = GetUniqueListOfWorksectionsInLabel(objSecondLabel, bIncludeAllWorksections)
        End If

        Dim xAllWorksectionComparisons As New XElement("WorkSections", "")
        ' Only worksections in the current list are visited. A worksection found only in a label
        ' gets no entry unless it is also current.
        For Each lstWorksection In lstCurrentWorksections
            Dim objWorksectionID As Guid = lstWorksection.ClassificationItemID

            ' If the worksection is absent from the first label, this is Nothing and
            ' CompareWorksectionClassificationItems treats it as added.
            Dim objFirstSection As ClassificationItem = (From objSec As ClassificationItem In lstFirstLabelWorksections Where objSec.ClassificationItemID = objWorksectionID).FirstOrDefault
            Dim objSecondSection As ClassificationItem = Nothing

            If Not objSecondLabel Is Nothing Then
                objSecondSection = (From objSec As ClassificationItem In lstSecondLabelWorksections Where objSec.ClassificationItemID = objWorksectionID).FirstOrDefault
            Else
                ' With no second label, the current worksection is used as the second side, so the
                ' first label is compared against the present state.
                objSecondSection = (From objSec As ClassificationItem In lstCurrentWorksections Where objSec.ClassificationItemID = objWorksectionID).FirstOrDefault
            End If

            Dim xWorksectionComparison As XElement = CompareWorksectionClassificationItems(objWorksectionID, objFirstSection, objSecondSection)

            ' A Nothing result means neither side produced a difference element, and no
            ' Worksection entry is added for this id.
            If Not xWorksectionComparison Is Nothing Then

                Dim entityContent As XElement = Nothing
                If Not objSecondLabel Is Nothing Then
                    entityContent = CompareWorksectionRevisionLabels(objSpecification, lstWorksection, objFirstLabel, objSecondLabel)
                Else
                    ' in this case (only first label) we are simply comparing the first label worksection entities and the corresponding current worksection entities
                    entityContent = CompareWorksectionToRevisionLabel(objSpecification, lstWorksection, objFirstLabel)
                End If

                xWorksectionComparison.Add(entityContent)
                xAllWorksectionComparisons.Add(xWorksectionComparison)

            End If

            ' Status must be set while the Entities elements are still present, because it is
            ' computed from the entity Change values that the next step may strip out.
            SetWorksectionChangedStatus(xAllWorksectionComparisons, objWorksectionID)

            ' remove the entities from the comparison xml if 'bIncludeEntityContent' is false which represent the user is not interested in including entity changes
            If Not bIncludeEntityContent Then
                ' This runs on every pass over the whole accumulated element, so entity detail is
                ' removed from every worksection added so far, not only the current one.
                xAllWorksectionComparisons.Descendants("Entities").Remove()
            End If

            ' Cancellation is checked only after a worksection is fully processed, and it returns
            ' Nothing instead of the partial WorkSections element. Progress is reported only for
            ' worksections that completed, and progress must not be Nothing.
            If progress.CancellationPending Then
                Return Nothing
            Else
                progress.CompareWorksection(lstWorksection)
            End If
        Next

        Return xAllWorksectionComparisons
    End Function

    ''' <summary>
    ''' Compare two worksection ClassificationItem objects
    ''' </summary>
    ''' <param name="objWorksectionID">The specification ID the sections
    ''' are from</param>
    ''' <param name="objFirstWorksection">The section from the first specification revision</param>
    ''' <param name="objSecondWorksection">The section from the second specification revision</param>
    ''' <returns>XElement; null if the sections did not change</returns>
    ''' <remarks>This function is identical to 'CompareSectionClassificationItems' except for the function is uses to retrieve XElement of the classification to compare</remarks>
    Private Shared Function CompareWorksectionClassificationItems(objWorksectionID As Guid, objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement

        Dim objDifference As XElement = Nothing

        ' Both sides missing gives no element at all.
        If objFirstWorksection Is Nothing And objSecondWorksection Is Nothing Then
            Return Nothing
        End If

        ' Added only when the new side is not excluded. An excluded new worksection yields
        ' Nothing.
        If (objFirstWorksection Is Nothing) And (Not objSecondWorksection Is Nothing) Then
            ' No first section, therefore it was added
            If Not objSecondWorksection.Excluded Then
                objDifference = GetWorksectionAddedXML(objWorksectionID, objSecondWorksection)
            End If

        End If

        If (Not objFirstWorksection Is Nothing) And (Not objSecondWorksection Is Nothing) Then
            ' Check if the worksection was excluded between the two labels
            Dim bExcludedInFirst As Boolean = objFirstWorksection.Excluded
            Dim bExcludedInSecond As Boolean = objSecondWorksection.Excluded

            ' A move from excluded to included is reported as an addition rather than a change.
            ' Every other pairing, including both excluded, goes to the full comparison with an
            ' empty Change for SetWorksectionChangedStatus to fill.
            If (bExcludedInFirst = True) And (Not bExcludedInSecond = True) Then
                ' The worksection was excluded in the first label and included in the second.
                ' Cannot move from excluded to included in Mastermate
                objDifference = GetWorksectionAddedXML(objWorksectionID, objSecondWorksection)
            Else
                ' Compare the full elements
                objDifference = GetWorksectionComparisonXML(objFirstWorksection, objSecondWorksection)
            End If
        End If
        ' When only the first side exists, objDifference is still Nothing here.
        Return objDifference
    End Function

    ''' <summary>
    ''' Indicate that the specified worksection with entity ID 'entityID' has been added in the new revision level of the document
    ''' </summary>
    ''' <param name="objWorksectionID">ClassificationItemID of the worksection</param>
    ''' <param name="secondSection">Second version of the worksection</param>
    ''' <returns>XElement representing the added worksection</returns>
    Private Shared Function GetWorksectionAddedXML(objWorksectionID As Guid, secondSection As DorvaBex.ClassificationItem) As XElement

        ' Only the pos 2 Version exists for an added worksection. Date and user are left empty
        ' because ClassificationItem supplies no such values here.
        Dim objDifference As New XElement("Worksection", _
                New XAttribute("id", objWorksectionID.ToString), _
                New XElement("Change", CHANGE_ADDED_TEXT), _
                New XElement("Version", _
                    New XAttribute("pos", "2"), _
                    New XElement("Notation", secondSection.CAWSNotation), _
                    New XElement("Title", (String.Format("{0} ({1})", secondSection.Title, secondSection.FormatedNotation))), _
                    New XElement("LastModifiedDate", ""), _
                    New XElement("LastModifiedUser", "")))


        Return objDifference

    End Function

    ''' <summary>
    ''' Compare two worksections and return the difference as XElement
    ''' </summary>
    ''' <param name="firstSection">The worksection from the first specification revision</param>
    ''' <param name="secondSection">The worksection from the second document revision</param>
    ''' <returns>XElement representing the worksection comparison</returns>
    ''' <remarks>This function is identical to 'CompareSectionXML' except for the worksection clause is added instead of section and 
    ''' 'ClassificationItemId ' is retrieve with the name ID </remarks>
    Public Shared Function GetWorksectionComparisonXML(ByVal firstSection As DorvaBex.ClassificationItem,
                                                       ByVal secondSection As DorvaBex.ClassificationItem) As XElement
        ' Format is:
        '<Worksection id = worksection.ClassificationItemID>
        '   <Change></Change>
        '   <Version pos = 1> - previous
        '       <Notation>first.CawsNot</Notation>
        '       <Title>first.Title</Title>
        '       <LastModifiedDate></LastModifiedDate>
        '       <LastModifiedUser></LastModifiedUser> 
        '   </Version>
        '   <Version pos = 2> - current
        '       <Notation>second.CawsNot</Notation>
        '       <Title>second.Title</Title>
        '       <LastModifiedDate></LastModifiedDate>
        '       <LastModifiedUser></LastModifiedUser> 
        '   </Version>
        '</Worksection>

        Dim objComparison As New XElement("Worksection", _
                New XAttribute("id", firstSection.ClassificationItemID.ToString), _
                New XElement("Change", ""), _
                New XElement("Version", _
                    New XAttribute("pos", "1"), _
                    New XElement("Notation", firstSection.CAWSNotation), _
                    New XElement("Title", (String.Format("{0} ({1})", firstSection.Title, firstSection.FormatedNotation))), _
                    New XElement("LastModifiedDate", ""), _
                    New XElement("LastModifiedUser", "")), _
                New XElement("Version", _
                    New XAttribute("pos", "2"), _
                    New XElement("Notation", secondSection.CAWSNotation), _
                    New XElement("Title", (String.Format("{0} ({1})", secondSection.Title, secondSection.FormatedNotation))), _
                    New XElement("LastModifiedDate", ""), _
                    New XElement("LastModifiedUser", "")))

        Return objComparison

    End Function

    ''' <summary>
    ''' Sets the revision status of the worksection in the comparison xml 
    ''' </summary>
    ''' <param name="xComparison">XElement representing the worksection</param>
    ''' <param name="objWorksectionID">ClassificationItemID of the worksection</param>
    ''' <remarks>This function is identical to 'SetSectionChangedStatus' except the name of the element is Worksection and the
    ''' ClassificationItemID is retrieve with name Id</remarks>
    Private Shared Sub SetWorksectionChangedStatus(ByRef xComparison As XElement, objWorksectionID As Guid)

        ' First check if there is a non-empty entity change element under any of the comparison elements
        ' If not check if every entity element has unchanged text
        ' every entity change element is checked if they have a change to set the changed status of worksection

        Dim changeElement = (From changeE In xComparison.Elements("Worksection") Where changeE.@id = objWorksectionID.ToString).Select(Function(s) s.Elements("Change")).FirstOrDefault()

        ' Test if every entity has been removed 
        Dim isRemove As Boolean = True
        Dim isChanged As Boolean = False

        ' Only a Change left empty by GetWorksectionComparisonXML gets a computed status; "added"
        ' and "removed" set when the element was built are kept.
        If (changeElement IsNot Nothing AndAlso String.IsNullOrEmpty(changeElement.Value)) Then
            Dim worksectionChanges = (From changeE In xComparison.Elements("Worksection") Where changeE.@id = objWorksectionID.ToString).ToList().Elements("Comparison").Elements("Entities").Elements("Entity").Elements("Change").Select(Function(c) c).ToList()
            isRemove = worksectionChanges.Count > 0

            For Each change As XElement In worksectionChanges
                ' "removed" is checked before "changed", so a worksection whose entities all read
                ' "removed" is reported as removed rather than changed.
                If isRemove AndAlso CStr(change) <> CHANGE_REMOVED_TEXT Then
                    isRemove = False
                End If
                If change.Value <> CHANGE_UNCHANGED_TEXT Then
                    isChanged = True
                    If Not isRemove Then Exit For
                End If
            Next

            If isRemove Then
                changeElement.Value = CHANGE_REMOVED_TEXT
            ElseIf isChanged Then
                changeElement.Value = CHANGE_CHANGED_TEXT
            Else
                changeElement.Value = CHANGE_UNCHANGED_TEXT
            End If
        End If

    End Sub

#End Region


#Region "Compare prelims"
#Region "Support functions"

    ''' <summary>
    ''' Get a list of all prelims in the specification
    ''' </summary>
    ''' <param name="objSpecification">Specification object</param>
    ''' <returns>List of ClassificationItem objects (Prelim)</returns>
    ''' <remarks>Prelims are treated as worksection in MasterFormat QUAVOVEX Classification </remarks>
    Private Shared Function GetPrelims(objSpecification As DorvaBex.Specification) As Generic.List(Of ClassificationItem)

        Dim lstPrelims As New Generic.List(Of ClassificationItem)

        ' Get a list of all subsections
        For Each objGroup In objSpecification.GetGroups
            ' The test is IsPrelimOrEditableWorksection, and both retrievals pass False, unlike
            ' GetWorksections which passes True.
            If objGroup.IsPrelimOrEditableWorksection Then

                For Each objSubgroup In objGroup.GetSubGroups(False)
                    For Each objPrelim In objSubgroup.GetWorkSections(False)
                        ' Add the parent reference
                        lstPrelims.Add(objPrelim)
                    Next

                Next

            End If
        Next

        Return lstPrelims

    End Function

#End Region

#End Region

End Class
