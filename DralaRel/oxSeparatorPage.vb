Imports ElteNex
Imports DorvaBex
Imports DralaRel.TypographicManager
Imports FenviTo
Imports Welronor.Common.OpenXML.Helpers

Public Class oxSeparatorPage

    Private _xElem As XElement
    Private _spec As Specification
    Private _pageType As enSeperatorPages
    ''' <summary>
    ''' Each revision-table row uses index 0 for the first cell and index 1 for the second, so
    ''' this array needs at least two entries.
    ''' </summary>
    Private _columnWidths As Integer() = {6000, 6000}
    ''' <summary>
    ''' One report is shared by the section path and the chapter path. Anything removed from it
    ''' while filtering stays removed for later calls on this instance.
    ''' </summary>
    Private _xSectionRevisionXML As XElement

    ''' <summary>
    ''' The body template for this page type is fetched once, when the page is constructed.
    ''' </summary>
    Public Sub New(pageType As enSeperatorPages, spec As Specification)
        If spec Is Nothing Then
            Throw New ArgumentNullException("spec")
        End If
        _spec = spec
        _pageType = pageType
        _xElem = TypographicManager.SharedManager.GetSeperatorXElement(pageType, enPageElems.Body)
    End Sub

    ''' <summary>
    ''' Both shared helper settings are set for the whole page. They are put back only at the
    ''' end of this method.
    ''' </summary>
    Public Sub Generate(document As WordExporter)
        'Don't Respect breaks while we are inserting the Table of Contents and Page Breaks
        QUAVOVEXOpenXmlHelper.RespectBreaks = False
        QUAVOVEXOpenXmlHelper.SeperatorType = _pageType
        ' Text gathers into this paragraph until a revision table has to be inserted. The
        ' paragraph is then flushed first so the text keeps its place above the table.
        Dim newParagraph As New WordParagraph(Nothing)
        ' This is cast to RevisionsListChapterTitle, so 0 to 3 must match that enum's values.
        ' An unmatched title leaves the value from an earlier tag, or 0.
        Dim chapterType As Integer

        'Remove the line breaks from the Body
        Dim result As XElement = CleanLineBreaks(New XElement(_xElem))
        'Add Introduction Paragraphs
        If result.Descendants("Txt").Nodes.Any Then
            For Each child As XNode In result.Descendants("Txt").Nodes
                If child.NodeType = Xml.XmlNodeType.Text Then
                    Dim typedchild As XText = CType(child, XText)
                    If typedchild.Value.Trim() <> "" Then
                        newParagraph.AppendText(typedchild.Value)
                    End If
                Else
                    ' Value joins all descendant text, so the tag is found even when it is
                    ' nested deeper inside the element.
                    If CType(child, XElement).Value.Contains("[!Details of amended sections]") Then
                        'Insert Table as we found a "[!Details of amended sections]" tag inside the sub elements.
                        'Add the current paragraph if it has runs, then insert the chapter revisions table.
                        If newParagraph.RunCount > 0 Then
                            document.AddParagraph(newParagraph)
                            newParagraph = New WordParagraph(Nothing)
                        End If
                        If _pageType = enSeperatorPages.Chapter Then
                            Select Case AutosDictionary.GetValue("ChapterTitle")
                                Case "Project Management"
                                    chapterType = RevisonManager.RevisionsListChapterTitle.ProjectManagement
                                Case "Outline Specification"
                                    chapterType = RevisonManager.RevisionsListChapterTitle.OutlineSpecification
                                Case "Specification"
                                    chapterType = RevisonManager.RevisionsListChapterTitle.Specification
                                Case "Schedules"
                                    chapterType = RevisonManager.RevisionsListChapterTitle.Schedules
                            End Select
                        ElseIf _pageType = enSeperatorPages.Group Then
                            ' A group title starting with "00" maps to 0, and any other group
                            ' title maps to 2.
                            If AutosDictionary.GetValue("GroupTitle").StartsWith("00") Then
                                chapterType = RevisonManager.RevisionsListChapterTitle.ProjectManagement
                            Else
                                chapterType = RevisonManager.RevisionsListChapterTitle.Specification
                            End If
                        End If
                        GenerateCoverPageRevisionTable(document, CType(chapterType, RevisonManager.RevisionsListChapterTitle))
                    End If
                    ' Both tags can sit in one element. The chapter table is then inserted
                    ' before the section table.
                    If CType(child, XElement).Value.Contains("[!Details of amended clauses]") Then
                        'Insert Table as we found a "[!Details of amended clauses]" tag inside the sub elements.
                        'Add the current paragraph if it has runs, then insert the section revisions table.
                        If newParagraph.RunCount > 0 Then
                            document.AddParagraph(newParagraph)
                            newParagraph = New WordParagraph(Nothing)
                        End If
                        'Get the sender and relevant ID (ensuring a system object also passes the Type).
                        Dim senderType As String = ""
                        ' Only System and Section pages set a sender. For any other page type
                        ' the sender stays empty and no clause table is written.
                        Select Case _pageType
                            Case enSeperatorPages.System
                                senderType = "system"
                            Case enSeperatorPages.Section
                                senderType = "worksection"
                        End Select
                        Dim sectionID As String = AutosDictionary.GetValue("SectID")
                        GenerateSeperatorPageRevisionTable(document, sectionID, senderType)
                    End If
                    ' The tag element itself is still added after any inserted table, so its
                    ' content follows the table.
                    QUAVOVEXOpenXmlHelper.AddXElemToParagraph(document, newParagraph, CType(child, XElement), Nothing)
                End If
            Next
        Else
            'Otherwise add all the text
            newParagraph.AppendText(result.Value)
        End If

        ' An empty paragraph is never added.
        If newParagraph.RunCount > 0 Then
            document.AddParagraph(newParagraph)
        End If

        ' The page break is added even when the page has no text, so each separator page ends
        ' on its own page.
        document.AddPageBreak()

        'Reset Styles and Page Breaks
        QUAVOVEXOpenXmlHelper.RespectBreaks = True
        QUAVOVEXOpenXmlHelper.SeperatorType = Nothing
    End Sub

#Region "Revision Table Functions"

    ''' <summary>
    ''' Generates the Revision Summary table at the foot of the ForeWord.
    ''' </summary>
    Private Sub GenerateSeperatorPageRevisionTable(document As WordExporter, sectionID As String, senderType As String)
        'Ensure we have valid parameters
        If document Is Nothing Then Throw New ArgumentNullException("document")
        ' Nothing is written when revisions are excluded or the ID or sender is empty. A null
        ' document throws before these checks.
        If RevisonManager.SharedManager.RevisionsIncluded = False OrElse sectionID = "" OrElse senderType = "" Then Return

        'Create the table with headers to summarise changes to the folder.
        Try
            ' Failures here are logged and the report is cleared. The heading and the header
            ' row are then still written, with no entries.
            Me.GenerateRevisionInfoForSection(sectionID, senderType)

            'The newly inserted text for this section
            document.AddParagraph(New WordParagraph(Nothing).AppendText("Clause modification details:"))

            Dim table As WordTable = New WordTable("Table Grid").ToggleBorders(True, True, True, True, True, True)
            table.AddRow(
                (New WordTableRow()).AddCell(New WordParagraph("QUAVOVEX Revision Table Heading").AppendText("Clause"), _columnWidths(0)).AddCell(New WordParagraph("QUAVOVEX Revision Table Heading").AppendText("Modified"), _columnWidths(1)))

            'Add Revision items (if any).
            If _xSectionRevisionXML IsNot Nothing Then
                'Add a row for each node in the Revision XML list.
                For Each item As XElement In _xSectionRevisionXML.Descendants("Entity")
                    'Filter out phantom clauses.
                    If item.Elements("Change").Value <> "unchanged" Then
                        'Add the Clause title.
                        Dim titleRow As New WordTableRow
                        ' An Entity with no Version element throws here. The catch below logs
                        ' it, and the heading paragraph stays without its table.
                        titleRow.AddCell(New WordParagraph().AppendText(item.Elements("Version").FirstOrDefault.Elements("Title").Value), _columnWidths(0))

                        Select Case item.Elements("Change").Value
                            Case "changed"
                                titleRow.AddCell(New WordParagraph().AppendText("Revised"), _columnWidths(1))
                            Case "added"
                                titleRow.AddCell(New WordParagraph().AppendText("Added"), _columnWidths(1))
                            Case "editedtitle"
                                titleRow.AddCell(New WordParagraph().AppendText("Title Edited"), _columnWidths(1))
                            Case "removed"
                                titleRow.AddCell(New WordParagraph().AppendText("Deleted"), _columnWidths(1))
                            Case Else
                                titleRow.AddCell(New WordParagraph().AppendText("Unknown"), _columnWidths(1))
                        End Select

                        'Add the new row.
                        table.AddRow(titleRow)
                    End If
                Next
            End If

            'Add the Revision table to the document.
            document.AddTable(table)

        Catch ex As Exception
            ' Errors are logged and not rethrown. Anything already added to the document
            ' stays.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the section or system with the first revision.
    ''' </summary>
    Private Sub GenerateRevisionInfoForSection(strGUID As String, strSenderType As String)
        'Try to compare the revision.
        Try
            'Perform the comparison based on the sender type.
            Select Case strSenderType
                ' A "system" ID that does not parse as a GUID is treated as a section
                ' notation.
                Case "system"
                    'Compare the system.
                    Dim parsedGuid As Guid
                    If Guid.TryParse(strGUID, parsedGuid) Then
                        ' If the entity is not a SystemEntity the cast throws, and the catch
                        ' below clears the report.
                        _xSectionRevisionXML = RevisionComparer.CompareSystemToRevisionLabel(_spec, CType(_spec.GetEntityByID(parsedGuid), SystemEntity), RevisonManager.SharedManager.FirstRevision.RevisionLabel)
                    Else
                        'Compare the section.
                        _xSectionRevisionXML = RevisionComparer.ComparePrelimToRevisionLabel(_spec, _spec.GetClassificationItemByCawsNotation(strGUID), RevisonManager.SharedManager.FirstRevision.RevisionLabel)
                    End If
                Case "worksection"
                    'Compare the section.
                    _xSectionRevisionXML = RevisionComparer.ComparePrelimToRevisionLabel(_spec, _spec.GetClassificationItemByCawsNotation(strGUID), RevisonManager.SharedManager.FirstRevision.RevisionLabel)
            End Select
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
            ' The report is cleared so that a result from an earlier comparison is not shown
            ' for this section.
            _xSectionRevisionXML = Nothing
        End Try
    End Sub

    Private Sub GenerateCoverPageRevisionTable(document As WordExporter, CurrentChapterSelection As RevisonManager.RevisionsListChapterTitle)

        If RevisonManager.SharedManager.RevisionsIncluded Then

            'Get the values from the sent in spec.
            Dim xPrintSettingsContent As XElement = XElement.Parse(_spec.PrintSettings).Element("Report").Element("Content")
            ' This is read before the chapter is chosen. Every chapter type therefore needs
            ' Report/Content/Specification with a bySystem attribute, or parsing throws out of
            ' Generate, because this method has no catch.
            Dim bySystem As Boolean = xPrintSettingsContent.Element("Specification").Attribute("bySystem").Value.Equals("true")

            'Add the title of the Browse Revisions paragraph.
            document.AddParagraph(New WordParagraph(Nothing).AppendText("Revision details: "))

            'Initialise the new Revision table.
            Dim table As WordTable = New WordTable("Table Grid").ToggleBorders(True, True, True, True, True, True)
            table.AddRow(
                (New WordTableRow()).AddCell(New WordParagraph("QUAVOVEX Revision Table Heading").AppendText("System/Section"), _columnWidths(0)).AddCell(New WordParagraph("QUAVOVEX Revision Table Heading").AppendText("Modified"), _columnWidths(1)))

            'Initialise the revision report, if it hasn't previously been created.
            If _xSectionRevisionXML Is Nothing Then
                ' The project comparison only runs when no report is held yet. A report left
                ' by an earlier call on this instance is reused as it stands.
                _xSectionRevisionXML = RevisionComparer.CompareProjectBetweenCurrentAndLabel(_spec, RevisonManager.SharedManager.FirstRevision.RevisionLabel, New CompareMilestoneProgressWithDelegate(AddressOf RevisonManager.SharedManager.UpdateComparisonProgress), False)
            End If


            Select Case CurrentChapterSelection

                Case RevisonManager.RevisionsListChapterTitle.ProjectManagement
                    'Check if the Itemised version of Project Management Clauses is being exported.
                    'If so delete any clause entries not included.

                    'First get a list of the Itemised Prelim items included on the Published document.
                    Dim prelimsIncluded() As XElement = xPrintSettingsContent.Element("ProjectManagement").Elements.ToArray
                    Dim notations As New List(Of String)
                    For Each notationElem As XElement In prelimsIncluded
                        notations.Add(notationElem.Value)
                    Next

                    'Check if the Itemised Project Management version is being exported
                    Dim subsetProjectManagement As Boolean = xPrintSettingsContent.Element("ProjectManagement").Attribute("subset").Value.Equals("true")


                    'If the Itemised Project Management version is being exported, remove any clauses not included on the published document from the comparison report.
                    If subsetProjectManagement = True Then
                        ' The list is a copy, so removing entities does not disturb the loop.
                        ' A report without a Prelims element throws here.
                        Dim prelims As List(Of XElement) = _xSectionRevisionXML.Element("Prelims").Elements.ToList
                        For Each entity As XElement In prelims
                            ' Print-settings notations use underscores and report notations
                            ' use hyphens, so the report value is converted before the lookup.
                            ' For example, 05-20-60 becomes 05_20_60.
                            Dim notation As String = entity.Element("Version").Element("Notation").Value.Replace("-", "_")
                            If notations.Contains(notation) = False Then
                                entity.Remove()
                            End If
                        Next
                    End If


                Case RevisonManager.RevisionsListChapterTitle.Specification
                    ' Check if the Itemised version of Specification Clauses is being exported.
                    ' If so delete any clause/system entries not included.

                    'Recompile the full list of all tracks in place against the project first.
                    _xSectionRevisionXML = RevisionComparer.CompareProjectBetweenCurrentAndLabel(_spec, RevisonManager.SharedManager.FirstRevision.RevisionLabel, New CompareMilestoneProgressWithDelegate(AddressOf RevisonManager.SharedManager.UpdateComparisonProgress), False)

                    'First get a list of the Itemised Work Sections included on the Published document.
                    Dim xPrintSettingchaptersNode As XElement = _xSectionRevisionXML.Element("Systems")
                    Dim workSectionsOrSystemsIncluded() As XElement = xPrintSettingsContent.Element("Specification").Elements.ToArray

                    Dim workSectionsOrSystemsList As New List(Of String)
                    For Each notationElem As XElement In workSectionsOrSystemsIncluded
                        workSectionsOrSystemsList.Add(notationElem.Value)
                    Next

                    'Check if the Itemised Specification is being exported
                    Dim subsetSpecification As Boolean = xPrintSettingsContent.Element("Specification").Attribute("subset").Value.Equals("true")

                    If bySystem = True Then
                        'If the Itemised Specification version is being exported, remove any systems which are not included on the published document from the comparison report.
                        If subsetSpecification = True Then
                            'Remove unused System Items from the comparison report.
                            Dim workSectionsExcluded() As XElement = xPrintSettingchaptersNode.Elements.ToArray
                            ' The array is a copy taken before any Remove call, so removing
                            ' elements cannot affect the loop.
                            For Each workSection As XElement In workSectionsExcluded
                                ' Systems are matched on their first attribute, so that
                                ' attribute must carry the identifier used in the print
                                ' settings.
                                If workSectionsOrSystemsList.Contains(workSection.FirstAttribute.Value) = False Then
                                    workSection.Remove()
                                End If
                            Next
                        End If
                    Else
                        'Get a reference to the Chapters default node.
                        Dim xChapters As XElement = _xSectionRevisionXML.Element("WorkSections")
                        Dim workSectionsIncluded() As XElement = xPrintSettingsContent.Element("Specification").Elements.ToArray

                        Dim workSectionNotations As New List(Of String)
                        For Each notationElem As XElement In workSectionsIncluded
                            ' This branch converts in the other direction, from print-settings
                            ' underscores to report hyphens, because it matches against
                            ' Version/Notation in the report.
                            workSectionNotations.Add(notationElem.Value.Replace("_", "-"))
                        Next

                        'If the Itemised Specification version is being exported, remove any work sections which are not included on the published document from the comparison report.
                        If xPrintSettingsContent.Element("Specification").Attribute("subset").Value.Equals("true") Then
                            'Remove unused Work Section Items from the comparison report.
                            Dim workSectionsExcluded() As XElement = xChapters.Elements.ToArray
                            For Each workSection As XElement In workSectionsExcluded
                                If workSectionNotations.Contains(workSection.Element("Version").Element("Notation").Value) = False Then
                                    workSection.Remove()
                                End If
                            Next
                        End If
                    End If

                Case RevisonManager.RevisionsListChapterTitle.OutlineSpecification
                    'Get a reference to the Systems node.
                    Dim xPrintSettingchaptersNode As XElement = _xSectionRevisionXML.Element("Systems")
                    Dim workSectionsOrSystemsIncluded() As XElement = xPrintSettingsContent.Element("OutlineSpec").Elements.ToArray

                    Dim workSectionsOrSystemsList As New List(Of String)
                    For Each notationElem As XElement In workSectionsOrSystemsIncluded
                        workSectionsOrSystemsList.Add(notationElem.Value)
                    Next

                    'If the Itemised Outline spec version is being exported, remove any work sections which are not included on the published document from the comparison report.
                    If xPrintSettingsContent.Element("OutlineSpec").Attribute("subset").Value.Equals("true") Then
                        ' The array is a copy for the same reason: entities are removed while
                        ' looping.
                        For Each entity As XElement In xPrintSettingchaptersNode.Elements.ToArray
                            If workSectionsOrSystemsList.Contains(entity.FirstAttribute.Value) = False Then
                                entity.Remove()
                            End If
                        Next
                    End If

                ' Schedule rows come straight from the specification and the revision manager,
                ' not from the comparison report.
                Case RevisonManager.RevisionsListChapterTitle.Schedules

                    Dim AllSpecSchedules() As Schedule
                    AllSpecSchedules = _spec.GetSchedules()

                    ' Get the selected schedule guids
                    Dim GUIDList As List(Of String) = ContentManager.SharedManager.SchedulesSelectedGUIDs

                    Dim scheduleSelected As Boolean = ContentManager.SharedManager.SchedulesBySelection
                    Dim selectedSchedules As New List(Of Schedule)

                    'Limit Schedules to user selection
                    If scheduleSelected Then
                        ' Rows follow the order of the selected GUIDs. A GUID listed twice
                        ' adds its schedule twice, and a GUID with no matching schedule adds
                        ' nothing.
                        For Each selectedGuid As String In GUIDList
                            For Each s As Schedule In AllSpecSchedules
                                ' This is an exact, case-sensitive string match against
                                ' Guid.ToString(), so selected GUIDs must be in lowercase
                                ' hyphenated form.
                                If s.ScheduleID.ToString().Equals(selectedGuid) Then
                                    selectedSchedules.Add(s)
                                End If
                            Next
                        Next

                        'Loop through each included schedule
                        For Each selectedSchedule As Schedule In selectedSchedules
                            'Add Schedule title and revisions
                            If Not selectedSchedule.IsExcluded Then
                                Dim scheduleTitle As String = selectedSchedule.Title

                                'Determine revision based on first link (if any)
                                Dim scheduleLinks() As ScheduleLinkInfo = selectedSchedule.GetScheduleLinks()
                                ' Schedules without links get no row. Only the first link
                                ' decides the revision shown.
                                If scheduleLinks.Count() > 0 Then
                                    Dim scheduleLink As ScheduleLinkInfo = scheduleLinks(0)
                                    ' The entity ID is passed as both arguments.
                                    Dim scheduleRevision As RevisonManager.RevisionActions = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(scheduleLink.EntityID.ToString(), scheduleLink.EntityID.ToString())

                                    'Add the new row.
                                    table.AddRow(
                                        (New WordTableRow()).AddCell(
                                            New WordParagraph().AppendText(scheduleTitle), _columnWidths(0)).AddCell(
                                            New WordParagraph().AppendText(If(scheduleRevision = RevisonManager.RevisionActions.Unchanged, "No", String.Concat("Yes - ", scheduleRevision.ToString()))), _columnWidths(1)))
                                End If
                            End If
                        Next
                    Else
                        'Loop through each schedule
                        For Each specSchedule As Schedule In AllSpecSchedules
                            ' Excluded schedules are skipped here. The selection branch above
                            ' skips them in the same way.
                            If Not specSchedule.IsExcluded Then
                                Dim scheduleTitle As String = specSchedule.Title

                                'Determine revision based on first link (if any)
                                Dim scheduleLinks() As ScheduleLinkInfo = specSchedule.GetScheduleLinks()
                                If scheduleLinks.Count() > 0 Then
                                    Dim scheduleLink As ScheduleLinkInfo = scheduleLinks(0)
                                    Dim scheduleRevision As RevisonManager.RevisionActions = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(scheduleLink.EntityID.ToString(), scheduleLink.EntityID.ToString())

                                    'Add the new row.
                                    table.AddRow(
                                        (New WordTableRow()).AddCell(
                                            New WordParagraph().AppendText(scheduleTitle), _columnWidths(0)).AddCell(
                                            New WordParagraph().AppendText(If(scheduleRevision = RevisonManager.RevisionActions.Unchanged, "No", String.Concat("Yes - ", scheduleRevision.ToString()))), _columnWidths(1)))
                                End If
                            End If
                        Next
                    End If

            End Select


            'Add the Project Management SectionRevision tracks.
            If ContentManager.SharedManager.ProjectManagementIncluded AndAlso CurrentChapterSelection = RevisonManager.RevisionsListChapterTitle.ProjectManagement Then
                'Include all modifications in the Project Management chapter to the revision table.
                BuildRevisionTableRows(table, "Prelims", "Prelim")
            End If

            'Add the System and Section rows.
            If ContentManager.SharedManager.SpecificationIncluded OrElse ContentManager.SharedManager.OutlineSpecIncluded Then
                ' The 05-20-60 Prelim row is only present when the report contains that
                ' prelim. It is always placed before the system or section rows.
                If CurrentChapterSelection = RevisonManager.RevisionsListChapterTitle.Specification OrElse CurrentChapterSelection = RevisonManager.RevisionsListChapterTitle.OutlineSpecification Then
                    'Add the "05-20-60" Prelim entity, which _xSectionRevisionXML only includes if it was modified.
                    Dim sysMod As XElement = _xSectionRevisionXML _
                                                         .Descendants("Prelims").Elements("Prelim").Where(
                                                             Function(item As XElement)
                                                                 Return item.Elements("Version").Elements("Notation").Value = "05-20-60"
                                                             End Function).Select(
                                                             Function(item As XElement)
                                                                 Return item
                                                             End Function).FirstOrDefault
                    If sysMod IsNot Nothing Then
                        'Add the Revision Modification on System changes from the Prelims list.
                        BuildRevisionTableRow(table, sysMod, "Prelim")
                    End If

                    ' Outline Specification always lists systems. Specification lists systems
                    ' or work sections according to the bySystem print setting.
                    If bySystem OrElse CurrentChapterSelection = RevisonManager.RevisionsListChapterTitle.OutlineSpecification Then
                        'Include all system modifications to the revision table.
                        BuildRevisionTableRows(table, "Systems", "System")
                    Else
                        BuildRevisionTableRows(table, "WorkSections", "Worksection")
                    End If
                End If
            End If


            'Add the table to the document.
            document.AddTable(table)

        End If 'Print out if revisions included.
    End Sub


    ''' <summary>
    ''' This adds every child of every element with this name at any depth. Rows follow the
    ''' report's document order.
    ''' </summary>
    Private Sub BuildRevisionTableRows(ByRef revisionTable As WordTable, systemOrSection As String, titleTagName As String)
        For Each el As XElement In _xSectionRevisionXML.Descendants(systemOrSection).Elements
            BuildRevisionTableRow(revisionTable, el, titleTagName)
        Next
    End Sub

    'Add child details on changes of the system clauses.
    Private Sub BuildRevisionTableRow(ByRef revisionTable As WordTable, xEl As XElement, titleTagName As String)
        'Add the new row.
        Dim entityTableRow As New WordTableRow
        ' The title is read from Comparison/<titleTagName>/Title, so titleTagName must match
        ' the element names the report uses.
        entityTableRow.AddCell(New WordParagraph().AppendText(xEl.Elements("Comparison").Elements(titleTagName).Elements("Title").Value), _columnWidths(0))
        Select Case xEl.Elements("Change").Value
            Case "unchanged"
                entityTableRow.AddCell(New WordParagraph().AppendText("No"), _columnWidths(1))
            Case "changed"
                ' The three summary counts are added together. For example, ClauseChanged 3,
                ' ClauseRemoved 1 and ClauseAdded 2 give "Yes - 6 clauses modified". A missing
                ' or non-numeric count adds 0.
                Dim ModifiedClauses As Integer = 0
                Dim TempCount As Integer = 0
                'Get the TracksCount of all modified items beneath it.
                If xEl.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Any Then
                    TempCount = 0
                    Integer.TryParse(xEl.Elements("Comparison").Elements("Summary").Elements("ClauseChanged").Value, TempCount)
                    ModifiedClauses = ModifiedClauses + TempCount
                End If
                If xEl.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Any Then
                    TempCount = 0
                    Integer.TryParse(xEl.Elements("Comparison").Elements("Summary").Elements("ClauseRemoved").Value, TempCount)
                    ModifiedClauses = ModifiedClauses + TempCount
                End If
                If xEl.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Any Then
                    TempCount = 0
                    Integer.TryParse(xEl.Elements("Comparison").Elements("Summary").Elements("ClauseAdded").Value, TempCount)
                    ModifiedClauses = ModifiedClauses + TempCount
                End If
                entityTableRow.AddCell(New WordParagraph().AppendText("Yes - " & ModifiedClauses & " clauses modified"), _columnWidths(1))
            ' Any other change value is shown as it stands after "Yes - ".
            Case Else
                'Add the Revisions status
                entityTableRow.AddCell(New WordParagraph().AppendText("Yes - " & xEl.Elements("Change").Value), _columnWidths(1))
        End Select
        revisionTable.AddRow(entityTableRow)
    End Sub


#End Region

#Region "Line Break Clean Up"

    ''' <summary>
    ''' Collapses line breaks in document order. Every Brk element is removed, and one new Brk
    ''' is put directly before the next non-blank text that is outside an HFTag or is one of the
    ''' listed tags. For example,
    ''' Intro&lt;Brk/&gt;&lt;Brk/&gt;&lt;P&gt;&lt;Brk/&gt;&lt;/P&gt;Next becomes
    ''' Intro&lt;P/&gt;&lt;Brk/&gt;Next. Breaks after the last qualifying text are dropped. The
    ''' element passed in is changed and returned, which is why Generate passes a copy of the
    ''' body.
    ''' </summary>
    Private Function CleanLineBreaks(xElem As XElement, Optional ByRef hasBreaks As Boolean = False) As XElement

        Dim brks As New List(Of XNode)

        'Step 1: remove all Brk elements that are not after text, or come in above text
        For Each node As XNode In xElem.Nodes
            Dim hftagParent As XElement = ParentOfType(node.Parent, "HFTag")
            If node.NodeType = Xml.XmlNodeType.Text AndAlso Not String.IsNullOrWhiteSpace(CType(node, XText).Value) Then
                If hasBreaks Then
                    ' Text inside an HFTag must equal a listed tag exactly. Otherwise the
                    ' pending break is kept for the next qualifying text rather than placed
                    ' here.
                    If hftagParent Is Nothing OrElse Me.IsIncludedHFTag(CType(node, XText).Value) = True Then
                        'Insert the Empty Break Element before the text node, as the prior Break element has been removed already.
                        If hftagParent IsNot Nothing Then
                            hftagParent.AddBeforeSelf(New XElement("Brk"))
                        Else
                            node.AddBeforeSelf(New XElement("Brk"))
                        End If
                        hasBreaks = False
                    End If
                End If
            End If
            If node.NodeType = Xml.XmlNodeType.Element AndAlso CType(node, XElement).Name = "Brk" Then
                brks.Add(node)
                'And set the flag that the current node has a Line break to clean up.
                hasBreaks = True
            End If
            If node.NodeType = Xml.XmlNodeType.Element Then
                ' hasBreaks is passed ByRef, so a break still pending inside a child element
                ' carries on to text in later siblings and in the parent.
                Me.CleanLineBreaks(CType(node, XElement), hasBreaks)
            End If
        Next
        ' Removal waits until the loop ends so that the Nodes sequence being enumerated is not
        ' changed by removing its own members.
        brks.ForEach(Sub(n As XNode)
                         n.Remove()
                     End Sub)

        Return xElem
    End Function

    ''' <summary>
    ''' The search starts with el itself, so a node directly inside an HFTag finds that tag. el
    ''' must not be Nothing.
    ''' </summary>
    Private Function ParentOfType(el As XElement, type As String) As XElement
        If el.Name = type Then
            Return el
        ElseIf el.Parent IsNot Nothing Then
            Return ParentOfType(el.Parent, type)
        Else
            Return Nothing
        End If
    End Function

    Private Function IsIncludedHFTag(tag As String) As Boolean
        ' The match is exact and case-sensitive, with no trimming.
        If New String() {"[!Date]",
                       "[!Time]",
                       "[!Specification Title]",
                       "[!Report Title]",
                       "[!Section/System Code]",
                       "[!Section/System Title]",
                       "[!Chapter Title]",
                       "[!Group Title]",
                       "[!Job Reference]",
                       "[!Appendix Title]",
                       "[!Revision Date]",
                       "[!Revision Subtitle]",
                       "[!Revision No.]",
                       "[!Revision Purpose]",
                       "[!Revision Code]",
                       "[!Revision Date]",
                       "[!Revision Label]",
                       "[!Revision Reason]",
                       "[!Details of amended clauses]",
                       "[!Details of amended sections]"}.Contains(tag) Then
            Return True
        Else
            Return False
        End If
    End Function


#End Region

End Class
