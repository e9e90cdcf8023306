' Keeps the publisher's revision state in one shared instance and turns revision comparisons into
' MigraDoc tables. SetSpec stores the specification and builds the label list: a synthetic "Today"
' entry comes first, then the spec's revision labels, newest first. FirstRevision selects the
' label that every comparison here is run against. GenerateRevisionInfoForSection and
' GetRevisionActionForScheduleElement both overwrite one cached section comparison, and
' GetRevisionActionByEntityID and the separator table read it, so the order of those calls decides
' which comparison a lookup sees. The project-wide comparison is cached until ResetComparisons,
' and the cover, chapter and separator table builders only write anything while RevisionsIncluded
' is True.
Imports DorvaBex
Imports FenviTo
Imports QUAVOVEXLogging
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.RtfRendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Fields

''' <summary>
''' Class used to manage revision data for the publisher.
''' </summary>
''' <remarks></remarks>
Friend Class RevisonManager

#Region "Data Members"
    ''' <summary>
    ''' Every constructor call assigns this, so the most recently created instance, normally the one
    ''' made by Reset, is what SharedManager returns. It stays Nothing until the first instance is
    ''' created.
    ''' </summary>
    Private Shared m_objSharedManager As RevisonManager
    ''' <summary>
    ''' Shared rather than per instance, so a specification passed to SetSpec survives Reset. The
    ''' new instance's m_bIsInit still starts False until SetSpec is called on it.
    ''' </summary>
    Private Shared m_objSpec As Specification
    ''' <summary>
    ''' False until SetSpec runs. While it is False, AreRevisions reports no revisions without
    ''' touching the label list.
    ''' </summary>
    Private m_bIsInit As Boolean = False

    ''' <summary>
    ''' Selectable labels, with the synthetic "Today" entry always at index 0. It is Nothing until
    ''' SetSpec or UpdateLabelWrapperList builds it, so ListOfRevisions returns Nothing before then.
    ''' </summary>
    Private m_lstLabelWrapper As List(Of clsLabelWrapper)

#End Region


#Region "Public Properties"


    ''' <summary>
    ''' Gets the shared revision manager.
    ''' </summary>
    ''' <value>The shared manager.</value>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property SharedManager() As RevisonManager
        Get
            Return m_objSharedManager
        End Get
    End Property

    ''' <summary>
    ''' Resets this instance.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Reset()
        ' The constructor stores the new instance in m_objSharedManager, so this replaces the
        ' shared manager. That drops its label list, both selections and the cached comparisons,
        ' while the shared specification is kept.
        m_objSharedManager = New RevisonManager()
    End Sub


    ''' <summary>
    ''' Enumeration for revision list chapter titles
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum RevisionsListChapterTitle
        ''' <summary>
        ''' Option Project Management
        ''' </summary>
        ProjectManagement = 0
        ''' <summary>
        ''' Option Outline Specification
        ''' </summary>
        OutlineSpecification = 1
        ''' <summary>
        ''' Option Specification
        ''' </summary>
        Specification = 2
        ''' <summary>
        ''' Option Schedules
        ''' </summary>
        Schedules = 3
    End Enum

    ''' <summary>
    ''' Enumeration for revision actions
    ''' </summary>
    Public Enum RevisionActions
        ''' <summary>
        ''' The action lookups map the comparison's Change text to these values: "changed", "added"
        ''' and "unchanged" map directly, and both "deleted" and "removed" map to Deleted. Any other
        ''' text, or a lookup that fails, gives Unknown.
        ''' </summary>
        Changed = 0
        Added = 1
        Deleted = 2
        Unchanged = 3
        Unknown = 4
    End Enum

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="RevisonManager" /> class.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New()
        ' Construction itself publishes the instance, so no separate registration step is needed
        ' before SharedManager can return it.
        m_objSharedManager = Me
        m_lstLabelWrapper = Nothing
    End Sub
#End Region



    ''' <summary>
    ''' Sets the specification.
    ''' </summary>
    ''' <param name="objSpec">The obj spec.</param>
    ''' <remarks></remarks>
    Friend Sub SetSpec(ByRef objSpec As Specification)
        ' The specification must be set before any comparison, getter or table method runs,
        ' because each of them reads m_objSpec.
        m_objSpec = objSpec
        m_bIsInit = True
        ' Rebuilding the list also resets SecondRevision to the "Today" entry and looks
        ' FirstRevision up again by its label ID.
        UpdateLabelWrapperList()


        ' A count of 1 means only the "Today" entry exists, that is, the spec holds no revision
        ' labels, so revisions are switched off. When labels are present, RevisionsIncluded keeps
        ' whatever value it already had.
        If m_lstLabelWrapper.Count = 1 Then
            RevisionsIncluded = False
        End If
    End Sub

    ''' <summary>
    ''' Updates the list of label wrappers using from label data stored in the spec.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateLabelWrapperList()
        ' The list is rebuilt from scratch on every call, so wrappers handed out earlier are no
        ' longer members of it. Selections have to be found again by label ID, which the end of
        ' this method does for FirstRevision.
        m_lstLabelWrapper = New List(Of clsLabelWrapper)

        Dim lstLabels As List(Of Label) = m_objSpec.GetAllRevisionLabels.ToList
        ' The "Today" entry gets a new GUID on every rebuild and DateTime.MaxValue as its date. It
        ' is added before sorting and the sort only covers lstLabels, so it always stays first.
        m_lstLabelWrapper.Add(New clsLabelWrapper(New Label With {.LabelID = Guid.NewGuid, .Label = "Today", .DateCreated = DateTime.MaxValue}, False))

        ' SecondRevision is reset to the "Today" entry on every rebuild. AreRevisions restores an
        ' earlier choice afterwards; other callers of this method do not.
        SecondRevision = m_lstLabelWrapper(0)

        ' LabelComparer orders newest first. For two labels created a week apart, the later one
        ' comes before the earlier one in the list.
        lstLabels.Sort(New RevisonManager.LabelComparer())


        For Each lblLabel As Label In lstLabels
            m_lstLabelWrapper.Add(New clsLabelWrapper(lblLabel, False))
        Next

        ' FirstRevision is replaced by the wrapper with the same label ID in the new list. If that
        ' label is gone, or it was the previous "Today" entry whose GUID has just changed, it
        ' becomes Nothing. SingleOrDefault throws if two labels share an ID.
        If FirstRevision IsNot Nothing Then
            Dim lblFirstLabel As clsLabelWrapper = m_lstLabelWrapper.SingleOrDefault(Function(x) x.RevisionLabel.LabelID = FirstRevision.RevisionLabel.LabelID)

            FirstRevision = lblFirstLabel
        End If
    End Sub

    ''' <summary>
    ''' Sets the revision that should be used for compare operations.
    ''' </summary>
    ''' <param name="strGUID">Label's ID to compare to.</param>
    ''' <remarks></remarks>
    Friend Sub SetLabelFromID(strGUID As String, isFirst As Boolean)
        Dim labelGUID As Guid
        ' An unparsable ID, or one that matches no label, leaves both selections unchanged. The
        ' loop does not stop at a match, so if several wrappers shared the ID the last one in list
        ' order would be kept.
        If Guid.TryParse(strGUID, labelGUID) = True Then
            For Each lblLabel In m_lstLabelWrapper
                If lblLabel.RevisionLabel.LabelID.Equals(labelGUID) Then
                    ' isFirst picks which side of the comparison is set. FirstRevision is the
                    ' label that all comparisons and the revision getters use.
                    If isFirst Then
                        FirstRevision = lblLabel
                    Else
                        SecondRevision = lblLabel
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the live list, not a copy. Because the list is replaced on each rebuild, a reference
    ''' kept across AreRevisions or SetSpec points at an old list.
    ''' </summary>
    Friend ReadOnly Property ListOfRevisions As List(Of clsLabelWrapper)
        Get
            Return m_lstLabelWrapper
        End Get
    End Property

    ''' <summary>
    ''' Checks to see if there are any revisions to process (pure or otherwise)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property AreRevisions() As Boolean
        Get
            If m_bIsInit = False Then
                Return False
            Else
                ' Reading this property rebuilds the label list, with the same side effect on
                ' FirstRevision as UpdateLabelWrapperList. A selected SecondRevision label that
                ' still exists stays selected.
                Dim objSecond As clsLabelWrapper = SecondRevision
                UpdateLabelWrapperList()
                If objSecond IsNot Nothing Then
                    Dim lblSecond As clsLabelWrapper = m_lstLabelWrapper.FirstOrDefault(Function(x) x.RevisionLabel.LabelID = objSecond.RevisionLabel.LabelID)
                    If lblSecond IsNot Nothing Then
                        SecondRevision = lblSecond
                    End If
                End If
                ' The test is greater than 1 because the "Today" entry is always present. One
                ' entry means the spec holds no revision labels.
                Return m_lstLabelWrapper.Count > 1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gates every table builder and revision getter. SetSpec forces it False when there are no
    ''' labels; nothing in this class sets it True.
    ''' </summary>
    Public Property RevisionsIncluded() As Boolean

    ''' <summary>
    ''' Baseline label for every comparison in this class. The compare calls dereference its
    ''' RevisionLabel, so it must be selected before they run.
    ''' </summary>
    Friend Property FirstRevision As clsLabelWrapper

    ''' <summary>
    ''' Defaults to the "Today" entry after each rebuild. None of the comparisons in this class read
    ''' it.
    ''' </summary>
    Friend Property SecondRevision As clsLabelWrapper

    Friend Property ShowClauseDetailsInline() As Boolean

    ''' <summary>
    ''' Comparison for one section or schedule parent. GenerateRevisionInfoForSection and
    ''' GetRevisionActionForScheduleElement overwrite it; GetRevisionActionByEntityID and the
    ''' separator table read it.
    ''' </summary>
    Private m_xSectionRevisionXML As XElement
    ''' <summary>
    ''' Copy of the project comparison made for the current call, trimmed to the chapter being
    ''' written.
    ''' </summary>
    Private m_xDocRevisionXML As XElement
    ''' <summary>
    ''' Untrimmed project comparison. It is computed once and reused by every cover or chapter table
    ''' until ResetComparisons clears it.
    ''' </summary>
    Private m_xDocRevisionSource As XElement

    ''' <summary>
    ''' Sets internal xdocs to nothing - called when current differences are updated.
    ''' </summary>
    Friend Sub ResetComparisons()
        ' Clearing the source makes the next cover or chapter table rerun the project comparison
        ' against the current FirstRevision. Without this, a newly chosen baseline would still
        ' show the old results.
        m_xDocRevisionXML = Nothing
        m_xDocRevisionSource = Nothing
        m_xSectionRevisionXML = Nothing
    End Sub

    ''' <summary>
    ''' Looks the entity up in whichever section comparison was generated last.
    ''' GenerateRevisionInfoForSection, or a schedule lookup, must therefore run first for the
    ''' intended section.
    ''' </summary>
    Friend Function GetRevisionActionByEntityID(ByVal strGuid As String) As RevisionActions
        Try
            Dim parsedGuid As Guid
            ' The GUID is only validated here. The match below compares the raw input string with
            ' the id attribute, so the text must be written in the same form the comparison
            ' stores, for example the same letter case and no braces.
            If Guid.TryParse(strGuid, parsedGuid) = False Then
                Return RevisionActions.Unknown
            End If

            If m_xSectionRevisionXML Is Nothing Then
                Return RevisionActions.Unknown
            End If

            Dim entities = From c In m_xSectionRevisionXML.Descendants("Entity")
                Where CType(c.Attribute("id"), String) = strGuid Select c


            ' Only the first matching Entity is used. With no match, eChange is Nothing and the
            ' method falls through to Unknown.
            Dim eChange = entities.FirstOrDefault

            If eChange IsNot Nothing Then
                ' Value takes the text of the first Change child. When there is none it is
                ' Nothing, which lands in Case Else.
                Select Case eChange.Elements("Change").Value
                    Case "changed"
                        Return RevisionActions.Changed
                    Case "unchanged"
                        Return RevisionActions.Unchanged
                    Case "added"
                        Return RevisionActions.Added
                    Case "deleted", "removed"
                        Return RevisionActions.Deleted
                    Case Else
                        Return RevisionActions.Unknown
                End Select
            End If
        Catch ex As Exception
            ' Failures are logged and reported as Unknown rather than passed to the caller.
            Logging.WriteLogEntry(Logging.enumItemSeverity.HighImportance, ex.Message)
        End Try
        Return RevisionActions.Unknown
    End Function

    ''' <summary>
    ''' Runs a fresh system comparison for the parent and stores it in m_xSectionRevisionXML. This
    ''' also replaces whatever section comparison GetRevisionActionByEntityID would read next.
    ''' </summary>
    Friend Function GetRevisionActionForScheduleElement(ByVal strEntityID As String, ByVal strParentSectionID As String) As RevisionActions
        Try

            ' Guid.Parse throws on malformed input, and the catch below turns that into Unknown
            ' after logging.
            Dim objParentID As Guid = Guid.Parse(strParentSectionID)
            m_xSectionRevisionXML = RevisionComparer.CompareSystemToRevisionLabel(m_objSpec, m_objSpec.GetEntityByID(objParentID), FirstRevision.RevisionLabel)

            If Not m_xSectionRevisionXML Is Nothing Then
                Dim entities = From c In m_xSectionRevisionXML.Descendants("Entity")
                    Where CType(c.Attribute("id"), String) = strEntityID
                    Select c

                ' With no matching entity, eChange is Nothing. Reading its Change element then
                ' throws, and the catch logs the error and returns Unknown.
                Dim eChange = entities.FirstOrDefault


                Select Case eChange.Elements("Change").Value
                    Case "changed"
                        Return RevisionActions.Changed
                    Case "unchanged"
                        Return RevisionActions.Unchanged
                    Case "added"
                        Return RevisionActions.Added
                    Case "deleted", "removed"
                        Return RevisionActions.Deleted
                    Case Else
                        Return RevisionActions.Unknown
                End Select

            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.HighImportance, ex.Message)
        End Try
        Return RevisionActions.Unknown
    End Function

    ''' <summary>
    ''' Updates the revision data of a section (stored in m_xSectionRevisionXML)
    ''' </summary>
    Friend Sub GenerateRevisionInfoForSection(strGUID As String, strSenderType As String)
        Try
            ' The sender type selects the comparison. "system" with a parsable GUID compares a
            ' system entity. "system" with any other text, and "worksection", treat the string as
            ' a CAWS notation and compare that classification item. Any other sender type leaves
            ' the previous comparison in place.
            Select Case strSenderType
                Case "system"
                    Dim sysGUID As Guid
                    If Guid.TryParse(strGUID, sysGUID) = True Then
                        m_xSectionRevisionXML = RevisionComparer.CompareSystemToRevisionLabel(m_objSpec, m_objSpec.GetEntityByID(sysGUID), FirstRevision.RevisionLabel)
                    Else
                        m_xSectionRevisionXML = RevisionComparer.ComparePrelimToRevisionLabel(m_objSpec, m_objSpec.GetClassificationItemByCawsNotation(strGUID), FirstRevision.RevisionLabel)
                    End If

                Case "worksection"
                    m_xSectionRevisionXML = RevisionComparer.ComparePrelimToRevisionLabel(m_objSpec, m_objSpec.GetClassificationItemByCawsNotation(strGUID), FirstRevision.RevisionLabel)

            End Select
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.HighImportance, ex.Message)
            ' On failure the cache is cleared, so later lookups return Unknown and the separator
            ' table gets only its header row.
            m_xSectionRevisionXML = Nothing
        End Try
    End Sub

#Region "Revision Info Getters"
    ''' <summary>
    ''' Each getter returns an empty string when revisions are off or no baseline label is selected,
    ''' so callers can put the result straight into page text.
    ''' </summary>
    Friend Function GetRevisionLabel() As String
        If RevisionsIncluded = False Then
            Return String.Empty
        End If
        If FirstRevision IsNot Nothing Then
            Return FirstRevision.RevisionLabel.Label
        End If
        Return String.Empty
    End Function
    Friend Function GetRevisionReason() As String
        If RevisionsIncluded = False Then
            Return String.Empty
        End If

        If FirstRevision IsNot Nothing Then
            ' A label with no reason gives an empty string rather than Nothing.
            If FirstRevision.RevisionLabel.Reason IsNot Nothing Then
                Return FirstRevision.RevisionLabel.Reason
            End If
        End If
        Return String.Empty
    End Function

    Friend Function GetRevisionPrefix() As String
        If RevisionsIncluded = False Then
            Return String.Empty
        End If

        If FirstRevision IsNot Nothing Then
            Return FirstRevision.RevisionLabel.Prefix
        End If
        Return String.Empty
    End Function

    Friend Function GetRevisionDate() As String
        If RevisionsIncluded = False Then
            Return String.Empty
        End If

        If FirstRevision IsNot Nothing Then
            If FirstRevision.RevisionLabel.DateCreated.HasValue = True Then
                ' Formatted with the current culture's long date pattern. A label without a
                ' creation date gives an empty string.
                Return FirstRevision.RevisionLabel.DateCreated.Value.ToLongDateString
            End If
        End If

        Return String.Empty
    End Function

#End Region

    ''' <summary>
    ''' Adds a two-column System/Section and Modified table for the chosen chapter. The cached
    ''' project comparison is copied, then trimmed to the items picked in the print settings when
    ''' that chapter's subset flag is "true", and the remaining entries are written one row each.
    ''' Schedules are handled differently: each schedule gets its own section comparison.
    ''' </summary>
    Friend Sub GenerateCoverPageRevisionTable(sect As Section, CurrentChapterSelection As Integer)

        If RevisionsIncluded = True Then

            ' PrintSettings is XML whose Report/Content element holds one child per chapter. A
            ' missing element or attribute throws here, and this method has no try block.
            Dim xContent As XElement = XElement.Parse(m_objSpec.PrintSettings).Element("Report").Element("Content")
            Dim strSpecificationType = xContent.Element("Specification").Attribute("bySystem").Value
            ' Only the exact text "true" counts. Any other value, such as "True", selects the
            ' work-section layout.
            Dim strIsBySystem As Boolean = strSpecificationType.Equals("true")
            'cover page stuff
            Dim par As Paragraph = sect.AddParagraph("Revision details: ")
            Dim Table As Table = sect.AddTable()
            Table.Format.Alignment = ParagraphAlignment.Left
            Table.Borders.Visible = True

            'code that sets dimensions of each column
            Dim strPageWidth As Double = sect.Document.DefaultPageSetup.PageWidth.Centimeter
            ' The usable width is the page width minus both margins and 1 cm of slack, split
            ' evenly over two columns. A 21 cm page with 2 cm margins gives (21 - 5) / 2 = 8 cm
            ' per column.
            strPageWidth = strPageWidth - (PageManager.SharedManager.MarginInCM_Left + PageManager.SharedManager.MarginInCM_Right + 1)

            Dim strWidth As Double = strPageWidth / 2
            Table.AddColumn(Unit.FromCentimeter(strWidth))
            Table.AddColumn(Unit.FromCentimeter(strWidth))
            Dim headerRow As Row = Table.AddRow()

            headerRow.Format.Font.Bold = True
            Dim clsCell As Cell = headerRow(0)

            clsCell.AddParagraph("System/Section")
            clsCell = headerRow(1)
            clsCell.AddParagraph("Modified")


            ' The comparison is built once and cached until ResetComparisons. Each call works on
            ' a copy of it, so the subset filters below only affect the current chapter.
            If m_xDocRevisionSource Is Nothing Then
                ' The progress delegate points at UpdateComparisonProgress, which ignores the
                ' updates it receives.
                m_xDocRevisionSource = RevisionComparer.CompareProjectBetweenCurrentAndLabel(m_objSpec, FirstRevision.RevisionLabel, New CompareMilestoneProgressWithDelegate(AddressOf UpdateComparisonProgress), False)
            End If
            m_xDocRevisionXML = If(m_xDocRevisionSource Is Nothing, Nothing, New XElement(m_xDocRevisionSource))

            Select Case CurrentChapterSelection
                Case RevisionsListChapterTitle.ProjectManagement
                    ' The children of ProjectManagement list the selected prelim notations, which
                    ' are written with underscores.
                    Dim projectmanagementtags As XElement() = xContent.Element("ProjectManagement").Elements.ToArray()
                    Dim values As New List(Of String)
                    For Each item As XElement In projectmanagementtags
                        values.Add(item.Value)
                    Next

                    Dim strIsSubsetOfPrelimsTrue As Boolean = xContent.Element("ProjectManagement").Attribute("subset").Value.Equals("true")

                    If (strIsSubsetOfPrelimsTrue) Then
                        ' ToList takes a snapshot of the children, so removing entries inside the
                        ' loop does not disturb the enumeration.
                        Dim xPrelimsComparison As List(Of XElement) = m_xDocRevisionXML.Element("Prelims").Elements.ToList()
                        For Each xPrelimEntry As XElement In xPrelimsComparison
                            ' Notations in the comparison use hyphens, so "05-20-60" becomes
                            ' "05_20_60" to match the print settings before the membership test.
                            Dim value As String = xPrelimEntry.Element("Version").Element("Notation").Value.Replace("-", "_")
                            If Not values.Contains(value) Then
                                xPrelimEntry.Remove()
                            End If
                        Next
                    End If
                Case RevisionsListChapterTitle.Specification


                    If strIsBySystem Then
                        Dim systemtags As XElement() = xContent.Element("Specification").Elements.ToArray()
                        Dim values As New List(Of String)
                        For Each item As XElement In systemtags
                            values.Add(item.Value)
                        Next
                        Dim strIsSubsetOfSystemsTrue As Boolean = xContent.Element("Specification").Attribute("subset").Value.Equals("true")

                        If (strIsSubsetOfSystemsTrue) Then
                            Dim xSystemsComparison As XElement = m_xDocRevisionXML.Element("Systems")
                            Dim xSystems As XElement() = xSystemsComparison.Elements.ToArray
                            For Each xSystemEntry As XElement In xSystems
                                ' Systems are matched by the value of their first attribute
                                ' against the selected IDs, so the attribute order in the
                                ' comparison output matters.
                                If Not values.Contains(xSystemEntry.FirstAttribute.Value) Then
                                    xSystemEntry.Remove()
                                End If
                            Next
                        End If
                    Else
                        Dim xWorkSectionsComparison As XElement = m_xDocRevisionXML.Element("WorkSections")
                        Dim worksectiontags As XElement() = xContent.Element("Specification").Elements.ToArray()

                        Dim values As New List(Of String)
                        For Each item As XElement In worksectiontags
                            'converts notation into CAWS notation instead of revision company
                            values.Add(item.Value.Replace("_", "-"))
                        Next

                        'finishes conversion
                        Dim strIsSubsetOfWorkSectionsTrue As Boolean = xContent.Element("Specification").Attribute("subset").Value.Equals("true")
                        If (strIsSubsetOfWorkSectionsTrue) Then
                            For Each xSectionEntry As XElement In xWorkSectionsComparison.Elements.ToArray
                                ' Here the settings are converted instead, so "05_20_60" became
                                ' "05-20-60" and is compared with the comparison's hyphenated
                                ' notation.
                                If Not values.Contains(xSectionEntry.Element("Version").Element("Notation").Value) Then
                                    xSectionEntry.Remove()
                                End If
                            Next
                        End If
                    End If
                Case RevisionsListChapterTitle.OutlineSpecification
                    ' Outline Specification filters the same "Systems" element as the by-system
                    ' Specification chapter, in this call's copy of the comparison.
                    Dim xOutlineSectionsComparison As XElement = m_xDocRevisionXML.Element("Systems")
                    ' OutlineSpec lists its selected systems by the same first-attribute value
                    ' that the Specification chapter uses.
                    Dim xOutlineSections As XElement() = xContent.Element("OutlineSpec").Elements.ToArray()
                    Dim values As New List(Of String)
                    For Each item As XElement In xOutlineSections
                        values.Add(item.Value)
                    Next

                    Dim strIsSubsetOfOutlineSpecsTrue As Boolean = xContent.Element("OutlineSpec").Attribute("subset").Value.Equals("true")

                    If (strIsSubsetOfOutlineSpecsTrue) Then
                        For Each xSystemEntry As XElement In xOutlineSectionsComparison.Elements.ToArray
                            If Not values.Contains(xSystemEntry.FirstAttribute.Value) Then
                                xSystemEntry.Remove()
                            End If
                        Next
                    End If
                Case RevisionsListChapterTitle.Schedules
                    ' Schedules do not use the project comparison. Each one is looked up through
                    ' GetRevisionActionForScheduleElement, which also overwrites
                    ' m_xSectionRevisionXML.
                    Dim systems = m_objSpec.GetSchedules()

                    Dim title As String
                    Dim action As RevisionActions

                    ' Get the selected schedules
                    Dim ScheduleIDs As List(Of String) = ContentManager.SharedManager.SchedulesSelectedGUIDs
                    Dim BySystem As Boolean = ContentManager.SharedManager.SchedulesBySelection
                    Dim SchedulesToUse As New List(Of Schedule)

                    ' In selection mode, rows follow the order of the selected IDs, and an ID
                    ' listed twice adds its schedule twice. Otherwise every schedule is listed in
                    ' the order the spec returns them.
                    If BySystem Then
                        For Each itemID As String In ScheduleIDs
                            For Each sysScheduleID As Schedule In systems
                                Dim currentScheduleId As Guid = sysScheduleID.ScheduleID
                                ' IDs are compared as text, using Guid.ToString's default
                                ' lowercase hyphenated form, so a selected ID written in another
                                ' format matches nothing.
                                If currentScheduleId.ToString.Equals(itemID) Then
                                    SchedulesToUse.Add(sysScheduleID)
                                End If
                            Next
                        Next
                        For Each currentSchedule As Schedule In SchedulesToUse
                            If currentSchedule.IsExcluded = False Then
                                title = currentSchedule.Title

                                ' Only create section if there are schedules to show
                                Dim scheduleLinks As ScheduleLinkInfo() = currentSchedule.GetScheduleLinks
                                If scheduleLinks.Count > 0 Then

                                    ' Only the first link decides the row's status.
                                    Dim scheduleLinkinfo As ScheduleLinkInfo = scheduleLinks(0)

                                    ' Get the revision action for this schedule version
                                    action = GetRevisionActionForScheduleElement(scheduleLinkinfo.EntityID.ToString, scheduleLinkinfo.EntityID.ToString)

                                    Dim row As Row = Table.AddRow()
                                    clsCell = row(0)
                                    clsCell.AddParagraph(title)
                                    clsCell = row(1)
                                    ' Anything other than Unchanged is reported as modified. An
                                    ' addition shows "Yes - Added", and a failed lookup shows "Yes
                                    ' - Unknown".
                                    If action = RevisionActions.Unchanged Then

                                        clsCell.AddParagraph("No")
                                    Else
                                        clsCell.AddParagraph("Yes - " & action.ToString)
                                    End If
                                End If
                            End If


                        Next


                    Else

                        ' Excluded schedules, and schedules without links, produce no row in
                        ' either mode.
                        For Each currentSchedule As Schedule In systems
                            If currentSchedule.IsExcluded = False Then

                                title = currentSchedule.Title

                                ' Only create section if there are schedules to show
                                Dim scheduleLinks As ScheduleLinkInfo() = currentSchedule.GetScheduleLinks
                                If scheduleLinks.Count > 0 Then

                                    Dim scheduleLinkinfo As ScheduleLinkInfo = scheduleLinks(0)
                                    ' Get the revision action for this schedule version
                                    action = GetRevisionActionForScheduleElement(scheduleLinkinfo.EntityID.ToString, scheduleLinkinfo.EntityID.ToString)

                                    Dim row As Row = Table.AddRow()
                                    clsCell = row(0)
                                    clsCell.AddParagraph(title)
                                    clsCell = row(1)
                                    If action = RevisionActions.Unchanged Then
                                        clsCell.AddParagraph("No")
                                    Else
                                        clsCell.AddParagraph("Yes - " & action.ToString)
                                    End If
                                End If
                            End If


                        Next

                    End If

            End Select

            ' These rows are written after filtering, so they come from the trimmed copy.
            If ContentManager.SharedManager.ProjectManagementIncluded = True Then
                If CurrentChapterSelection = RevisionsListChapterTitle.ProjectManagement Then


                    For Each xPrelim As XElement In m_xDocRevisionXML.Descendants("Prelims").Elements()
                        'code for project management revision stuff

                        Dim strNotation As String = xPrelim.Descendants("Notation").Value
                        ' Notation 05-20-60 is left out of the project management rows. The
                        ' Specification and Outline Specification chapters show it as their first
                        ' row instead.
                        If Not strNotation = "05-20-60" Then
                            Dim row As Row = Table.AddRow()
                            clsCell = row(0)
                            clsCell.AddParagraph(xPrelim.Elements("Comparison").Elements("Prelim").Elements("Title").Value)
                            clsCell = row(1)
                            Select Case xPrelim.Elements("Change").Value
                                Case "unchanged"
                                    clsCell.AddParagraph("No")
                                Case "changed"
                                    ' The count is ClauseChanged + ClauseRemoved + ClauseAdded
                                    ' from the summary. With 2, 1 and 3, the cell reads "Yes - 6
                                    ' clauses modified". A missing or non-numeric count adds 0,
                                    ' because TryParse leaves the variable at 0.
                                    Dim totalChanges As Integer = 0
                                    Dim clauseChangedTotal As Integer = 0


                                    If xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xPrelim.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If
                                    clsCell.AddParagraph("Yes - " + totalChanges.ToString + " clauses modified")

                                ' Other change values are shown as written; for example "added"
                                ' gives "Yes - added".
                                Case Else
                                    clsCell.AddParagraph("Yes - " & xPrelim.Elements("Change").Value)
                            End Select
                        End If

                    Next

                End If

            End If

            If ContentManager.SharedManager.SpecificationIncluded = True OrElse ContentManager.SharedManager.OutlineSpecIncluded Then
                If CurrentChapterSelection = RevisionsListChapterTitle.Specification OrElse CurrentChapterSelection = RevisionsListChapterTitle.OutlineSpecification Then
                    'code to handle outline spec and spec sections list
                    Dim cSectionSearchCriteria = (From xPrelim As XElement In m_xDocRevisionXML.Descendants("Prelims").Elements("Prelim")
                            Where xPrelim.Elements("Comparison").Elements("Prelim").Elements("Version").Elements("Notation").Value = "05-20-60"
                            Select xPrelim)
                    Dim cSection = cSectionSearchCriteria.FirstOrDefault
                    If cSection IsNot Nothing Then
                        Dim rowParent As Row = Table.AddRow()
                        clsCell = rowParent(0)
                        clsCell.AddParagraph(cSection.Elements("Comparison").Elements("Prelim").Elements("Title").Value)
                        clsCell = rowParent(1)
                        Select Case cSection.Elements("Change").Value
                            Case "unchanged"
                                clsCell.AddParagraph("No")
                            Case "changed"
                                ' Totals the clause counts the same way as the prelim rows above,
                                ' with missing counts adding 0.
                                Dim totalChanges As Integer = 0
                                Dim clauseChangedTotal As Integer = 0

                                If cSection.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Any Then
                                    clauseChangedTotal = 0
                                    Integer.TryParse(cSection.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Value, clauseChangedTotal)
                                    totalChanges += clauseChangedTotal
                                End If

                                If cSection.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Any Then
                                    clauseChangedTotal = 0
                                    Integer.TryParse(cSection.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Value, clauseChangedTotal)
                                    totalChanges += clauseChangedTotal
                                End If

                                If cSection.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Any Then
                                    clauseChangedTotal = 0
                                    Integer.TryParse(cSection.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Value, clauseChangedTotal)
                                    totalChanges += clauseChangedTotal
                                End If

                                clsCell.AddParagraph("Yes - " + totalChanges.ToString + " clauses modified")

                            Case Else
                                clsCell.AddParagraph("Yes - " & cSection.Elements("Change").Value)
                        End Select
                    End If

                    ' Outline Specification always lists systems, even when the specification is
                    ' set to work sections. The Specification chapter lists systems only when
                    ' bySystem is "true".
                    If strIsBySystem OrElse CurrentChapterSelection = RevisionsListChapterTitle.OutlineSpecification Then
                        'code to handle systems

                        For Each xSystem As XElement In m_xDocRevisionXML.Descendants("Systems").Elements()

                            Dim Row As Row = Table.AddRow()
                            clsCell = Row(0)
                            clsCell.AddParagraph(xSystem.Elements("Comparison").Elements("System").Elements("Title").Value)
                            clsCell = Row(1)
                            Select Case xSystem.Elements("Change").Value
                                Case "unchanged"
                                    clsCell.AddParagraph("No")
                                Case "changed"
                                    Dim totalChanges As Integer = 0
                                    Dim clauseChangedTotal As Integer = 0


                                    If xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSystem.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    clsCell.AddParagraph("Yes - " + totalChanges.ToString + " clauses modified")

                                Case Else
                                    clsCell.AddParagraph("Yes - " & xSystem.Elements("Change").Value)

                            End Select

                        Next

                    Else
                        ' Work sections take their title from Comparison/Worksection/Title, not
                        ' from the System path used above.
                        For Each xSection As XElement In m_xDocRevisionXML.Descendants("WorkSections").Elements()

                            Dim row As Row = Table.AddRow()
                            clsCell = row(0)
                            clsCell.AddParagraph(xSection.Elements("Comparison").Elements("Worksection").Elements("Title").Value)
                            clsCell = row(1)
                            Select Case xSection.Elements("Change").Value
                                Case "unchanged"
                                    clsCell.AddParagraph("No")
                                Case "changed"
                                    Dim totalChanges As Integer = 0
                                    Dim clauseChangedTotal As Integer = 0

                                    If xSection.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSection.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xSection.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSection.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    If xSection.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Any Then
                                        clauseChangedTotal = 0
                                        Integer.TryParse(xSection.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Value, clauseChangedTotal)
                                        totalChanges += clauseChangedTotal
                                    End If

                                    clsCell.AddParagraph("Yes - " + totalChanges.ToString + " clauses modified")

                                Case Else
                                    clsCell.AddParagraph("Yes - " & xSection.Elements("Change").Value)

                            End Select

                        Next

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches the CompareMilestoneProgressWithDelegate signature so it can be passed as the
    ''' progress callback. It does nothing with the index, total or title.
    ''' </summary>
    Public Sub UpdateComparisonProgress(intIndex As Integer, intTotal As Integer, strTitle As String)

    End Sub

    ''' <summary>
    ''' Chapter pages reuse the cover-page table unchanged. This RevisionsIncluded check repeats the
    ''' one inside GenerateCoverPageRevisionTable.
    ''' </summary>
    Friend Sub GenerateChapterPageRevisionTable(sect As Section, SelectedChapterTitle As Integer)
        If RevisionsIncluded = True Then
            GenerateCoverPageRevisionTable(sect, SelectedChapterTitle)
        End If
    End Sub

    ''' <summary>
    ''' Builds a Clause and Modified table for one section. It first regenerates
    ''' m_xSectionRevisionXML for the given ID and sender type, then adds a row for each entity
    ''' whose change is not "unchanged". An empty ID or sender type adds nothing, not even the
    ''' heading.
    ''' </summary>
    Friend Sub GenerateSeperatorPageRevisionTable(sect As Section, sectGUID As String, senderType As String)
        If RevisionsIncluded = True Then
            If Not sectGUID = "" AndAlso Not senderType = "" Then
                ' This replaces the shared section comparison, so later
                ' GetRevisionActionByEntityID calls see this section's results.
                GenerateRevisionInfoForSection(sectGUID, senderType)

                'cover page stuff
                Dim par As Paragraph = sect.AddParagraph("Clause modification details: ")
                Dim Table As Table = sect.AddTable()
                Table.Format.Alignment = ParagraphAlignment.Left
                Table.Borders.Visible = True

                'code that sets dimensions of each column
                Dim strPageWidth As Double = sect.Document.DefaultPageSetup.PageWidth.Centimeter
                strPageWidth = strPageWidth - (PageManager.SharedManager.MarginInCM_Left + PageManager.SharedManager.MarginInCM_Right + 1)

                Dim strWidth As Double = strPageWidth / 2
                Table.AddColumn(Unit.FromCentimeter(strWidth))
                Table.AddColumn(Unit.FromCentimeter(strWidth))
                Dim headerRow As Row = Table.AddRow()
                headerRow.Format.Font.Bold = True
                Dim clsCell As Cell = headerRow(0)

                clsCell.AddParagraph("Clause")
                clsCell = headerRow(1)
                clsCell.AddParagraph("Modified")
                Try
                    ' If the comparison failed, only the header row is written.
                    If m_xSectionRevisionXML Is Nothing = False Then
                        For Each xEntity As XElement In m_xSectionRevisionXML.Descendants("Entity")
                            Dim clause As XElement = xEntity
                            If clause.Elements("Change").Value = "unchanged" Then
                                Continue For
                            End If

                            Dim row As Row = Table.AddRow()
                            clsCell = row(0)

                            ' The first Version child supplies the clause title. An entity without
                            ' one throws, and the catch keeps the rows added so far.
                            Dim title As String = clause.Elements("Version").FirstOrDefault.Elements("Title").Value

                            clsCell.AddParagraph(title)
                            clsCell = row(1)
                            ' "changed" shows Revised, "editedtitle" shows Title Edited, "added"
                            ' shows Added and "removed" shows Deleted. Every other value,
                            ' including "deleted", shows Revised.
                            Select Case clause.Elements("Change").Value
                                Case "changed"
                                    clsCell.AddParagraph("Revised")
                                Case "editedtitle"
                                    clsCell.AddParagraph("Title Edited")
                                Case "added"
                                    clsCell.AddParagraph("Added")
                                Case "removed"
                                    clsCell.AddParagraph("Deleted")
                                Case Else
                                    clsCell.AddParagraph("Revised")
                            End Select
                        Next
                    End If
                Catch ex As Exception
                    Logging.WriteLogEntry(ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts labels newest first by comparing y to x. Reading Value requires every compared label
    ''' to have a DateCreated.
    ''' </summary>
    Private Class LabelComparer
        Implements IComparer(Of Label)

        Public Function Compare(x As Label, y As Label) As Integer Implements IComparer(Of Label).Compare
            Return Date.Compare(y.DateCreated.Value, x.DateCreated.Value)
        End Function
    End Class
End Class
