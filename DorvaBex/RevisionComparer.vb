' Builds XML reports of specification changes between two revision labels, or between one label
' and the current project data, shown as a second label marked Today. CompareWorksections and
' ComparePrelims pair each project worksection with its copy in each label, emit an added or
' two-version element, attach a Comparison subtree from CompareEntities and AddChangeSummary, then
' fill the empty Change from entity statuses. Entity comparison normalises both fragments, tests
' them with DeepEquals and XmlDiff, and tags keyword and value elements of the second version
' through ordered markup steps. Methods share no mutable fields; they edit passed XElement trees
' in place, deleting REMOVETHIS-marked nodes after the walks that mark them.
Imports Microsoft.XmlDiffPatch
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Every method is Shared and the only class-level values are constants, so callers use the methods
''' without an instance; the XElement trees handed from method to method are the only state they
''' have in common.
''' </summary>
Public MustInherit Class RevisionComparer

    ''' <summary>
    ''' The change words below are written into Change elements and change attributes, and the
    ''' summary and status methods count or test them by exact string comparison, so a spelling
    ''' change here changes what every reader of the report matches on.
    ''' </summary>
    Private Const CHANGE_CHANGED_TEXT As String = "changed"
    Private Const CHANGE_ADDED_TEXT As String = "added"
    Private Const CHANGE_REMOVED_TEXT As String = "removed"
    Private Const CHANGE_PARKED_TEXT As String = "parked"
    Private Const CHANGE_UNPARKED_TEXT As String = "unparked"
    ''' <summary>
    ''' Set only by GetEntityComparisonXML when the bodies match but the Ttl titles differ.
    ''' AddChangeSummary has no counter for it, while the status methods treat it like any other
    ''' value that is not unchanged, so a worksection whose only difference is a retitled entity
    ''' ends as changed.
    ''' </summary>
    Private Const CHANGE_EDITED_TITLE_TEXT As String = "editedtitle"

    ''' <summary>
    ''' Marks an entity whose bodies, title and parked flag all match; every Set*ChangedStatus
    ''' method compares entity statuses against this word.
    ''' </summary>
    Private Const CHANGE_UNCHANGED_TEXT As String = "unchanged"
    ''' <summary>
    ''' Text of the second Label element when no second label is given, meaning the comparison end
    ''' point is the current project data.
    ''' </summary>
    Private Const TODAY_LABEL_TEXT As String = "Today"

    Public Class clsDiffInfo
        Public Enum DiffType
            Add = 0
            Change = 1
            Remove = 2
        End Enum

        Public Property XmlPositions As New List(Of String)
        Public Property XmlDiffType As DiffType
        Public Property Xml As XElement
    End Class

