' Turns one clause XML element into Word output: a heading, optional "see" and cross-reference
' paragraphs, a schedule note or the keyword sub-items, and revision details. The constructor
' validates the element, wraps it in an XMLClause, fills the inherited properties and keyword
' list, then folds the parent-entity references into a PEnts element. Generate and
' GenerateNonCompactableData later read that state, together with the shared ContentManager and
' RevisonManager settings, to decide what is written. A parked element leaves every field at its
' default and sets ShouldInclude to False.
Imports System.Text
Imports Welronor.Common.OpenXML.Helpers

Public Class oxClause

    Inherits oxBase(Of oxKeyword)
    ''' <summary>
    ''' PEnts tree built by ProcessCrossReferences; it stays Nothing when the clause has no parent
    ''' entities or no shared ContentManager exists, and then all cross-reference output is skipped.
    ''' </summary>
    Private _xElemParentEnts As XElement
    Private _xElemWSName As XElement
    Private _xElemClauseID As XElement
    Private _clauseGroupBelongedTo As String
    Private _scheduleName As String
    Private _schedID As String
    Private _scheduleOverride As Boolean
    ''' <summary>
    ''' Set when the clause is excluded but revisions are being included, so it can still be printed
    ''' as deleted.
    ''' </summary>
    Private _revisionExcludedOverride As Boolean
    Private _isFromWorksection As Boolean
    Private _isSystemOutline As Boolean

    Friend ReadOnly Property ClauseGroupName As String
        Get
            Return _clauseGroupBelongedTo
        End Get
    End Property

    ''' <summary>
    ''' Maps a numeric group code to its display name, e.g. "4" gives "Execution"; text that does
    ''' not parse, or a code with no case (such as 7), leaves the name empty.
    ''' </summary>
    Private Sub SetClauseGroupName(type As String)
        Dim groupID As Integer = -1
        If Integer.TryParse(type, groupID) Then

            Select Case groupID
                Case 0
                    _clauseGroupBelongedTo = "System outline"
                Case 5
                    _clauseGroupBelongedTo = "System completion"
                Case 4
                    _clauseGroupBelongedTo = "Execution"
                Case 3
                    _clauseGroupBelongedTo = "Custom made products"
                Case 1
                    _clauseGroupBelongedTo = "System performance"
                Case 2
                    _clauseGroupBelongedTo = "Products"
                Case 8
                    _clauseGroupBelongedTo = "Preliminary"
                Case 6
                    _clauseGroupBelongedTo = "System facility management"
                Case Else
                    _clauseGroupBelongedTo = ""
            End Select
        Else
            _clauseGroupBelongedTo = ""
        End If
    End Sub

    ''' <summary>
    ''' Parked clauses stop here before any property is set. PopulateProperties can also set
    ''' ShouldInclude to False and return early, but the constructor still goes on to build
    ''' cross-references.
    ''' </summary>
    Public Sub New(xElem As XElement, Optional bIsFromWorksection As Boolean = False, Optional isSystemOutline As Boolean = False)
        CheckXmlIsValid(xElem)
        Dim xmlClause As New XMLClause(xElem, bIsFromWorksection)

        If xmlClause.IsParked Then
            ShouldInclude = False
            Exit Sub
        End If

        _isFromWorksection = bIsFromWorksection
        _isSystemOutline = isSystemOutline

        PopulateProperties(xmlClause)

        If xmlClause.HasPEnts Then
            ' Without a shared ContentManager, _xElemParentEnts stays Nothing.
            If ContentManager.SharedManager Is Nothing Then Exit Sub
            ProcessCrossReferences(xmlClause)
        End If
    End Sub

    ''' <summary>
    ''' Groups the related-entity elements by notation plus title. An entity whose title differs
    ''' from its own Txt is "linked": it becomes a parent SharedByItem with Notation, Txt and Type,
    ''' and each linked item is nested under it with its Txt stripped of the title and its own
    ''' LinkID. An unlinked entity is stored flat with Notation, Txt and LinkID, and any later entry
    ''' with the same key is dropped.
    ''' </summary>
    Private Sub ProcessCrossReferences(xmlClause As XMLClause)
        'Create 'PEnts' element to contain all output data
        _xElemParentEnts = New XElement(XName.Get("PEnts"))
        Dim tempParentEnts As New Dictionary(Of String, XElement)

        'Shared Reference Enumeration
        Dim key As String
        For Each xElem As XElement In xmlClause.RlEnts

            ' Notation and title are concatenated with no separator.
            key = xElem.<parentEntityCAWS>.Value &
                    xElem.<parentEntityTitle>.Value

            'Create Enriched XML Output for Shared - Linked
            If xElem.<parentEntityTitle>.Value <> xElem.<Txt>.Value Then '- Linked
                ' Same parent seen before, so the new linked item is appended under the existing
                ' group.
                If tempParentEnts.ContainsKey(key) Then
                    Dim xTemp As XElement = tempParentEnts.Item(key)
                    xTemp.Add(New XElement(XName.Get("SharedByItem"),
                                New XElement(XName.Get("Txt"), xElem.<Txt>.Value.Replace(xElem.<parentEntityTitle>.Value, "")),
                                New XElement(XName.Get("LinkID"), xElem.<parentEntityID>.Value)))
                    tempParentEnts.Item(key) = xTemp
                Else
                    Dim xParent As XElement = New XElement(XName.Get("SharedByItem"),
                                New XElement(XName.Get("Notation"), xElem.<parentEntityCAWS>.Value),
                                New XElement(XName.Get("Txt"), xElem.<parentEntityTitle>.Value),
                                New XElement(XName.Get("Type"), xElem.<parentEntityType>.Value))
                    xParent.Add(New XElement(XName.Get("SharedByItem"),
                                    New XElement(XName.Get("Txt"), xElem.<Txt>.Value.Replace(xElem.<parentEntityTitle>.Value, "")),
                                    New XElement(XName.Get("LinkID"), xElem.<parentEntityID>.Value)))
                    tempParentEnts.Add(key, xParent)
                End If

            Else 'Create Enriched XML Output for Shared - Not Linked

                Dim xParent As XElement = New XElement(XName.Get("SharedByItem"),
                            New XElement(XName.Get("Notation"), xElem.<parentEntityCAWS>.Value),
                            New XElement(XName.Get("Txt"), xElem.<Txt>.Value),
                            New XElement(XName.Get("LinkID"), xElem.<parentEntityID>.Value))

                ' When the key exists, the new element is not stored, so only the first unlinked
                ' entry per key survives.
                If tempParentEnts.ContainsKey(key) = True Then
                    xParent = tempParentEnts.Item(key)
                Else
                    tempParentEnts.Add(key, xParent)
                End If
            End If
        Next
        'Process the temp elements into proper output structure
        For Each xTemp As XElement In tempParentEnts.Values
            ' A linked group has no direct LinkID. When it holds exactly one nested item, the
            ' group is flattened: the child's LinkID moves up, its Txt is appended after a space,
            ' and the child is removed. A group with two or more nested items keeps its nested
            ' form.
            If xTemp.<LinkID>.Value = Nothing _
                      AndAlso xTemp...<SharedByItem>.Count = 1 Then

                'LinkID has been inserted as first child item. so promote to PEnts output
                xTemp.Add(xTemp...<SharedByItem>.First.<LinkID>.First)
                xTemp.<Txt>.Value = xTemp.<Txt>.Value & " " &
                                    xTemp...<SharedByItem>.First.<Txt>.Value
                xTemp...<SharedByItem>.First.Remove()
            End If
            _xElemParentEnts.Add(xTemp)
        Next
    End Sub

    Private Sub PopulateProperties(xmlClause As XMLClause)
        ' Excluded clauses are dropped unless revisions are included, in which case they are kept
        ' and flagged for deleted styling.
        If xmlClause.IsExcluded Then

            If RevisonManager.SharedManager.RevisionsIncluded = False Then
                ShouldInclude = False
                Return
            End If

            _revisionExcludedOverride = True
        End If

        _xElemClauseID = xmlClause.ClauseID
        Id = xmlClause.ID
        SetClauseGroupName(xmlClause.ClauseGroupName)
        Notation = xmlClause.Notation
        Title = xmlClause.Title
        Type = xmlClause.Type
        SubItems.AddRange(CreateSubItemList(xmlClause.KeywordElements))
        If xmlClause.IsSchedule Then
            _scheduleOverride = True
            _scheduleName = xmlClause.ScheduleName
            _schedID = xmlClause.ScheduleID
        Else
            _scheduleOverride = False
        End If
    End Sub

    ''' <summary>
    ''' Keywords are filtered in order: U_Tpe keywords with no text under PrV/Txt, any element
    ''' directly inside a PrV, U_Des keywords unless descriptions are shown, and tpe 3 relational
    ''' keywords unless those are printed. Each survivor is built at level 1 and added straight to
    ''' SubItems if it reports ShouldInclude. The returned list stays empty.
    ''' </summary>
    Private Function CreateSubItemList(keywordElements As IEnumerable(Of XElement)) As List(Of oxKeyword)
        Dim keywordList As New List(Of oxKeyword)
        Dim o As oxKeyword

        For Each xElem As XElement In keywordElements

            'Specific keywords not shown in xml disabled - this function should not enumerate nested TL options.
            If xElem.Attribute("id") IsNot Nothing Then
                If xElem.Attribute("id").Value.Contains("U_Tpe") Then
                    If xElem.Elements("PrV").Elements("Txt").DescendantNodes.Count = 0 Then Continue For
                End If
            End If

            If xElem.Parent.Name.LocalName = "PrV" Then Continue For

            If xElem.Attribute("id") IsNot Nothing Then
                If xElem.Attribute("id").Value.Contains("U_Des") Then
                    If ContentManager.SharedManager.ShowDescriptionKeywordInSpecification = False Then Continue For
                End If
            End If

            If ContentManager.SharedManager.PrintRelationalKeywords = False Then
                If xElem.Attribute("tpe") IsNot Nothing Then
                    If xElem.Attribute("tpe").Value = 3 Then
                        Continue For
                    End If
                End If
            End If

            o = New oxKeyword(xElem, 1, False)

            If o IsNot Nothing Then
                If o.ShouldInclude Then
                    SubItems.Add(o)
                End If
            End If
        Next

        Return keywordList
    End Function

    ''' <summary>
    ''' Writes everything except the sub-items. The clause argument is the shared clause being
    ''' referred to, or Nothing for a normal print.
    ''' </summary>
    Public Sub GenerateNonCompactableData(document As WordExporter, compactedList As List(Of oxClause), clause As oxClause)
        If document Is Nothing Then Throw New ArgumentNullException("document")

        If HasBeenDeletedAndShouldNotBeShown() Then Exit Sub

        ' System-outline clauses get no heading.
        If _isSystemOutline = False Then
            Dim alreadyUsed = False
            If clause IsNot Nothing Then
                ' A linked heading is written for each entry in compactedList whose Id matches the
                ' given clause; a plain heading is written only when none matched.
                For Each tClause As oxClause In compactedList
                    If tClause.Id = clause.Id Then
                        document.AddParagraph(CreateHeadingParagraph(clause))
                        alreadyUsed = True
                    End If
                Next
            End If

            If alreadyUsed = False Then
                document.AddParagraph(CreateHeadingParagraph(Nothing))
            End If
        End If

        ' The "see" hyperlink needs a clause argument, because it reads that clause's PEnts.
        If (ContentManager.SharedManager.RepeatSharedClauses) AndAlso clause IsNot Nothing Then
            document.AddParagraph(GenerateSeeHyperLinkInCompactedClause(clause))
        End If

        If _xElemParentEnts IsNot Nothing AndAlso ShowCrossReferences() Then
            ' Cross-references need all three switches: the clause is from a worksection or PEnts
            ' holds more than one SharedByItem at any depth, and the publish setting is on.
            If _isFromWorksection OrElse _xElemParentEnts...<SharedByItem>.Count > 1 Then
                If ContentManager.SharedManager.ArePrintCrossReferencesShowInThisPublish Then
                    document.AddParagraph(CreateCrossReferenceParagraph(document))
                End If
            End If
        End If

        If _scheduleOverride Then
            ' A scheduled clause prints only "As " plus the schedule name in place of its
            ' keywords.
            document.AddParagraph(New WordParagraph(Nothing).AppendText(String.Concat("As ", _scheduleName)))
        End If
    End Sub

    ''' <summary>
    ''' Passes Nothing as the clause, so a plain heading is always written and no "see" hyperlink.
    ''' </summary>
    Public Sub Generate(document As WordExporter, compactedList As List(Of oxClause))

        GenerateNonCompactableData(document, compactedList, Nothing)
        ' Sub-items are suppressed for scheduled clauses, matching the "As ..." line.
        If _scheduleOverride = False Then
            GenerateSubItems(document)
        End If
        ShowRevisionInformationIfRequired(document)
    End Sub

    Private Sub GenerateSubItems(document As WordExporter)
        For Each item As oxKeyword In SubItems
            item.Generate(document)
        Next
    End Sub

    ''' <summary>
    ''' Inline details appear only when revisions are included, inline display is on, and the action
    ''' is neither Unchanged nor Unknown.
    ''' </summary>
    Private Sub ShowRevisionInformationIfRequired(ByRef document As WordExporter)
        If RevisonManager.SharedManager.RevisionsIncluded Then
            If RevisonManager.SharedManager.ShowClauseDetailsInline Then
                Dim rAction As RevisonManager.RevisionActions = RevisonManager.SharedManager.GetRevisionActionByEntityID(Me.Id)

                If rAction <> RevisonManager.RevisionActions.Unchanged AndAlso
                    rAction <> RevisonManager.RevisionActions.Unknown Then

                    document.AddParagraph(CreateRevisionDetails(rAction))

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for an excluded clause when revisions are off, the specification is
    ''' ordered by system, or the recorded action for this Id is not Deleted. Only a clause recorded
    ''' as deleted, in a non-system ordering with revisions on, is still shown.
    ''' </summary>
    Private Function HasBeenDeletedAndShouldNotBeShown() As Boolean
        ' Deleted and hasn't been asked to include revisions
        Return _revisionExcludedOverride AndAlso
        (Not RevisonManager.SharedManager.RevisionsIncluded OrElse ContentManager.SharedManager.SpecificationOrderedBySystem OrElse
         Not RevisonManager.SharedManager.GetRevisionActionByEntityID(Me.Id) = RevisonManager.RevisionActions.Deleted)
    End Function

    ''' <summary>
    ''' Builds text such as "Revised since - &lt;prefix&gt; &lt;label&gt; - &lt;date&gt;". An action
    ''' outside the three cases starts the text with " - ".
    ''' </summary>
    Private Function CreateRevisionDetails(revisionAction As RevisonManager.RevisionActions) As WordParagraph
        Dim paragraph As New WordParagraph("QUAVOVEX Revised Clause")
        Dim details As New StringBuilder

        Select Case revisionAction
            Case RevisonManager.RevisionActions.Added
                details.Append("Added since")
            Case RevisonManager.RevisionActions.Changed
                details.Append("Revised since")
            Case RevisonManager.RevisionActions.Deleted
                details.Append("Deleted")
        End Select

        details.Append(" - ")
        details.Append(RevisonManager.SharedManager.GetRevisionPrefix())
        details.Append(" ")
        details.Append(RevisonManager.SharedManager.GetRevisionLabel())
        details.Append(" - ")
        details.Append(RevisonManager.SharedManager.GetRevisionDate())

        paragraph.AppendText(details.ToString)

        Return paragraph
    End Function

    ''' <summary>
    ''' Returns True for either value of _isFromWorksection.
    ''' </summary>
    Private Function ShowCrossReferences() As Boolean
        If _isFromWorksection = True Then Return True
        If _isFromWorksection = False Then Return True
    End Function

    ''' <summary>
    ''' Heading text is "Notation Title" when the clause is from a worksection or clause numbers are
    ''' shown, otherwise the title alone. The bookmark comes from the clause-reference lookup keyed
    ''' by Id.
    ''' </summary>
    Private Function CreateHeadingParagraph(Optional ClauseLink As oxClause = Nothing) As WordParagraph
        Dim heading As New WordParagraph("Heading 3")
        Dim headingText As New StringBuilder()
        Dim fStyle As New WordFontStyle
        ' Deleted styling applies only under the same conditions that let
        ' HasBeenDeletedAndShouldNotBeShown return False for an excluded clause.
        Dim isDeletedItem As Boolean = _revisionExcludedOverride AndAlso
                RevisonManager.SharedManager.RevisionsIncluded AndAlso
                Not ContentManager.SharedManager.SpecificationOrderedBySystem

        If _isFromWorksection OrElse ContentManager.SharedManager.ShowClauseNumbers Then
            headingText.Append(String.Format("{0} {1}", Notation.Trim(), Title.Trim()))
        Else '-Notation
            headingText.Append(Title.Trim)
        End If

        If isDeletedItem Then
            heading.AppendText(headingText.ToString, "QUAVOVEX Deleted Clause")
        Else
            heading.AppendText(headingText.ToString)
        End If

        heading.AddBookmark(QUAVOVEXOpenXmlHelper.dictClauseRefLookup(Me.Id).WordBookmark)

        If ClauseLink IsNot Nothing Then

            ' With a link clause, the paragraph built above is replaced, together with its
            ' bookmark and any deleted styling, by a fresh Heading 3 that
            ' AmendTitleForCompactPrinting fills from the heading text.
            heading = New WordParagraph("Heading 3")
            heading = QUAVOVEXOpenXmlHelper.AmendTitleForCompactPrinting(headingText.ToString, ClauseLink, heading)

            If isDeletedItem Then
                heading.AppendText("", "Heading 3")
            End If
        End If

        Return heading
    End Function

    Private Function CreateCrossReferenceParagraph(document As WordExporter) As WordParagraph
        Dim xref As New WordParagraph(Nothing)

        ' The count includes nested items. One linked group with two nested items counts three and
        ' reads "Shared by:", while a single flat item reads "Used by:".
        xref.AppendText(If(_xElemParentEnts...<SharedByItem>.Count > 1, "Shared by:", "Used by:"))
        xref.AddSpace()

        ' Only top-level items are visited. The separators give "A; B; and C." for three items,
        ' "A; and B." for two, and "A." for one.
        For Each e As XElement In _xElemParentEnts.Elements("SharedByItem")
            QUAVOVEXOpenXmlHelper.AddXElemToParagraph(document, xref, e, Nothing)

            If e.NextNode IsNot Nothing AndAlso e.NextNode.NextNode IsNot Nothing Then
                xref.AppendText("; ") '<- If not the last but one append semicolon
            ElseIf e.NextNode IsNot Nothing Then
                xref.AppendText("; and ") '<- If the last but one append semicolon + and
            Else
                xref.AppendText(".") '<- If the last then just fullstop.
            End If
        Next

        Return xref
    End Function

    ''' <summary>
    ''' Builds "Notation Title - Type", or "Notation Title" when there is no type, from the first
    ''' SharedByItem found at any depth in the given clause's PEnts. If none of the three values
    ''' exists, the text stays empty. The helper receives this clause's own PEnts rather than the
    ''' argument's.
    ''' </summary>
    Private Function GenerateSeeHyperLinkInCompactedClause(clause As oxClause)
        Dim hyperlinkParagraph = New WordParagraph(Nothing)

        Dim sText As String = String.Empty
        Dim sNotation As String = String.Empty
        Dim sRefTitle As String = String.Empty
        Dim sRefType As String = String.Empty
        Dim bFound As Boolean = False

        If clause._xElemParentEnts...<SharedByItem>.<Notation>.Value <> Nothing Then
            sNotation = clause._xElemParentEnts...<SharedByItem>.<Notation>.Value
            bFound = True
        End If

        If clause._xElemParentEnts...<SharedByItem>.<Txt>.Value <> Nothing Then
            sRefTitle = clause._xElemParentEnts...<SharedByItem>.<Txt>.Value
            bFound = True
        End If

        If clause._xElemParentEnts...<SharedByItem>.<Type>.Value <> Nothing Then
            sRefType = clause._xElemParentEnts...<SharedByItem>.<Type>.Value
            bFound = True
        End If

        If bFound = True Then
            If String.IsNullOrEmpty(sRefType) Then
                sText = sNotation & " " & sRefTitle
            Else
                sText = sNotation & " " & sRefTitle & " - " & sRefType
            End If

        End If

        hyperlinkParagraph = QUAVOVEXOpenXmlHelper.AddHyperLinkToCompactPrinting(sText, _xElemParentEnts, hyperlinkParagraph, clause)

        Return hyperlinkParagraph

    End Function

    ''' <summary>
    ''' Returns True if any sub-item will be printed, and False when SubItems is Nothing or empty.
    ''' </summary>
    Public Overrides Function HasContent() As Boolean
        If SubItems IsNot Nothing Then
            Return SubItems.Where(Function(f) f.ShouldInclude).Any
        End If
        Return False
    End Function

End Class