#Region "New comparison code"

    'Summarises the system changes
    Private Shared Sub AddProjectChangeSummary(ByRef xComparison As XElement)
        ' Counts System and Prelim entries by their Change text; each query walks only
        ' Systems/System/Change and Prelims/Prelim/Change directly below xComparison, so the
        ' argument must be the parent of those containers. The prelim counts are added onto the
        ' system totals, e.g. two systems and one prelim marked added give Added 3.
        Dim intSystemsAdded As Integer = ((From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_ADDED_TEXT Select x).Count)
        Dim intSystemsChanged As Integer = ((From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_CHANGED_TEXT Select x).Count)
        Dim intSystemsRemoved As Integer = ((From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_REMOVED_TEXT Select x).Count)
        Dim intSystemsParked As Integer = ((From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_PARKED_TEXT Select x).Count)
        Dim intSystemsUnparked As Integer = ((From x In xComparison.Elements("Systems").Elements("System").Elements("Change") Where x.Value = CHANGE_UNPARKED_TEXT Select x).Count)

        intSystemsAdded += ((From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_ADDED_TEXT Select x).Count)
        intSystemsChanged += ((From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_CHANGED_TEXT Select x).Count)
        intSystemsRemoved += ((From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_REMOVED_TEXT Select x).Count)
        intSystemsParked += ((From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_PARKED_TEXT Select x).Count)
        intSystemsUnparked += ((From x In xComparison.Elements("Prelims").Elements("Prelim").Elements("Change") Where x.Value = CHANGE_UNPARKED_TEXT Select x).Count)

        ' The empty string content makes the element serialise as an open and close pair rather
        ' than a self-closing tag, even if no count is added below.
        Dim xSummaryDoc As New XElement("Summary", "")

        ' Zero counts get no element, so an unchanged project yields an empty Summary and readers
        ' must treat a missing child as zero.
        If intSystemsAdded > 0 Then xSummaryDoc.Add(New XElement("Added", intSystemsAdded))
        If intSystemsChanged > 0 Then xSummaryDoc.Add(New XElement("Changed", intSystemsChanged))
        If intSystemsRemoved > 0 Then xSummaryDoc.Add(New XElement("Removed", intSystemsRemoved))
        If intSystemsParked > 0 Then xSummaryDoc.Add(New XElement("Parked", intSystemsParked))
        If intSystemsUnparked > 0 Then xSummaryDoc.Add(New XElement("Unparked", intSystemsUnparked))

        xComparison.Add(xSummaryDoc)
    End Sub

    ''' <summary>
    ''' Classifies one system from its two label snapshots. A system present only in the first
    ''' snapshot matches none of the branches, so Nothing is returned for it, and a newly present
    ''' system that is excluded also yields Nothing.
    ''' </summary>
    Private Shared Function CompareSystemEntityXML(objEntityID As Guid, xFirstLabelSystem As XElement, xSecondLabelSystem As XElement) As XElement
        ' Returns XElement or Nothing depending on change status and whether the sysem is not excluded
        Dim xChangedSystem As XElement = Nothing

        'Check if system is available

        If xFirstLabelSystem Is Nothing And xSecondLabelSystem Is Nothing Then
            Return Nothing
        ElseIf xFirstLabelSystem Is Nothing And Not xSecondLabelSystem Is Nothing Then
            'New System detected
            If Not CBool(xSecondLabelSystem.Elements("isExcluded").Value) Then
                ' The isExcluded text is converted with CBool, so text that does not convert to a
                ' Boolean throws InvalidCastException.
                xChangedSystem = GetSystemAddedXML(objEntityID, xSecondLabelSystem)
            End If
        End If
        ' This is a separate If rather than an ElseIf; the cases above need the first snapshot
        ' missing and this one needs both present, so at most one of them runs.
        If Not xFirstLabelSystem Is Nothing And Not xSecondLabelSystem Is Nothing Then
            'Both systems are available - check if excluded
            Dim blnFirstLabelSystemHidden As Boolean = xFirstLabelSystem.Elements("isExcluded").Value
            ' Both flags are converted implicitly from the isExcluded text, in the same way as
            ' CBool, so text that is not a Boolean string throws InvalidCastException.
            Dim blnSecondLabelSystemHidden As Boolean = xSecondLabelSystem.Elements("isExcluded").Value
            ' Exclusion changes map to add and remove: hidden then visible reports the second
            ' snapshot as added, visible then hidden reports the first as removed, and only two
            ' visible snapshots get the two-version comparison element.
            If blnFirstLabelSystemHidden And blnSecondLabelSystemHidden Then
                ' System hidden no changes
                Return Nothing
            ElseIf blnFirstLabelSystemHidden And Not blnSecondLabelSystemHidden Then
                'System has be re-enabled
                xChangedSystem = GetSystemAddedXML(objEntityID, xSecondLabelSystem)
            ElseIf Not blnFirstLabelSystemHidden And blnSecondLabelSystemHidden Then
                'System is hidden
                xChangedSystem = GetSystemDeletedXML(objEntityID, xFirstLabelSystem)
            ElseIf Not blnFirstLabelSystemHidden And Not blnSecondLabelSystemHidden Then
                'Compare system XML
                xChangedSystem = GetSystemComparisonXML(xFirstLabelSystem, xSecondLabelSystem)
            End If
        End If

        Return xChangedSystem
    End Function

    ''' <summary>
    ''' Only a pos 2 Version is written, since an added system has no first snapshot. The Value axis
    ''' property returns the first matching element's text, or Nothing when none exists, and an
    ''' embedded Nothing leaves the element empty rather than failing.
    ''' </summary>
    Private Shared Function GetSystemAddedXML(objEntityID As Guid, xSecondLabelSystem As XElement) As XElement

        Dim xSystem As XElement = <System id=<%= objEntityID.ToString() %>>
                                      <Change><%= CHANGE_ADDED_TEXT %></Change>
                                      <Version pos="2">
                                          <Notation><%= xSecondLabelSystem.Elements("CawsNot").Value %></Notation>
                                          <Title><%= xSecondLabelSystem.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                          <LastModifiedDate><%= xSecondLabelSystem.Elements("lastModifiedDate").Value %></LastModifiedDate>
                                          <LastModifiedUser><%= xSecondLabelSystem.Elements("lastModifiedUserID").Value %></LastModifiedUser>
                                      </Version>
                                  </System>

        Return xSystem

    End Function

    ''' <summary>
    ''' Mirror of the added element for a system hidden in the second snapshot: the Change is
    ''' removed and only the pos 1 Version, read from the first snapshot, is written.
    ''' </summary>
    Private Shared Function GetSystemDeletedXML(objEntityID As Guid, xFirstLabelSystem As XElement) As XElement

        Dim xSystem As XElement = <System id=<%= objEntityID.ToString() %>>
                                      <Change><%= CHANGE_REMOVED_TEXT %></Change>
                                      <Version pos="1">
                                          <Notation><%= xFirstLabelSystem.Elements("CawsNot").Value %></Notation>
                                          <Title><%= xFirstLabelSystem.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                          <LastModifiedDate><%= xFirstLabelSystem.Elements("lastModifiedDate").Value %></LastModifiedDate>
                                          <LastModifiedUser><%= xFirstLabelSystem.Elements("lastModifiedUserID").Value %></LastModifiedUser>
                                      </Version>
                                  </System>

        Return xSystem
    End Function

    ''' <summary>
    ''' Change is left empty on purpose; SetSystemChangedStatus later fills only an empty Change
    ''' from the entity statuses. The id comes from the first snapshot's ID text, and the status
    ''' pass finds this element only if that text equals Guid.ToString() of the system, which is
    ''' lowercase with hyphens.
    ''' </summary>
    Public Shared Function GetSystemComparisonXML(xFirstLabelSystem As XElement, xSecondLabelSystem As XElement) As XElement
        Dim xSystem As XElement = <System id=<%= xFirstLabelSystem.Elements("ID").Value %>>
                                      <Change></Change>
                                      <Version pos="1">
                                          <Notation><%= xFirstLabelSystem.Elements("CawsNot").Value %></Notation>
                                          <Title><%= xFirstLabelSystem.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                          <LastModifiedDate><%= xFirstLabelSystem.Elements("lastModifiedDate").Value %></LastModifiedDate>
                                          <LastModifiedUser><%= xFirstLabelSystem.Elements("lastModifiedUserID").Value %></LastModifiedUser>
                                      </Version>
                                      <Version pos="2">
                                          <Notation><%= xSecondLabelSystem.Elements("CawsNot").Value %></Notation>
                                          <Title><%= xSecondLabelSystem.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                          <LastModifiedDate><%= xSecondLabelSystem.Elements("lastModifiedDate").Value %></LastModifiedDate>
                                          <LastModifiedUser><%= xSecondLabelSystem.Elements("lastModifiedUserID").Value %></LastModifiedUser>
                                      </Version>
                                  </System>

        Return xSystem
    End Function

    ''' <summary>
    ''' Finds the System element whose id attribute matches and takes its Change children as a
    ''' sequence; FirstOrDefault yields Nothing when no System matches, and the method then does
    ''' nothing. Reading or setting Value on that sequence acts on its first Change element.
    ''' Elements already marked added or removed keep their text because only an empty Change is
    ''' filled.
    ''' </summary>
    Private Shared Sub SetSystemChangedStatus(ByRef xComparison As XElement, objEntityID As Guid)

        Dim xChilden = From s In xComparison.Elements("System") Where s.@id = objEntityID.ToString() Select s.Elements("Change")

        Dim xAddChange As IEnumerable(Of XElement) = xChilden.FirstOrDefault
        Dim bolIsChanged As Boolean = False

        If xAddChange IsNot Nothing Then
            If String.IsNullOrEmpty(xAddChange.Value) Then
                'Every entity must be 'unchanged' for an unchanged status
                'Get Entity change status
                Dim xEntityChanges = xComparison.Elements("System").Elements("Comparison").Where(Function(e) e.Elements("System").Elements("ID").Value = objEntityID.ToString()).ToList.Elements("Entities").Elements("Entity").Elements("Change")

                ' The statuses come from Entity elements under the matching Comparison's Entities.
                ' Any status other than unchanged, including editedtitle, parked and unparked,
                ' makes the system changed; with no entity statuses the loop does not run and the
                ' result is unchanged. For example, the statuses unchanged, parked give changed.
                Dim lstEntityChangeStatus = (From c In xEntityChanges Select c).ToList()
                For Each objChange In lstEntityChangeStatus
                    If objChange.Value <> CHANGE_UNCHANGED_TEXT Then
                        bolIsChanged = True
                        Exit For
                    End If
                Next
                If bolIsChanged Then
                    xAddChange.Value = CHANGE_CHANGED_TEXT
                Else
                    xAddChange.Value = CHANGE_UNCHANGED_TEXT
                End If


            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Covers non-preliminary worksections. Each project worksection is paired with the same ID in
    ''' each label's worksection list, classified, and, if an element results, given a Comparison
    ''' subtree; its Change is then filled and progress is reported. The delegate is invoked without
    ''' a check, so a Nothing delegate throws NullReferenceException once the first worksection is
    ''' processed.
    ''' </summary>
    Public Shared Function CompareWorksections(objSpecification As Specification, objFirstLabel As Label, objSecondLabel As Label, bIncludeEntityContent As Boolean, dlgReportComparisonProgress As ReportComparisonProgress) As XElement
        'Get unique list of systems in first label and second label (if supplied)
        Dim bolIncludeAllWorksections As Boolean = True
        ' Passing True selects worksections reached through entities whose type is not
        ' Preliminary, keeping this list apart from the one ComparePrelims builds.
        Dim lstFirstLabelUniqueWorksections As List(Of ClassificationItem) = GetUniqueListOfWorksectionsInLabel(objFirstLabel, bolIncludeAllWorksections)
        Dim lstSecondLabelUniqueWorksections As New List(Of ClassificationItem)

        ' A Nothing second label means the first label is compared with the current project data;
        ' the second list then stays empty and the project list is used for lookups instead.
        If Not objSecondLabel Is Nothing Then
            lstSecondLabelUniqueWorksections = GetUniqueListOfWorksectionsInLabel(objSecondLabel, bolIncludeAllWorksections)
        End If

        Dim xWorksectionComparison As New XElement("WorkSections", "")
        'Get all worksections in project
        Dim lstWorkSections As New List(Of ClassificationItem)
        ' Only groups whose IsPrelim is False contribute; their subgroups and worksections are
        ' gathered with the True argument, and the list order sets the order of elements in the
        ' output and of progress calls.
        For Each objPrelim In objSpecification.GetGroups()
            If Not objPrelim.IsPrelim Then
                For Each objSubGroup In objPrelim.GetSubGroups(True)
                    For Each objWorksection In objSubGroup.GetWorkSections(True)
                        lstWorkSections.Add(objWorksection)
                    Next
                Next
            End If
        Next

        ' The total passed to the progress delegate; with ten worksections the calls run from (1,
        ' 10) to (10, 10).
        Dim intWorkSectionCount As Integer = lstWorkSections.Count
        Dim intWorksectionIndex As Integer = 0

        For Each objWorkSection In lstWorkSections
            'Get first version work section
            Dim objWorksectionID As Guid = objWorkSection.ClassificationItemID
            ' Nothing here means no entity in the first label hangs under this worksection, which
            ' the classification treats as a new worksection.
            Dim objFirstLabelSystem As ClassificationItem = (From ws In lstFirstLabelUniqueWorksections
             Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault

            Dim objSecondLabelSystem As ClassificationItem = Nothing

            'Get corresponding Version 2 Work Section
            If Not objSecondLabel Is Nothing Then
                objSecondLabelSystem = (From ws In lstSecondLabelUniqueWorksections
                Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault

            Else
                ' The project list always contains the worksection being iterated, so in the
                ' current-data mode the second side is never Nothing; a worksection absent from
                ' the first label is then reported as added unless excluded.
                objSecondLabelSystem = (From ws In lstWorkSections
                Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault

            End If

            'Within Work section entities
            Dim xChangedWorkSection As XElement = CompareWorksectionClassificationItems(objWorksectionID, objFirstLabelSystem, objSecondLabelSystem)
            'Add work section comparison XML
            If Not xChangedWorkSection Is Nothing Then
                Dim xWorksectionComparisonXML As XElement = Nothing
                ' The Comparison subtree is built for both added and compared elements, so an
                ' added worksection also carries its entity comparison.
                If Not objSecondLabel Is Nothing Then
                    'Compare between two revisions
                    xWorksectionComparisonXML = CompareWorksectionRevisionLabels(objSpecification, objWorkSection, objFirstLabel, objSecondLabel)
                Else
                    'Compare back to current project data
                    xWorksectionComparisonXML = CompareWorksectionToRevisionLabel(objSpecification, objWorkSection, objFirstLabel)
                End If

                xChangedWorkSection.Add(xWorksectionComparisonXML)
                xWorksectionComparison.Add(xChangedWorkSection)
            End If
            ' Runs before the Entities removal below because it reads the entity statuses from the
            ' Comparison just attached. It is called for every worksection; when none was added,
            ' no element matches and nothing changes.
            SetWorksectionChangedStatus(xWorksectionComparison, objWorksectionID)

            ' Descendants is taken over the whole result, so each pass strips Entities from every
            ' worksection added so far. The Summary was already built by AddChangeSummary and the
            ' Change already filled, so both survive the removal.
            If Not bIncludeEntityContent Then
                'Remove Entity XML
                xWorksectionComparison.Descendants("Entities").Remove()
            End If

            intWorksectionIndex += 1
            ' Progress is reported after the worksection's XML is complete; the index is
            ' one-based.
            dlgReportComparisonProgress(intWorksectionIndex, intWorkSectionCount, String.Format("Worksections: {0}", objWorkSection.Title))

        Next

        Return xWorksectionComparison
    End Function

    ''' <summary>
    ''' Unlike the system version, only a hidden-to-visible pair is reported as added; every other
    ''' pair present in both, including both excluded and visible-to-hidden, gets the two-version
    ''' element, with its Change filled later from the entity statuses. A worksection found only in
    ''' the first list yields Nothing.
    ''' </summary>
    Private Shared Function CompareWorksectionClassificationItems(objWorksectionID As Guid, objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement
        Dim xChangedWorkSection As XElement = Nothing

        'Check if system is available

        If objFirstWorksection Is Nothing And objSecondWorksection Is Nothing Then
            Return Nothing
        ElseIf objFirstWorksection Is Nothing And Not objSecondWorksection Is Nothing Then
            'New System detected
            If Not objSecondWorksection.Excluded Then
                ' A new worksection that is excluded in the second list yields Nothing and is left
                ' out of the report.
                xChangedWorkSection = GetWorksectionAddedXML(objWorksectionID, objSecondWorksection)
            End If
        End If
        If Not objFirstWorksection Is Nothing And Not objSecondWorksection Is Nothing Then
            'Both systems are available - check if excluded
            Dim blnFirstLabelWorksectionHidden As Boolean = objFirstWorksection.Excluded
            Dim blnSecondLabelWorksectionHidden As Boolean = objSecondWorksection.Excluded
            If blnFirstLabelWorksectionHidden And Not blnSecondLabelWorksectionHidden Then
                'System has be re-enabled
                xChangedWorkSection = GetWorksectionAddedXML(objWorksectionID, objSecondWorksection)
            Else
                'Compare system XML
                xChangedWorkSection = GetWorksectionComparisonXML(objFirstWorksection, objSecondWorksection)
            End If
        End If

        Return xChangedWorkSection
    End Function

    ''' <summary>
    ''' The LastModified elements stay empty because a ClassificationItem supplies only the notation
    ''' and title used here.
    ''' </summary>
    Private Shared Function GetWorksectionAddedXML(objWorksectionID As Guid, objSecondWorksection As ClassificationItem) As XElement
        Dim xChangedWorkSection As XElement = <Worksection id=<%= objWorksectionID.ToString() %>>
                                                  <Change><%= CHANGE_ADDED_TEXT %></Change>
                                                  <Version pos="2">
                                                      <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                                                      <Title><%= objSecondWorksection.Title %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                              </Worksection>

        Return xChangedWorkSection
    End Function

    ''' <summary>
    ''' Change is left empty so SetWorksectionChangedStatus can derive it; the id is
    ''' ClassificationItemID.ToString(), the same form the status pass compares against.
    ''' </summary>
    Public Shared Function GetWorksectionComparisonXML(objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement
        Dim xChangedWorksection As XElement = <Worksection id=<%= objFirstWorksection.ClassificationItemID.ToString() %>>
                                                  <Change></Change>
                                                  <Version pos="1">
                                                      <Notation><%= objFirstWorksection.CAWSNotation %></Notation>
                                                      <Title><%= objFirstWorksection.Title %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                                  <Version pos="2">
                                                      <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                                                      <Title><%= objSecondWorksection.Title %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                              </Worksection>

        Return xChangedWorksection

    End Function

    ''' <summary>
    ''' Only fills a Change that is still empty. Added entries keep their status. The status is
    ''' removed when there are entity changes and every one is removed, changed when any is not
    ''' unchanged, and unchanged otherwise.
    ''' </summary>
    Private Shared Sub SetWorksectionChangedStatus(ByRef xComparison As XElement, objWorksectionID As Guid)

        ' Looks up the worksection element by id; an unmatched id gives Nothing from
        ' FirstOrDefault and the method ends without changes.
        Dim xChilden = From s In xComparison.Elements("Worksection") Where s.@id = objWorksectionID.ToString() Select s.Elements("Change")

        Dim xAddChange As IEnumerable(Of XElement) = xChilden.FirstOrDefault
        Dim bolIsChanged As Boolean = False
        ' The starting True is replaced before it is read, by whether any entity statuses were
        ' found.
        Dim bIsRemoved As Boolean = True

        If xAddChange IsNot Nothing Then
            If String.IsNullOrEmpty(xAddChange.Value) Then

                'Every entity must be 'unchanged' or 'removed' for an unchanged/removed status
                'Get Entity change status
                Dim xEntityChanges = xComparison.Elements("Worksection").Elements("Comparison").Where(Function(e) e.Elements("Worksection").Elements("ID").Value = objWorksectionID.ToString()).ToList.Elements("Entities").Elements("Entity").Elements("Change")

                ' Statuses are taken from the Comparison whose Worksection/ID text equals the id;
                ' GetWorksectionComparisonRoot writes that ID from a Guid, whose text form matches
                ' Guid.ToString().
                Dim lstEntityChangeStatus = (From c In xEntityChanges Select c).ToList()
                ' The loop stops at an entry that is not unchanged once removed is ruled out. With
                ' no entries, the status is unchanged.
                bIsRemoved = lstEntityChangeStatus.Count > 0
                ' Worked trace: removed, unchanged. The first entry keeps bIsRemoved True and sets
                ' bolIsChanged; the second clears bIsRemoved, so the result is changed. With
                ' removed, removed both flags stay True and removed wins. With unchanged,
                ' unchanged neither flag is set and the result is unchanged.
                For Each objChange In lstEntityChangeStatus
                    If bIsRemoved Then
                        ' CStr on an XElement uses its explicit string conversion, which yields
                        ' the element's Value, so this tests the same text as the Value check
                        ' below.
                        If CStr(objChange) <> CHANGE_REMOVED_TEXT Then
                            'Cannot have a removed work section if entity has not be removed
                            bIsRemoved = False
                        End If
                    End If
                    If objChange.Value <> CHANGE_UNCHANGED_TEXT Then
                        bolIsChanged = True
                        If Not bIsRemoved Then Exit For
                    End If
                Next
                If bIsRemoved Then
                    xAddChange.Value = CHANGE_REMOVED_TEXT

                Else
                    If bolIsChanged Then
                        xAddChange.Value = CHANGE_CHANGED_TEXT
                    Else
                        xAddChange.Value = CHANGE_UNCHANGED_TEXT
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as CompareWorksections for preliminaries: the label lists keep only
    ''' Preliminary-type entities, the project list takes groups where IsPrelimOrEditableWorksection
    ''' is True, and the output uses Prelims and Prelim elements. The progress text still reads
    ''' Worksections.
    ''' </summary>
    Public Shared Function ComparePrelims(objSpecification As Specification, objFirstLabel As Label, objSecondLabel As Label, bIncludeEntityContent As Boolean, dlgReportComparisonProgress As ReportComparisonProgress) As XElement
        'Get unique list of systems in first label and second label (if supplied)

        Dim lstFirstLabelUniqueWorksections As List(Of ClassificationItem) = GetUniqueListOfWorksectionsInLabel(objFirstLabel)
        Dim lstSecondLabelUniqueWorksections As New List(Of ClassificationItem)

        If Not objSecondLabel Is Nothing Then
            lstSecondLabelUniqueWorksections = GetUniqueListOfWorksectionsInLabel(objSecondLabel)
        End If

        Dim xWorksectionComparison As New XElement("Prelims", "")
        'Get all worksections in project
        Dim lstWorkSections As New List(Of ClassificationItem)
        For Each objPrelim In objSpecification.GetGroups()
            If objPrelim.IsPrelimOrEditableWorksection Then
                For Each objSubGroup In objPrelim.GetSubGroups(True)
                    For Each objWorksection In objSubGroup.GetWorkSections(True)
                        lstWorkSections.Add(objWorksection)
                    Next
                Next
            End If
        Next

        Dim intWorkSectionCount As Integer = lstWorkSections.Count
        Dim intWorksectionIndex As Integer = 0

        For Each objWorkSection In lstWorkSections
            'Get first version work section
            Dim objWorksectionID As Guid = objWorkSection.ClassificationItemID
            Dim objFirstLabelSystem As ClassificationItem = (From ws In lstFirstLabelUniqueWorksections
             Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault

            Dim objSecondLabelSystem As ClassificationItem = Nothing
            'Get corresponding Version 2 Work Section
            If Not objSecondLabel Is Nothing Then
                objSecondLabelSystem = (From ws In lstSecondLabelUniqueWorksections
                Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault
            Else
                ' As for worksections, the project list always contains the current item, so in
                ' current-data mode the second side is never Nothing.
                objSecondLabelSystem = (From ws In lstWorkSections
                Where ws.ClassificationItemID = objWorksectionID).FirstOrDefault
            End If

            'Within Work section entities
            Dim xChangedWorkSection As XElement = ComparePrelimClassificationItems(objWorksectionID, objFirstLabelSystem, objSecondLabelSystem)
            'Add work section comparison XML
            If Not xChangedWorkSection Is Nothing Then
                Dim xWorksectionComparisonXML As XElement = Nothing
                If Not objSecondLabel Is Nothing Then
                    'Compare between two revisions
                    xWorksectionComparisonXML = ComparePrelimRevisionLabels(objSpecification, objWorkSection, objFirstLabel, objSecondLabel)
                Else
                    'Compare back to current project data
                    xWorksectionComparisonXML = ComparePrelimToRevisionLabel(objSpecification, objWorkSection, objFirstLabel)
                End If
                xChangedWorkSection.Add(xWorksectionComparisonXML)
                xWorksectionComparison.Add(xChangedWorkSection)
            End If

            ' Must run before the Entities removal below, because the status is read from the
            ' entity Change elements.
            SetPrelimChangedStatus(xWorksectionComparison, objWorksectionID)

            If Not bIncludeEntityContent Then
                'Remove Entity XML
                xWorksectionComparison.Descendants("Entities").Remove()
            End If

            intWorksectionIndex += 1
            dlgReportComparisonProgress(intWorksectionIndex, intWorkSectionCount, String.Format("Worksections: {0}", objWorkSection.Title))

        Next

        Return xWorksectionComparison
    End Function

    ''' <summary>
    ''' Builds the distinct worksections that a label's entities belong to, found as the parent of
    ''' each entity's primary classification item. The flag chooses the entity set: True keeps
    ''' entities whose type is not Preliminary, False keeps only Preliminary ones. A Nothing label
    ''' gives an empty list, and entities missing any link in the chain are skipped.
    ''' </summary>
    Private Shared Function GetUniqueListOfWorksectionsInLabel(objLabel As Label, Optional IncludeAllWorksections As Boolean = False) As List(Of ClassificationItem)
        Dim lstUniqueWorksection As New List(Of ClassificationItem)
        If objLabel IsNot Nothing Then
            Try
                Dim lstEntitiesInLabel As List(Of LabelLinkInfo) = Nothing
                If IncludeAllWorksections = True Then
                    'Filter entities that are not a preliminary
                    lstEntitiesInLabel = objLabel.Entities().Where(Function(s) (s.EntityLink IsNot Nothing AndAlso s.EntityLink.Type <> Entity.enumEntityType.Preliminary)).ToList()
                Else
                    'Filter to only show preliminaries
                    lstEntitiesInLabel = objLabel.Entities().Where(Function(s) (s.EntityLink IsNot Nothing AndAlso s.EntityLink.Type = Entity.enumEntityType.Preliminary)).ToList()
                End If

                For Each objEntity As LabelLinkInfo In lstEntitiesInLabel
                    Dim objWorksection As ClassificationItem = Nothing
                    With objEntity
                        If .EntityLink IsNot Nothing Then
                            If Not .EntityLink.PrimaryClassificationItem Is Nothing Then
                                If Not .EntityLink.PrimaryClassificationItem.ParentClassificationItem Is Nothing Then
                                    objWorksection = .EntityLink.PrimaryClassificationItem.ParentClassificationItem
                                End If
                            End If
                        End If
                    End With

                    If objWorksection IsNot Nothing Then
                        Dim bolAddToList As Boolean = True
                        ' Duplicates are detected by ClassificationItemID with a linear scan of
                        ' the list so far, so the first entity seen decides which object is kept;
                        ' e.g. three entities under worksection A and one under B give the list A,
                        ' B.
                        For Each item In lstUniqueWorksection
                            If item.ClassificationItemID = objWorksection.ClassificationItemID Then
                                bolAddToList = False
                                Exit For
                            End If
                        Next
                        If bolAddToList Then
                            lstUniqueWorksection.Add(objWorksection)

                        End If
                    End If
                Next
            Catch ex As Exception
                ' Throw with no operand rethrows the same exception with its stack trace, so the
                ' Try block changes no behaviour.
                Throw

            End Try
        End If


        Return lstUniqueWorksection
    End Function

    ''' <summary>
    ''' Same rules as the worksection version but producing Prelim elements: only hidden-to-visible
    ''' counts as added, any other pair present in both is compared, and a first-only item yields
    ''' Nothing.
    ''' </summary>
    Private Shared Function ComparePrelimClassificationItems(objPrelimID As Guid, objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement
        Dim xChangedWorksection As XElement = Nothing

        'Check if system is available

        If objFirstWorksection Is Nothing And objSecondWorksection Is Nothing Then
            Return Nothing
        ElseIf objFirstWorksection Is Nothing And Not objSecondWorksection Is Nothing Then
            'New System detected
            If Not objSecondWorksection.Excluded Then
                xChangedWorksection = GetPrelimAddedXML(objPrelimID, objSecondWorksection)
            End If
        End If
        If Not objFirstWorksection Is Nothing And Not objSecondWorksection Is Nothing Then
            'Both systems are available - check if excluded
            Dim blnFirstLabelWorksectionHidden As Boolean = objFirstWorksection.Excluded
            Dim blnSecondLabelWorksectionHidden As Boolean = objSecondWorksection.Excluded
            If blnFirstLabelWorksectionHidden And Not blnSecondLabelWorksectionHidden Then
                'System has be re-enabled
                xChangedWorksection = GetPrelimAddedXML(objPrelimID, objSecondWorksection)
            Else
                'Compare system XML
                xChangedWorksection = GetPrelimComparisonXML(objFirstWorksection, objSecondWorksection)
            End If
        End If

        Return xChangedWorksection
    End Function

    Private Shared Function GetPrelimAddedXML(objPrelimID As Guid, objSecondWorksection As ClassificationItem) As XElement
        Dim xChangedWorkSection As XElement = <Prelim id=<%= objPrelimID.ToString() %>>
                                                  <Change><%= CHANGE_ADDED_TEXT %></Change>
                                                  <Version pos="2">
                                                      <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                                                      <Title><%= objSecondWorksection.Title %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                              </Prelim>

        Return xChangedWorkSection
    End Function

    ''' <summary>
    ''' Builds a removed Prelim with only the pos 1 Version from the first item; LastModified
    ''' elements stay empty as in the added form.
    ''' </summary>
    Private Shared Function GetPrelimDeletedXML(objPrelimID As Guid, objFirstWorksection As ClassificationItem) As XElement
        Dim xChangedWorkSection As XElement = <Prelim id=<%= objPrelimID.ToString() %>>
                                                  <Change><%= CHANGE_REMOVED_TEXT %></Change>
                                                  <Version pos="1">
                                                      <Notation><%= objFirstWorksection.CAWSNotation %></Notation>
                                                      <Title><%= objFirstWorksection.Title %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                              </Prelim>

        Return xChangedWorkSection
    End Function
    ''' <summary>
    ''' Returns XElement of comparison between objFirstWorksection (first version) and objSecondWorksection (second version)
    ''' </summary>
    ''' <returns>XELEMENT</returns>
    Public Shared Function GetPrelimComparisonXML(objFirstWorksection As ClassificationItem, objSecondWorksection As ClassificationItem) As XElement
        ' Both titles have the notation appended in parentheses, so a title T with notation N
        ' appears as T (N), matching the title GetPrelimComparisonRoot writes.
        Dim xChangedWorksection As XElement = <Prelim id=<%= objFirstWorksection.ClassificationItemID.ToString() %>>
                                                  <Change></Change>
                                                  <Version pos="1">
                                                      <Notation><%= objFirstWorksection.CAWSNotation %></Notation>
                                                      <Title><%= String.Format("{0} ({1})", objFirstWorksection.Title, objFirstWorksection.CAWSNotation) %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                                  <Version pos="2">
                                                      <Notation><%= objSecondWorksection.CAWSNotation %></Notation>
                                                      <Title><%= String.Format("{0} ({1})", objSecondWorksection.Title, objSecondWorksection.CAWSNotation) %></Title>
                                                      <LastModifiedDate></LastModifiedDate>
                                                      <LastModifiedUser></LastModifiedUser>
                                                  </Version>
                                              </Prelim>

        Return xChangedWorksection

    End Function

    ''' <summary>
    ''' Same derivation as SetWorksectionChangedStatus, reading statuses from the Comparison whose
    ''' Prelim/ID matches the id: removed when every one of at least one entity status is removed,
    ''' changed when any is not unchanged, unchanged otherwise, and only an empty Change is filled.
    ''' </summary>
    Private Shared Sub SetPrelimChangedStatus(ByRef xComparison As XElement, objPrelimID As Guid)

        Dim xChilden = From s In xComparison.Elements("Prelim") Where s.@id = objPrelimID.ToString() Select s.Elements("Change")

        Dim xAddChange As IEnumerable(Of XElement) = xChilden.FirstOrDefault
        Dim bolIsChanged As Boolean = False
        Dim bIsRemoved As Boolean = True

        If xAddChange IsNot Nothing Then
            If String.IsNullOrEmpty(xAddChange.Value) Then
                'Every entity must be 'unchanged' or 'removed' for an unchanged/removed status
                'Get Entity change status
                Dim xEntityChanges = xComparison.Elements("Prelim").Elements("Comparison").Where(Function(e) e.Elements("Prelim").Elements("ID").Value = objPrelimID.ToString()).ToList.Elements("Entities").Elements("Entity").Elements("Change")

                Dim lstEntityChangeStatus = (From c In xEntityChanges Select c).ToList()
                ' As in the worksection version, this stops at an entry that is not unchanged once
                ' removed is ruled out. With no entries, the status is unchanged.
                bIsRemoved = lstEntityChangeStatus.Count > 0
                ' Trace: removed, parked gives changed, since the second entry clears bIsRemoved
                ' and both entries differ from unchanged; the Exit For then skips any later
                ' entries.
                For Each objChange In lstEntityChangeStatus
                    If bIsRemoved Then
                        If CStr(objChange) <> CHANGE_REMOVED_TEXT Then
                            'Cannot have a removed work section if entity has not be removed
                            bIsRemoved = False
                        End If
                    End If
                    If objChange.Value <> CHANGE_UNCHANGED_TEXT Then
                        bolIsChanged = True
                        If Not bIsRemoved Then Exit For
                    End If
                Next
                If bIsRemoved Then
                    xAddChange.Value = CHANGE_REMOVED_TEXT

                Else
                    If bolIsChanged Then
                        xAddChange.Value = CHANGE_CHANGED_TEXT
                    Else
                        xAddChange.Value = CHANGE_UNCHANGED_TEXT
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds the Comparison for one worksection against the current data: the header element, a
    ''' Labels block whose second label is Today, the Entities from CompareEntities, then the
    ''' Summary, which must come last because AddChangeSummary reads the Entities already added.
    ''' Throw rethrows any failure unchanged.
    ''' </summary>
    Public Shared Function CompareWorksectionToRevisionLabel(objSpecification As Specification, objWorksection As ClassificationItem, objLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetWorksectionComparisonRoot(objWorksection)
            xComparisonRoot.Add(GetLabelInfoXML(objLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objWorksection, objLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Two-label form of the same Comparison; the second label supplies the pos 2 label details and
    ''' the second entity snapshot.
    ''' </summary>
    Public Shared Function CompareWorksectionRevisionLabels(objSpecification As Specification, objWorksection As ClassificationItem, objFirstLabel As Label, objSecondLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetWorksectionComparisonRoot(objWorksection)
            xComparisonRoot.Add(GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objWorksection, objFirstLabel, objSecondLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The ID is embedded as a Guid and LINQ to XML writes it with ToString(), which is the
    ''' lowercase hyphenated form the status methods compare with.
    ''' </summary>
    Private Shared Function GetWorksectionComparisonRoot(objPrelim As ClassificationItem) As XElement
        Dim xComparisonRoot As New XElement("Comparison", "")
        Dim xWorkSection As XElement = <Worksection>
                                           <ID><%= objPrelim.ClassificationItemID %></ID>
                                           <Title><%= objPrelim.Title %></Title>
                                       </Worksection>

        xComparisonRoot.Add(xWorkSection)
        Return xComparisonRoot
    End Function

    ''' <summary>
    ''' Prelim form of the current-data comparison; the header comes from GetPrelimComparisonRoot
    ''' and the entity list from the ClassificationItem overload of CompareEntities.
    ''' </summary>
    Public Shared Function ComparePrelimToRevisionLabel(objSpecification As Specification, objPrelim As ClassificationItem, objLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetPrelimComparisonRoot(objPrelim)
            xComparisonRoot.Add(GetLabelInfoXML(objLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objPrelim, objLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function ComparePrelimRevisionLabels(objSpecification As Specification, objPrelim As ClassificationItem, objFirstLabel As Label, objSecondLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetPrelimComparisonRoot(objPrelim)
            xComparisonRoot.Add(GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objPrelim, objFirstLabel, objSecondLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the worksection header, the Title carries the notation in parentheses, matching the
    ''' Prelim titles written by GetPrelimComparisonXML.
    ''' </summary>
    Private Shared Function GetPrelimComparisonRoot(objPrelim As ClassificationItem) As XElement
        Dim xComparisonRoot As New XElement("Comparison", "")
        Dim xPrelim As XElement = <Prelim>
                                      <ID><%= objPrelim.ClassificationItemID %></ID>
                                      <Title><%= String.Format("{0} ({1})", objPrelim.Title, objPrelim.CAWSNotation) %></Title>
                                  </Prelim>

        xComparisonRoot.Add(xPrelim)
        Return xComparisonRoot
    End Function

    ''' <summary>
    ''' Descendants gathers Ent elements at any depth of the revision XML, so nested entities are
    ''' compared too.
    ''' </summary>
    Public Shared Function CompareEntities(objSpecification As Specification, objPrelim As ClassificationItem, objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim lstEntitiesXML As List(Of XElement) = (From x In objPrelim.GetWorksectionXMLForRevision.Root.Descendants("Ent") Select x).ToList
        Return CompareEntities(objSpecification, lstEntitiesXML, objFirstLabel, objSecondLabel)

    End Function

    ''' <summary>
    ''' System form of the current-data comparison, following the same header, labels, entities,
    ''' summary order.
    ''' </summary>
    Public Shared Function CompareSystemToRevisionLabel(objSpecification As Specification, objSystem As SystemEntity, objLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetSystemComparisonRoot(objSystem)
            xComparisonRoot.Add(GetLabelInfoXML(objLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objSystem, objLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function CompareSystemRevisionLabels(objSpecification As Specification, objSystem As SystemEntity, objFirstLabel As Label, objSecondLabel As Label) As XElement
        Try
            Dim xComparisonRoot As XElement = GetSystemComparisonRoot(objSystem)
            xComparisonRoot.Add(GetLabelInfoXML(objFirstLabel, objSecondLabel))
            xComparisonRoot.Add(CompareEntities(objSpecification, objSystem, objFirstLabel, objSecondLabel))
            AddChangeSummary(xComparisonRoot)
            Return xComparisonRoot
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The header ID is the system's EntityID and the title its full clause title; this is the
    ''' System/ID that SetSystemChangedStatus matches on.
    ''' </summary>
    Private Shared Function GetSystemComparisonRoot(objSystem As SystemEntity) As XElement
        Dim xComparisonRoot As New XElement("Comparison", "")
        Dim xSystem As XElement = <System>
                                      <ID><%= objSystem.EntityID %></ID>
                                      <Title><%= objSystem.ClauseTitleFull %></Title>
                                  </System>

        xComparisonRoot.Add(xSystem)
        Return xComparisonRoot
    End Function

    ''' <summary>
    ''' Reads only Ent elements exactly two Ents levels below the root; entities at any other depth
    ''' are not compared.
    ''' </summary>
    Public Shared Function CompareEntities(objSpecification As Specification, objSystem As SystemEntity, objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim lstEntitiesXML As List(Of XElement) = (From x In objSystem.GetSystemXMLForRevision.Root.Elements("Ents").Elements("Ents").Elements("Ent") Select x).ToList
        Return CompareEntities(objSpecification, lstEntitiesXML, objFirstLabel, objSecondLabel)

    End Function

    ''' <summary>
    ''' Label pos 1 always describes the first label, which must not be Nothing. Pos 2 is the second
    ''' label or, when there is none, a Label with istoday set and only the Today text, without id
    ''' or other details.
    ''' </summary>
    Private Shared Function GetLabelInfoXML(objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim xLabels As New XElement("Labels", "")
        xLabels.Add(<Label pos="1" id=<%= objFirstLabel.LabelID %>>
                        <LabelText><%= objFirstLabel.LabelText %></LabelText>
                        <Reason><%= objFirstLabel.Reason %></Reason>
                        <Prefix><%= objFirstLabel.Prefix %></Prefix>
                        <DateCreated><%= objFirstLabel.DateCreated %></DateCreated>
                        <CreatedBy><%= objFirstLabel.CreatedUserID %></CreatedBy>
                    </Label>)

        If Not objSecondLabel Is Nothing Then
            xLabels.Add(<Label pos="2" id=<%= objSecondLabel.LabelID %>>
                            <LabelText><%= objSecondLabel.LabelText %></LabelText>
                            <Reason><%= objSecondLabel.Reason %></Reason>
                            <Prefix><%= objSecondLabel.Prefix %></Prefix>
                            <DateCreated><%= objSecondLabel.DateCreated %></DateCreated>
                            <CreatedBy><%= objSecondLabel.CreatedUserID %></CreatedBy>
                        </Label>)
        Else
            'Add Today's information as second label end point
            xLabels.Add(<Label pos="2" istoday="true">
                            <LabelText><%= TODAY_LABEL_TEXT %></LabelText>
                        </Label>)

        End If
        Return xLabels
    End Function

    ''' <summary>
    ''' Counts entity statuses from Entities/Entity/Change, keyword statuses from change attributes
    ''' on Pr elements anywhere in the pos 2 Versions, and value statuses from change attributes on
    ''' Txt under those keywords' PrV. Only pos 2 is scanned because the inline steps write their
    ''' attributes on the second version.
    ''' </summary>
    Private Shared Sub AddChangeSummary(ByRef xComparison As XElement)
        Dim intEntitiesAdded As Integer = ((From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") Where x.Value = CHANGE_ADDED_TEXT Select x).Count)
        Dim intEntitiesChanged As Integer = ((From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") Where x.Value = CHANGE_CHANGED_TEXT Select x).Count)
        Dim intEntitiesRemoved As Integer = ((From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") Where x.Value = CHANGE_REMOVED_TEXT Select x).Count)
        Dim intEntitiesParked As Integer = ((From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") Where x.Value = CHANGE_PARKED_TEXT Select x).Count)
        Dim intEntitiesUnparked As Integer = ((From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") Where x.Value = CHANGE_UNPARKED_TEXT Select x).Count)

        Dim lstSecondVersions As List(Of XElement) = xComparison.Elements("Entities").Elements("Entity").Elements("Version").Where(Function(v) v.@pos = "2").ToList

        Dim intPrimeAdded As Integer = lstSecondVersions.Descendants("Pr").Where(Function(p) p.@change = CHANGE_ADDED_TEXT).Count
        Dim intPrimeChanged As Integer = lstSecondVersions.Descendants("Pr").Where(Function(p) p.@change = CHANGE_CHANGED_TEXT).Count
        Dim intPrimeRemoved As Integer = lstSecondVersions.Descendants("Pr").Where(Function(p) p.@change = CHANGE_REMOVED_TEXT).Count
        Dim intPrimeParked As Integer = lstSecondVersions.Descendants("Pr").Where(Function(p) p.@change = CHANGE_PARKED_TEXT).Count
        Dim intPrimeUnparked As Integer = lstSecondVersions.Descendants("Pr").Where(Function(p) p.@change = CHANGE_UNPARKED_TEXT).Count

        Dim intPrimeValuesAdded As Integer = lstSecondVersions.Descendants("Pr").Elements("PrV").Elements("Txt").Where(Function(pv) pv.@change = CHANGE_ADDED_TEXT).Count
        Dim intPrimeValuesChanged As Integer = lstSecondVersions.Descendants("Pr").Elements("PrV").Elements("Txt").Where(Function(pv) pv.@change = CHANGE_CHANGED_TEXT).Count
        Dim intPrimeValuesRemoved As Integer = lstSecondVersions.Descendants("Pr").Elements("PrV").Elements("Txt").Where(Function(pv) pv.@change = CHANGE_REMOVED_TEXT).Count

        ' Totals mix levels: Added and Removed include whole-entity counts, but Changed counts
        ' only keyword and value changes. Example: one added entity and two changed entities
        ' holding three changed keywords and one added value give ClauseAdded 1, ClauseChanged 2,
        ' Added 2 and Changed 3.
        Dim intTotalAdded As Integer = intEntitiesAdded + intPrimeAdded + intPrimeValuesAdded
        Dim intTotalChanged As Integer = intPrimeChanged + intPrimeValuesChanged
        Dim intTotalRemoved As Integer = intEntitiesRemoved + intPrimeRemoved + intPrimeValuesRemoved
        Dim intTotalParked As Integer = intEntitiesParked + intPrimeParked
        Dim intTotalUnparked As Integer = intEntitiesUnparked + intPrimeUnparked

        Dim xSummaryDoc As New XElement("Summary", "")

        If intEntitiesAdded > 0 Then xSummaryDoc.Add(New XElement("ClauseAdded", intEntitiesAdded))
        If intEntitiesChanged > 0 Then xSummaryDoc.Add(New XElement("ClauseChanged", intEntitiesChanged))
        If intEntitiesRemoved > 0 Then xSummaryDoc.Add(New XElement("ClauseRemoved", intEntitiesRemoved))
        If intEntitiesParked > 0 Then xSummaryDoc.Add(New XElement("ClauseParked", intEntitiesParked))
        If intEntitiesUnparked > 0 Then xSummaryDoc.Add(New XElement("ClauseUnparked", intEntitiesUnparked))
        If intTotalAdded > 0 Then xSummaryDoc.Add(New XElement("Added", intTotalAdded))
        If intTotalChanged > 0 Then xSummaryDoc.Add(New XElement("Changed", intTotalChanged))
        If intTotalRemoved > 0 Then xSummaryDoc.Add(New XElement("Removed", intTotalRemoved))
        If intTotalParked > 0 Then xSummaryDoc.Add(New XElement("Parked", intTotalParked))
        If intTotalUnparked > 0 Then xSummaryDoc.Add(New XElement("Unparked", intTotalUnparked))

        xComparison.Add(xSummaryDoc)
    End Sub
    ''' <summary>
    ''' The entity set is driven by lstEntitiesXML: each Ent's ID is parsed with Guid.Parse, which
    ''' throws if an ID is missing or not a GUID, and only those IDs are looked up in the labels, so
    ''' an entity present only in label snapshots is never reported. Label bodies are parsed from
    ''' BodyXML with XElement.Parse, which throws on malformed text.
    ''' </summary>
    Private Shared Function CompareEntities(objSpecification As Specification, lstEntitiesXML As List(Of XElement), objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim lstEntities As New List(Of Guid)

        For Each x In lstEntitiesXML
            lstEntities.Add(Guid.Parse(x.Elements("ID").Value))
        Next

        Dim lstFirstVersonEntitiesInfo As List(Of LabelLinkInfo) = (From x In objFirstLabel.Entities() Where lstEntities.Contains(x.EntityID) Select x).ToList
        Dim lstFirstVersonEntitiesInfoXML As New List(Of XElement)
        For Each objEntity As LabelLinkInfo In lstFirstVersonEntitiesInfo
            lstFirstVersonEntitiesInfoXML.Add(XElement.Parse(objEntity.BodyXML))
        Next

        Dim lstSecondVersonEntitiesInfo As List(Of LabelLinkInfo) = Nothing
        Dim lstSecondVersonEntitiesInfoXML As New List(Of XElement)
        If Not objSecondLabel Is Nothing Then
            lstSecondVersonEntitiesInfo = (From x In objSecondLabel.Entities() Where lstEntities.Contains(x.EntityID) Select x).ToList
            For Each objEntity As LabelLinkInfo In lstSecondVersonEntitiesInfo
                lstSecondVersonEntitiesInfoXML.Add(XElement.Parse(objEntity.BodyXML))
            Next
        Else
            ' With no second label the current XML elements themselves become the second side, so
            ' every listed ID has a second version and the first-only case cannot occur.
            lstSecondVersonEntitiesInfoXML = lstEntitiesXML
        End If

        Dim xEntities As New XElement("Entities", "")

        For Each objEntityID In lstEntities
            Dim strEntityID As String = objEntityID.ToString()
            'Find first version entity
            Dim xFirstVerionEntity As XElement = (From x In lstFirstVersonEntitiesInfoXML Where x.Elements("ID").Value = strEntityID Select x).FirstOrDefault()
            Dim xSecondVerionEntity As XElement = (From x In lstSecondVersonEntitiesInfoXML Where x.Elements("ID").Value = strEntityID Select x).FirstOrDefault()

            ' Case table: first missing and second visible gives added; both present and both
            ' hidden gives nothing; hidden then visible gives added; visible then hidden gives
            ' removed; both visible gives a body comparison. An entity present only in the first
            ' version adds nothing.
            If Not (xFirstVerionEntity Is Nothing And xSecondVerionEntity Is Nothing) Then
                'System Exists in one of the versions

                If xFirstVerionEntity Is Nothing And Not xSecondVerionEntity Is Nothing Then
                    'Entity added
                    If Not CBool(xSecondVerionEntity.Elements("isExcluded").Value) Then
                        xEntities.Add(GetEntityAddedXML(strEntityID, xSecondVerionEntity))
                    End If
                End If
                If Not xFirstVerionEntity Is Nothing And Not xSecondVerionEntity Is Nothing Then
                    'Both entities are available - check if excluded
                    Dim blnFirstLabelEntityHidden As Boolean = xFirstVerionEntity.Elements("isExcluded").Value
                    Dim blnSecondLabelEntityHidden As Boolean = xSecondVerionEntity.Elements("isExcluded").Value
                    If Not (blnFirstLabelEntityHidden And blnSecondLabelEntityHidden) Then
                        If blnFirstLabelEntityHidden And Not blnSecondLabelEntityHidden Then
                            'Entity/prelim added
                            xEntities.Add(GetEntityAddedXML(strEntityID, xSecondVerionEntity))
                        End If
                        If Not blnFirstLabelEntityHidden And blnSecondLabelEntityHidden Then
                            'Entity/prelim deleted
                            xEntities.Add(GetEntityDeletedXML(strEntityID, xFirstVerionEntity))
                        End If
                        If Not blnFirstLabelEntityHidden And Not blnSecondLabelEntityHidden Then
                            'Compare entity body
                            xEntities.Add(GetEntityComparisonXML(xFirstVerionEntity, xSecondVerionEntity))
                        End If
                    End If
                End If
            End If

        Next

        Return xEntities

    End Function

    ''' <summary>
    ''' An added entity has no first version, so both Versions are filled from the second snapshot.
    ''' ElementAtOrDefault(0) and (1) pick the pos 1 and pos 2 Content in document order. Adding an
    ''' element that already has a parent makes LINQ to XML copy it, so the same EBdyU and EBdy can
    ''' go into both Contents and the snapshot stays intact.
    ''' </summary>
    Private Shared Function GetEntityAddedXML(strEntityID As String, xSecondLabelEntity As XElement) As XElement
        Dim xEntity As XElement = <Entity id=<%= strEntityID %>>
                                      <Change><%= CHANGE_ADDED_TEXT %></Change>
                                      <Version pos="1">
                                          <Title><%= xSecondLabelEntity.Elements("PInf").Elements("Ttl").Value %></Title>
                                          <Content></Content>
                                      </Version>
                                      <Version pos="2">
                                          <Title><%= xSecondLabelEntity.Elements("PInf").Elements("Ttl").Value %></Title>
                                          <Content></Content>
                                      </Version>
                                  </Entity>

        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xSecondLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xSecondLabelEntity.Elements("EBdy"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xSecondLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xSecondLabelEntity.Elements("EBdy"))
        Return xEntity
    End Function

    ''' <summary>
    ''' Removed entity: both Versions show the first snapshot's title and bodies, copied in the same
    ''' way as for an added entity.
    ''' </summary>
    Private Shared Function GetEntityDeletedXML(strEntityID As String, xFirstLabelEntity As XElement) As XElement
        Dim xEntity As XElement = <Entity id=<%= strEntityID %>>
                                      <Change><%= CHANGE_REMOVED_TEXT %></Change>
                                      <Version pos="1">
                                          <Title><%= xFirstLabelEntity.Elements("PInf").Elements("Ttl").Value %></Title>
                                          <Content></Content>
                                      </Version>
                                      <Version pos="2">
                                          <Title><%= xFirstLabelEntity.Elements("PInf").Elements("Ttl").Value %></Title>
                                          <Content></Content>
                                      </Version>
                                  </Entity>

        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xFirstLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xFirstLabelEntity.Elements("EBdy"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xFirstLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xFirstLabelEntity.Elements("EBdy"))

        Return xEntity
    End Function
    ''' <summary>
    ''' Returns XElement of comparison between xFirstEntity (first version) and xSecondEntity (second version)
    ''' </summary>
    ''' <returns>XELEMENT</returns>
    Public Shared Function GetEntityComparisonXML(xFirstEntity As XElement, xSecondEntity As XElement) As XElement
        ' The parameter is passed ByRef, so the local variable is replaced by a freshly parsed
        ' element and the removals that follow alter that copy, not the element in the caller's
        ' list; if parsing fails the original element is kept and altered instead.
        CleanXMLOfWhitespace(xFirstEntity)
        CleanXMLOfWhitespace(xSecondEntity)

        ' Keywords excluded in both versions and empty keyword values are removed before the
        ' equality test, so neither counts as a difference.
        RemoveExcludedKeywords(xFirstEntity, xSecondEntity)
        FixBlankProperties(xFirstEntity, xSecondEntity)

        ' Modification date and user are stripped at any depth so that a save that only touched
        ' them compares equal.
        RemoveEntityMetaData(xFirstEntity, xSecondEntity)

        If (XNode.DeepEquals(xFirstEntity.Elements("EBdyU").FirstOrDefault, xSecondEntity.Elements("EBdyU").FirstOrDefault) And XNode.DeepEquals(xFirstEntity.Elements("EBdy").FirstOrDefault(), xSecondEntity.Elements("EBdy").FirstOrDefault)) Then
            Dim strChangeValue As String = CHANGE_UNCHANGED_TEXT

            If xFirstEntity.Elements("PInf").Elements("Ttl").Value <> xSecondEntity.Elements("PInf").Elements("Ttl").Value Then
                strChangeValue = CHANGE_EDITED_TITLE_TEXT
            End If
            ' CBool on the isParked text throws InvalidCastException for text that is not a
            ' Boolean string, so both entities must carry a readable isParked.
            If Not CBool(xFirstEntity.Elements("isParked").Value) And CBool(xSecondEntity.Elements("isParked").Value) Then
                strChangeValue = CHANGE_PARKED_TEXT
            End If
            If CBool(xFirstEntity.Elements("isParked").Value) And Not CBool(xSecondEntity.Elements("isParked").Value) Then
                strChangeValue = CHANGE_UNPARKED_TEXT
            End If
            ' The Title shown is PInf/FullClauseTitle, although the editedtitle test compares
            ' PInf/Ttl.
            Dim xEntity As XElement = <Entity id=<%= xFirstEntity.Elements("ID").Value %>>
                                          <Change><%= strChangeValue %></Change>
                                          <Version pos="1">
                                              <Title><%= xFirstEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                          <Version pos="2">
                                              <Title><%= xSecondEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                      </Entity>

            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xFirstEntity.Elements("EBdyU"))
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xFirstEntity.Elements("EBdy"))
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xSecondEntity.Elements("EBdyU"))
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xSecondEntity.Elements("EBdy"))

            Return xEntity
        Else
            'Return comparison XML
            Dim xEntity As XElement = <Entity id=<%= xFirstEntity.Elements("ID").Value %>>
                                          <Change><%= CHANGE_CHANGED_TEXT %></Change>
                                          <Version pos="1">
                                              <Title><%= xFirstEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                          <Version pos="2">
                                              <Title><%= xSecondEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                      </Entity>

            ' GetXmlDiffOnEntities takes both bodies ByRef and may replace the first with a
            ' rebuilt original carrying the second's layout, so these variables, not the entity's
            ' own children, are added to the Contents. Both bodies must be present, because the
            ' diff step reads their nodes.
            Dim xEBdyU1 As XElement = xFirstEntity.Elements("EBdyU").FirstOrDefault
            Dim xEBdyU2 As XElement = xSecondEntity.Elements("EBdyU").FirstOrDefault
            GetXmlDiffOnEntities(xEBdyU1, xEBdyU2)
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xEBdyU1)
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xEBdyU2)

            ' The EBdy pair goes through the same diff and markup steps independently of EBdyU.
            Dim xEBody1 As XElement = xFirstEntity.Elements("EBdy").FirstOrDefault
            Dim xEBody2 As XElement = xSecondEntity.Elements("EBdy").FirstOrDefault
            GetXmlDiffOnEntities(xEBody1, xEBody2)
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(0).Add(xEBody1)
            xEntity.Elements("Version").Elements("Content").ElementAtOrDefault(1).Add(xEBody2)


            ' The Change stays changed even when GetXmlDiffOnEntities finds only blank differences
            ' and writes no inline markup.
            Return xEntity

        End If
    End Function

    ''' <summary>
    ''' A keyword (Pr) is dropped from both entities only when the second marks it excluded with the
    ''' exact text true and the first's isExcluded parses as True; a keyword newly excluded in the
    ''' second version stays so InsertRemovesInlineXML can later tag it removed. Matching uses each
    ''' Pr's id child text.
    ''' </summary>
    Private Shared Sub RemoveExcludedKeywords(xFirstEntity As XElement, xSecondEntity As XElement)
        Dim xSecondKeyword As XElement

        For Each xSecondKeyword In xSecondEntity.Descendants("Pr").Where(Function(x) x.Elements("isExcluded").Value = "true")
            Dim strKeywordId As String = xSecondKeyword.Elements("id").Value
            Dim xFirstKeyword = (From p In xFirstEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
            Dim blnIsExcluded As Boolean = False
            If Not xFirstKeyword Is Nothing Then
                If Boolean.TryParse(xFirstKeyword.Elements("isExcluded").Value, blnIsExcluded) = True Then
                    If blnIsExcluded Then
                        ' Nodes are marked here and removed after the loop, because removing them
                        ' while the lazy Descendants query is still being enumerated would disturb
                        ' the walk.
                        xFirstKeyword.@REMOVETHIS = "true"
                        xSecondKeyword.@REMOVETHIS = "true"

                    End If
                End If
            End If
        Next

        'Remove hidden keywords
        xFirstEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()
        xSecondEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()

    End Sub

    ''' <summary>
    ''' Marks the first PrV of every keyword in either entity when it has no child elements or just
    ''' one child that is a self-closing Txt; IsEmpty is True only for the self-closing form, so an
    ''' open and close Txt pair is kept. Text directly inside PrV is not counted as a child element.
    ''' </summary>
    Private Shared Sub FixBlankProperties(xFirstEntity As XElement, xSecondEntity As XElement)
        Try
            For Each objFirstKeyword As XElement In xFirstEntity.Descendants("Pr")
                Dim objFirstKeywordValue As XElement = objFirstKeyword.Elements("PrV").FirstOrDefault
                If Not objFirstKeywordValue Is Nothing Then
                    If objFirstKeywordValue.Elements.Count = 0 Then
                        'No Keyword value
                        objFirstKeywordValue.@REMOVETHIS = "true"
                    ElseIf objFirstKeywordValue.Elements.Count = 1 Then
                        If Not objFirstKeywordValue.Elements("Txt").FirstOrDefault Is Nothing Then
                            If objFirstKeywordValue.Elements("Txt").FirstOrDefault.IsEmpty Then
                                'Only contains <Txt/> can be deleted
                                objFirstKeywordValue.@REMOVETHIS = "true"
                            End If
                        End If

                    End If
                End If
            Next
            For Each objSecondKeyword As XElement In xSecondEntity.Descendants("Pr")
                Dim objSecondKeywordValue As XElement = objSecondKeyword.Elements("PrV").FirstOrDefault
                If Not objSecondKeywordValue Is Nothing Then
                    If objSecondKeywordValue.Elements.Count = 0 Then
                        'No Keyword value
                        objSecondKeywordValue.@REMOVETHIS = "true"
                    ElseIf objSecondKeywordValue.Elements.Count = 1 Then
                        If Not objSecondKeywordValue.Elements("Txt").FirstOrDefault Is Nothing Then
                            If objSecondKeywordValue.Elements("Txt").FirstOrDefault.IsEmpty Then
                                'Only contains <Txt/> can be deleted
                                objSecondKeywordValue.@REMOVETHIS = "true"
                            End If
                        End If

                    End If

                End If
            Next

            ' Removal runs after both marking loops; if either loop throws, the empty Catch skips
            ' it and any REMOVETHIS marks already set stay in the XML that is compared.
            xFirstEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()
            xSecondEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()

        Catch ex As Exception
            'Error checking keywords
        End Try
    End Sub

    Private Shared Sub RemoveEntityMetaData(xFirstEntity As XElement, xSecondEntity As XElement)
        Try
            'Remove last modified meta data from comparison
            xFirstEntity.Descendants("lastModifiedDate").Remove()
            xFirstEntity.Descendants("lastModifiedUserID").Remove()
            xSecondEntity.Descendants("lastModifiedDate").Remove()
            xSecondEntity.Descendants("lastModifiedUserID").Remove()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Serialises the element, strips whitespace between a closing angle bracket and the next
    ''' opening one, and parses the result, so indentation text nodes cannot make DeepEquals or
    ''' XmlDiff see a difference; for example an opening a tag followed by a newline, spaces and an
    ''' empty b tag becomes the two tags side by side. On a parse failure the Catch leaves the
    ''' caller's reference unchanged.
    ''' </summary>
    Private Shared Sub CleanXMLOfWhitespace(ByRef xEntity As XElement)
        Try
            Dim strEntity As String = xEntity.ToString()
            'Remove whitespace from in between tags
            Dim re As Regex = New Regex(">\s*<")
            strEntity = re.Replace(strEntity, "><")
            xEntity = XElement.Parse(strEntity.Trim)
        Catch ex As Exception
            'Do nothing will be empty content
        End Try

    End Sub
    ''' <summary>
    ''' Strips comments from both bodies and, only when they still differ, runs XmlDiff with no
    ''' ignore options, writing the diffgram into xDifferences. The diffgram only decides whether
    ''' markup is built; BuildUpDifferenceXML itself compares keyword by keyword. An exception from
    ''' Compare is swallowed with blnIsIdentical still False, and a rootless document counts as
    ''' valid, so markup is still built.
    ''' </summary>
    Public Shared Sub GetXmlDiffOnEntities(ByRef xFirstEntityBody As XElement, ByRef xSecondEntityBody As XElement)
        Dim xDifferences As New XDocument
        Dim blnIsIdentical As Boolean = False
        CleanupEntityFragment(xFirstEntityBody)
        CleanupEntityFragment(xSecondEntityBody)
        If Not XNode.DeepEquals(xFirstEntityBody, xSecondEntityBody) Then
            Try
                Using writer As XmlWriter = xDifferences.CreateWriter
                    ' Compare returns True when the two readers hold equivalent XML; the Flush and
                    ' the end of Using push the diffgram into xDifferences before it is inspected.
                    blnIsIdentical = New XmlDiff(XmlDiffOptions.None).Compare(xFirstEntityBody.CreateReader(), xSecondEntityBody.CreateReader(), writer)
                    writer.Flush()
                End Using
            Catch ex As Exception
                'Comparison failed or is unvalid - determined by state of xDifferences document
            End Try
            If Not blnIsIdentical Then
                ' XmlDiffIsValid prunes blank add and change entries first; a diffgram left with
                ' nothing meaningful skips the markup.
                If XmlDiffIsValid(xDifferences) Then
                    BuildUpDifferenceXML(xFirstEntityBody, xSecondEntityBody)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' ByRef lets the rebuilt original replace the caller's first body. Change attributes on a Pr
    ''' are overwritten by later steps, so when several apply the precedence is removed over parked
    ''' or unparked over added; value changes go on Txt elements instead. The removal step runs
    ''' last, after the others have matched keywords by id, and deletes keywords excluded in both
    ''' versions from both trees.
    ''' </summary>
    Public Shared Sub BuildUpDifferenceXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        'Below section order required for correct inline markup representation
        xOriginalEntity = ReconstructOriginalEntity(xOriginalEntity, xChangedEntity)
        InsertAdditionInlineXML(xOriginalEntity, xChangedEntity)
        InsertParkedChangesInlineXML(xOriginalEntity, xChangedEntity)
        InsertChangesInlineXML(xOriginalEntity, xChangedEntity)
        InsertRemovesInlineXML(xOriginalEntity, xChangedEntity)
    End Sub

    ''' <summary>
    ''' Returns a copy of the changed entity's keyword skeleton filled with the original keyword's
    ''' content, matched by id child text. A keyword the original lacks is filled from the changed
    ''' keyword and tagged change added. A keyword found only in the original has no place in the
    ''' skeleton and so does not appear in the result.
    ''' </summary>
    Private Shared Function ReconstructOriginalEntity(xOriginalEntity As XElement, xChangedEntity As XElement) As XElement
        'Reconstruct original entity with both additions and removed keywords
        Dim xOriginalEntityReconstructed As XElement = GetEntityStructure(xChangedEntity)
        'Find changed keywords

        For Each xOriginalKeywordNode In xOriginalEntityReconstructed.Descendants("Pr")
            Dim strKeywordId As String = xOriginalKeywordNode.Elements("id").Value
            Dim xOriginalKeyword As XElement = (From p In xOriginalEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault()
            Dim xReconstructedKeyword As XElement
            If xOriginalKeyword IsNot Nothing Then
                ' New XElement makes a deep copy, so the original entity is not altered by the
                ' reconstruction.
                xReconstructedKeyword = New XElement(xOriginalKeyword)
            Else
                Dim xNewKeyword As XElement = (From p In xChangedEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
                If xNewKeyword Is Nothing Then
                    ' With no source on either side the skeleton keyword keeps only its id and
                    ' nested structure.
                    Continue For
                End If

                xReconstructedKeyword = New XElement(xNewKeyword)
                xReconstructedKeyword.@change = CHANGE_ADDED_TEXT

            End If
            'Comparing same keywords
            ReconstructOriginalKeyword(xReconstructedKeyword, xOriginalKeywordNode)
        Next
        Return xOriginalEntityReconstructed
    End Function

    ''' <summary>
    ''' The first argument is the source copy and the second the skeleton node being filled. The
    ''' skeleton's attributes are replaced by the source's, which carries a change added tag across;
    ''' the source's children other than PrV and id are appended, and the non-Pr children of its
    ''' first PrV go into the skeleton's first PrV, whose nested Pr elements already came from the
    ''' skeleton.
    ''' </summary>
    Private Shared Sub ReconstructOriginalKeyword(xOriginalKeyword As XElement, ByRef xNewKeyword As XElement)
        xNewKeyword.Attributes.Remove()
        For Each xNewKeywordAttribute As XAttribute In xOriginalKeyword.Attributes
            xNewKeyword.Add(xNewKeywordAttribute)
        Next
        For Each xKeywordNode As XElement In xOriginalKeyword.Elements
            If Not xKeywordNode.Name.LocalName = "PrV" And Not xKeywordNode.Name.LocalName = "id" Then
                xNewKeyword.Add(xKeywordNode)
            End If

        Next

        Dim xOriginalPRV As XElement = xOriginalKeyword.Elements("PrV").FirstOrDefault
        If Not xOriginalPRV Is Nothing Then
            ' A skeleton keyword without nested keywords lost its PrV, so one is recreated
            ' straight after PrN; this relies on the source keyword having supplied a PrN child in
            ' the loop above.
            If xNewKeyword.Elements("PrV").FirstOrDefault Is Nothing Then
                xNewKeyword.Elements("PrN").FirstOrDefault.AddAfterSelf(New XElement("PrV", ""))
            End If

            For Each xRenew As XElement In xOriginalPRV.Elements
                If Not xRenew.Name.LocalName = "Pr" Then
                    xNewKeyword.Elements("PrV").FirstOrDefault.Add(New XElement(xRenew))

                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Deep-copies an entity and reduces each keyword to its id child and any PrV that holds nested
    ''' keywords, keeping only those nested Pr and id children. For example a Pr with id attribute k
    ''' and children id, PrN and a PrV holding just Txt comes out as a Pr with attribute id k and
    ''' only its id child. The loop variables are typed XElement, so these children are expected to
    ''' be elements, as they are after whitespace cleaning.
    ''' </summary>
    Private Shared Function GetEntityStructure(xEntity As XElement) As XElement
        Dim xEntityStructure As New XElement(xEntity)

        For Each xKeyword As XElement In xEntityStructure.Descendants("Pr").Nodes

            If Not xKeyword.Name.LocalName = "PrV" And Not xKeyword.Name.LocalName = "id" Then
                xKeyword.@REMOVETHIS = "true"
            End If
        Next
        For Each xKeywordValueChildren As XElement In xEntityStructure.Descendants("PrV")

            If xKeywordValueChildren.Elements("Pr").FirstOrDefault Is Nothing Then
                xKeywordValueChildren.@REMOVETHIS = "true"
            Else
                For Each xChildNode As XElement In xKeywordValueChildren.Nodes

                    If Not xChildNode.Name.LocalName = "Pr" And Not xChildNode.Name.LocalName = "id" Then
                        xChildNode.@REMOVETHIS = "true"
                    End If
                Next
            End If
        Next

        'Remove nodes marked for remove
        xEntityStructure.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()
        ' Attributes such as change are cleared so the reconstruction starts clean; only an id
        ' attribute is kept, and assigning Nothing when none existed adds no attribute.
        For Each xKeyword As XElement In xEntityStructure.Descendants("Pr")
            Dim strId As String = xKeyword.@id
            xKeyword.Attributes.Remove()
            xKeyword.@id = strId

        Next

        Return xEntityStructure
    End Function

    ''' <summary>
    ''' Copies the change added tag that ReconstructOriginalEntity put on keywords missing from the
    ''' original onto the matching keyword of the changed entity. Each keyword is matched by a
    ''' linear search over the original, so cost grows with the square of the keyword count.
    ''' </summary>
    Public Shared Sub InsertAdditionInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim xOriginalKeyword As XElement

        For Each xChangedKeyword In xChangedEntity.Descendants("Pr")
            Dim strKeywordId As String = xChangedKeyword.Elements("id").Value

            xOriginalKeyword = (From p In xOriginalEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
            If xOriginalKeyword IsNot Nothing Then
                If xOriginalKeyword.@change = CHANGE_ADDED_TEXT Then
                    'Whole keyword added
                    xChangedKeyword.@change = CHANGE_ADDED_TEXT
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles keywords excluded in the changed entity, tested as exact text true: if the
    ''' original's isExcluded parses as False the keyword is tagged removed; if it parses as True
    ''' both copies are deleted; an unmatched or unparsable original leaves it alone. A keyword both
    ''' added and excluded is deleted too, since its reconstructed original was copied from it and
    ''' carries isExcluded true.
    ''' </summary>
    Public Shared Sub InsertRemovesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim xOriginalKeyword As XElement

        For Each xChangedKeyword In xChangedEntity.Descendants("Pr").Where(Function(x) x.Elements("isExcluded").Value = "true")
            Dim strKeywordId As String = xChangedKeyword.Elements("id").Value

            xOriginalKeyword = (From p In xOriginalEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
            Dim blnIsExcluded As Boolean = False
            If Not xOriginalKeyword Is Nothing Then
                If Boolean.TryParse(xOriginalKeyword.Elements("isExcluded").Value, blnIsExcluded) = True Then
                    If Not blnIsExcluded Then
                        'Whole keyword removed
                        xChangedKeyword.@change = CHANGE_REMOVED_TEXT
                    Else
                        xOriginalKeyword.@REMOVETHIS = "true"
                        xChangedKeyword.@REMOVETHIS = "true"

                    End If
                End If
            End If
        Next

        'Remove hidden keywords and entities that do not exist in original
        xOriginalEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()
        xChangedEntity.DescendantsAndSelf.Where(Function(x) x.@REMOVETHIS = "true").Remove()
    End Sub

    ''' <summary>
    ''' Compares isParked of matched keywords: false to true tags parked and true to false tags
    ''' unparked, overwriting an added tag set earlier. A keyword is skipped when the original has
    ''' no child elements or either side lacks isParked, and CBool throws InvalidCastException on
    ''' text that is not a Boolean string.
    ''' </summary>
    Public Shared Sub InsertParkedChangesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim xOriginalKeyword As XElement

        For Each xChangedKeyword In xChangedEntity.Descendants("Pr")
            Dim strKeywordId As String = xChangedKeyword.Elements("id").Value

            xOriginalKeyword = (From p In xOriginalEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
            If Not xOriginalKeyword Is Nothing AndAlso xOriginalKeyword.Elements.Count > 0 Then
                Dim xOKparkedStatus As XElement = xOriginalKeyword.Elements("isParked").FirstOrDefault
                Dim xCKparkedStatus As XElement = xChangedKeyword.Elements("isParked").FirstOrDefault
                If Not xOKparkedStatus Is Nothing And Not xCKparkedStatus Is Nothing Then
                    Dim bolOKParkedStatus As Boolean = CBool(xOKparkedStatus.Value)
                    Dim bolCKParkedStatus As Boolean = CBool(xCKparkedStatus.Value)

                    'Has keyword been set to Parked
                    If bolOKParkedStatus = False And bolCKParkedStatus = True Then
                        xChangedKeyword.@change = CHANGE_PARKED_TEXT

                    End If
                    If bolOKParkedStatus = True And bolCKParkedStatus = False Then
                        xChangedKeyword.@change = CHANGE_UNPARKED_TEXT

                    End If

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares keyword values and tags the Txt elements rather than the keyword. Keywords with an
    ''' empty or missing id child are skipped. Because the original was rebuilt from the changed
    ''' entity's structure, each changed keyword with an id has a counterpart with the same id here.
    ''' A value only in the changed keyword gives added, only in the original gives a copied Txt
    ''' tagged removed, and both go to CompareKeywordValues.
    ''' </summary>
    Public Shared Sub InsertChangesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim xOriginalKeyword As XElement

        For Each xChangedKeyword In xChangedEntity.Descendants("Pr")
            Dim strKeywordId As String = xChangedKeyword.Elements("id").Value
            If Not String.IsNullOrEmpty(strKeywordId) Then

                xOriginalKeyword = (From p In xOriginalEntity.Descendants("Pr") Where p.Elements("id").Value = strKeywordId).FirstOrDefault
                If xOriginalKeyword IsNot Nothing OrElse xOriginalKeyword.Nodes.Count <= 0 Then
                    'Compare keyword value
                    If Not (xChangedKeyword.Elements("PrV").FirstOrDefault Is Nothing And xOriginalKeyword.Elements("PrV").FirstOrDefault Is Nothing) Then
                        'Both list have keyword values so compare
                        If Not xChangedKeyword.Elements("PrV").FirstOrDefault Is Nothing And xOriginalKeyword.Elements("PrV").FirstOrDefault Is Nothing Then
                            If xChangedKeyword.Elements("PrV").Elements("Txt").Nodes.Count > 0 Then
                                ' Setting an attribute through the axis on a sequence sets it on
                                ' the first element only, here the first Txt; it is tagged only
                                ' when that value actually has content.
                                xChangedKeyword.Elements("PrV").Elements("Txt").@change = CHANGE_ADDED_TEXT
                            End If

                        Else
                            If Not xOriginalKeyword.Elements("PrV").FirstOrDefault Is Nothing And xChangedKeyword.Elements("PrV").FirstOrDefault Is Nothing Then
                                If xOriginalKeyword.Elements("PrV").Elements("Txt").Nodes.Count > 0 Then
                                    ' The new PrV is appended as the last child of the keyword and
                                    ' receives a copy of the original's first Txt, so the removed
                                    ' value can still be shown in the second version.
                                    xChangedKeyword.Add(New XElement("PrV", ""))
                                    xChangedKeyword.Elements("PrV").First.Add(New XElement(xOriginalKeyword.Elements("PrV").Elements("Txt").FirstOrDefault))
                                    xChangedKeyword.Elements("PrV").Elements("Txt").@change = CHANGE_REMOVED_TEXT
                                End If
                            Else
                                CompareKeywordValues(xOriginalKeyword, xChangedKeyword)

                            End If
                        End If

                    End If
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Compares the first Txt of each keyword's values. Both missing does nothing; empty or missing
    ''' before and filled after tags added; filled before and empty or missing after adds the old
    ''' text tagged removed; both filled runs GetKeywordValuesAreIdentical and tags changed when
    ''' they differ. Both present but empty leaves no tag.
    ''' </summary>
    Private Shared Sub CompareKeywordValues(ByRef xOriginalKeyword As XElement, ByRef xChangedKeyword As XElement)
        Dim xOriginalKeywordValue As XElement = xOriginalKeyword.Elements("PrV").Elements("Txt").FirstOrDefault
        Dim xChangedKeywordValue As XElement = xChangedKeyword.Elements("PrV").Elements("Txt").FirstOrDefault
        'Check first for no value
        If xOriginalKeywordValue Is Nothing And xChangedKeywordValue Is Nothing Then
            Exit Sub
        End If
        If (xOriginalKeywordValue Is Nothing OrElse xOriginalKeywordValue.Nodes.Count = 0) And (Not xChangedKeywordValue Is Nothing AndAlso xChangedKeywordValue.Nodes.Count > 0) Then
            xChangedKeyword.Elements("PrV").Elements("Txt").@change = CHANGE_ADDED_TEXT
            Return
        End If

        If (Not xOriginalKeywordValue Is Nothing AndAlso xOriginalKeywordValue.Nodes.Count > 0) And (xChangedKeywordValue Is Nothing OrElse xChangedKeywordValue.Nodes.Count = 0) Then
            'Add empty keyword Property
            xChangedKeyword.Add(New XElement("PrV", ""))
            xChangedKeyword.Elements("PrV").First.Add(New XElement(xOriginalKeyword.Elements("PrV").Elements("Txt").FirstOrDefault))
            xChangedKeyword.Elements("PrV").Elements("Txt").@change = CHANGE_REMOVED_TEXT
            Return
        End If

        If Not xOriginalKeywordValue Is Nothing AndAlso xOriginalKeywordValue.Nodes.Count > 0 Then
            If Not xChangedKeywordValue Is Nothing AndAlso xChangedKeywordValue.Nodes.Count > 0 Then
                ' blnIsEmpty receives whether the two values are identical, so False here means
                ' they differ.
                Dim blnIsEmpty As Boolean = GetKeywordValuesAreIdentical(xOriginalKeywordValue, xChangedKeywordValue)
                If blnIsEmpty = False Then
                    'Values are different
                    xChangedKeyword.Elements("PrV").Elements("Txt").@change = CHANGE_CHANGED_TEXT

                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Throws when either value is Nothing. DeepEquals gives a quick True; otherwise XmlDiff
    ''' decides, and a difference whose diffgram XmlDiffIsValid rejects, with only blank add or
    ''' change entries and no removes, still counts as identical. If Compare throws and writes
    ''' nothing, the rootless diffgram counts as valid, so the values are reported as different.
    ''' </summary>
    Public Shared Function GetKeywordValuesAreIdentical(ByRef xFirstKeywordValue As XElement, ByRef xSecondKeywordValue As XElement) As Boolean
        Dim xDifferences As New XDocument
        Dim blnIsIdentical As Boolean = False
        If xFirstKeywordValue Is Nothing Or xSecondKeywordValue Is Nothing Then
            Throw New Exception("GetKeywordValuesAreIdentical: empty keyword values")
        End If
        If XNode.DeepEquals(xFirstKeywordValue, xSecondKeywordValue) Then
            'Comparisons are identical, no change required
            Return True
        End If
        Try
            Using writer As XmlWriter = xDifferences.CreateWriter
                blnIsIdentical = New XmlDiff(XmlDiffOptions.None).Compare(xFirstKeywordValue.CreateReader(), xSecondKeywordValue.CreateReader(), writer)
                writer.Flush()
            End Using
        Catch ex As Exception
            'Comparison failed or is unvalid - determined by state of xDifferences document
        End Try
        If Not blnIsIdentical AndAlso Not XmlDiffIsValid(xDifferences) Then
            blnIsIdentical = True
        End If
        Return blnIsIdentical
    End Function

    ''' <summary>
    ''' Comments are dropped so they cannot make DeepEquals or XmlDiff report a difference. The
    ''' Remove extension first collects the matching nodes into a list, so the query is not
    ''' disturbed by the deletions.
    ''' </summary>
    Public Shared Sub CleanupEntityFragment(ByRef xEntity As XElement)
        'Remove XML comments
        Dim xComments = xEntity.DescendantNodes.Where(Function(x) TypeOf (x) Is XComment)
        If xComments IsNot Nothing Then
            xComments.Remove()
        End If

    End Sub

    ''' <summary>
    ''' Edits the diffgram in place: add and change entries in the XmlDiffPatch diffgram namespace
    ''' whose text is blank are removed, then the result is False only if no add, change or remove
    ''' entries remain. Remove entries are never pruned, so any removal keeps the diffgram valid,
    ''' and a document with no root returns True.
    ''' </summary>
    Public Shared Function XmlDiffIsValid(ByRef xDifferences As XDocument) As Boolean
        Dim bolXmlDiffIsValid As Boolean = True
        'Check for empty file
        If Not xDifferences.Root Is Nothing Then
            'Check for blank new entries
            Dim xEmptyNewEntries = xDifferences.Root.Descendants("{http://schemas.microsoft.com/xmltools/2002/xmldiff}add").Where(Function(x) String.IsNullOrWhiteSpace(x.Value))
            If Not xEmptyNewEntries Is Nothing Then
                xEmptyNewEntries.Remove()
            End If
            'Check for blank changes

            Dim xEmptyChanges = xDifferences.Root.Descendants("{http://schemas.microsoft.com/xmltools/2002/xmldiff}change").Where(Function(x) String.IsNullOrWhiteSpace(x.Value))
            If Not xEmptyChanges Is Nothing Then
                xEmptyChanges.Remove()
            End If

            If xDifferences.Root.Descendants("{http://schemas.microsoft.com/xmltools/2002/xmldiff}add").Count = 0 And xDifferences.Root.Descendants("{http://schemas.microsoft.com/xmltools/2002/xmldiff}change").Count = 0 _
                                    And xDifferences.Root.Descendants("{http://schemas.microsoft.com/xmltools/2002/xmldiff}remove").Count = 0 Then
                bolXmlDiffIsValid = False
            End If
        End If

        Return bolXmlDiffIsValid
    End Function

#Region "Support subs"


    ''' <summary>
    ''' Called once per worksection or prelim after its XML is built, with a one-based index, the
    ''' total count and a label text for display.
    ''' </summary>
    Public Delegate Sub ReportComparisonProgress(ByVal intIndex As Integer,
                                    ByVal intTotal As Integer,
                                    ByVal strTitle As String)
#End Region

End Class
