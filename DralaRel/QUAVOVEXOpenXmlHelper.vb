Imports System.Xml
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DorvaBex
Imports Welronor.Common.OpenXML.Helpers

''' <summary>
''' The Word (Open XML) twin of QUAVOVEX_MigraHelper: writes the content markup of a clause,
''' keyword or separator page (Txt, Bd, It, Und, Strk, Fnt, Sym, Brk, HFTag, RlEnt, SharedByItem,
''' EL, Spc) into a Word paragraph, and links clauses to one another through bookmarks.
''' </summary>
Friend NotInheritable Class QUAVOVEXOpenXmlHelper

    ''' <summary>Each entity's title as linked to, and the bookmark of its heading, by entity ID.</summary>
    Friend Shared dictClauseRefLookup As Dictionary(Of String, ClauseDetail)

    ''' <summary>False on separator pages, where line breaks in the text are written as spaces.</summary>
    Friend Shared RespectBreaks As Boolean = True

    ''' <summary>The separator page being written, or Nothing.</summary>
    Friend Shared SeperatorType As TypographicManager.enSeperatorPages

    ''' <summary>
    ''' With clause numbers shown, a link's text starts with the notation of the clause it points to.
    ''' </summary>
    Friend Shared Sub BuildClauseRefDictionary(showNumbers As Boolean, entities As IEnumerable(Of Entity))
        ' Rebuilt from scratch on every call, so no entries from an earlier export survive; keys
        ' are entity IDs as strings, which is the form in which the id and LinkID values are read
        ' from the markup.
        dictClauseRefLookup = New Dictionary(Of String, ClauseDetail)
        For Each ent As Entity In entities
            ' With showNumbers, a notation "A10" and title "Scope" give the link text "A10 Scope";
            ' without it, the text is just "Scope".
            Dim title As String = If(showNumbers, String.Format("{0} {1}", ent.CAWSNotation, ent.Title), ent.Title)
            ' Assigning through the indexer rather than Add means a repeated entity ID overwrites
            ' the earlier entry instead of throwing.
            dictClauseRefLookup(ent.EntityID.ToString) = New ClauseDetail(title)
        Next
    End Sub

    Friend Shared Sub AddXElemToParagraph(document As WordExporter, para As WordParagraph, xElem As XElement, style As String)
        ' The walk starts from a default font; when style is not Nothing, it is passed down to
        ' every text run and takes precedence over any formatting that accumulates along the way.
        AddContent(document, para, xElem, New WordFontStyle(), style)
    End Sub

    ''' <summary>A compacted clause's heading: its title as a link to the heading of the clause it repeats.</summary>
    Friend Shared Function AmendTitleForCompactPrinting(title As String, clauseLink As oxClause, heading As WordParagraph) As WordParagraph
        ' If clauseLink.Id is not in the lookup, or the lookup was never built, the title is
        ' written as plain underlined text instead of a link.
        Return AppendLink(heading, title, clauseLink.Id, New WordFontStyle With {.Underline = True})
    End Function

    ''' <summary>
    ''' The "see" line of a compacted clause: the text links to the first item that shares it, or
    ''' to the item nested in it when that one is linked.
    ''' </summary>
    Friend Shared Function AddHyperLinkToCompactPrinting(text As String, xElemParentEnts As XElement, para As WordParagraph, clause As oxClause) As WordParagraph
        ' Empty text or absent parent markup leaves the paragraph untouched.
        If String.IsNullOrEmpty(text) OrElse xElemParentEnts Is Nothing Then Return para
        ' Descendants searches the whole tree, so the first SharedByItem in document order is
        ' taken, whatever its depth.
        Dim first As XElement = xElemParentEnts.Descendants("SharedByItem").FirstOrDefault()
        Dim nested As XElement = If(first Is Nothing, Nothing, first.Elements("SharedByItem").FirstOrDefault())
        Dim linkID As String = Nothing
        ' The nested item wins only when its LinkID is non-empty; its Txt is appended after " -",
        ' so "See" and "Roofs" become "See -Roofs".
        If nested IsNot Nothing AndAlso nested.<LinkID>.Value <> "" Then
            linkID = nested.<LinkID>.Value
            text = text & " -" & nested.<Txt>.Value
        ElseIf first IsNot Nothing Then
            linkID = first.<LinkID>.Value
        End If
        Return AppendLink(para, text, linkID, New WordFontStyle With {.Underline = True})
    End Function

    Private Shared Function AppendLink(para As WordParagraph, text As String, linkID As String, font As WordFontStyle) As WordParagraph
        ' A null ID, an unbuilt dictionary or an unknown entity each fall through to plain text in
        ' the given font.
        If linkID IsNot Nothing AndAlso dictClauseRefLookup IsNot Nothing AndAlso dictClauseRefLookup.ContainsKey(linkID) Then
            Return para.AppendInternalHyperlink(text, dictClauseRefLookup(linkID).WordBookmark, font)
        End If
        Return para.AppendText(text, font)
    End Function

    Private Shared Sub AddText(para As WordParagraph, text As String, font As WordFontStyle, style As String)
        ' A named style wins outright, so bold, italic, colour and the other settings built up by
        ' enclosing elements are not applied to this run.
        If style IsNot Nothing Then
            para.AppendText(text, style)
        Else
            para.AppendText(text, font)
        End If
    End Sub

    ''' <summary>
    ''' Each nesting level works on its own copy, so bold set inside a Bd element does not carry
    ''' over to sibling content that follows the closing tag.
    ''' </summary>
    Private Shared Function Copy(font As WordFontStyle) As WordFontStyle
        Return New WordFontStyle With {.Bold = font.Bold, .Italic = font.Italic, .Underline = font.Underline, .Strikeout = font.Strikeout,
                                       .Color = font.Color, .FontSize = font.FontSize, .Font = font.Font}
    End Function

    Private Shared Sub AddChildren(document As WordExporter, para As WordParagraph, xElem As XElement, font As WordFontStyle, style As String)
        For Each node As XNode In xElem.Nodes
            ' Text nodes made only of whitespace, such as indentation between elements, are
            ' dropped; any other text keeps its leading and trailing spaces.
            If node.NodeType = XmlNodeType.Text Then
                Dim value As String = CType(node, XText).Value
                If value.Trim <> "" Then AddText(para, value, font, style)
            ElseIf node.NodeType = XmlNodeType.Element Then
                ' Recursing back into AddContent lets formatting elements nest to any depth, each
                ' level applying its own copy of the font.
                AddContent(document, para, CType(node, XElement), font, style)
            End If
        Next
    End Sub

    Private Shared Sub AddContent(document As WordExporter, para As WordParagraph, xElem As XElement, font As WordFontStyle, style As String)
        ' Returning here copes with an absent element, such as the missing first child of an empty
        ' Man, Spa or Doc wrapper.
        If xElem Is Nothing Then Return
        Dim inner As WordFontStyle = Copy(font)
        Select Case xElem.Name.LocalName
            ' For these wrapper elements only the first child element is written; later siblings
            ' are not visited.
            Case "Man", "Spa", "Doc"
                AddContent(document, para, xElem.Elements.FirstOrDefault, font, style)
            Case "Txt"
                AddChildren(document, para, xElem, font, style)
            Case "Bd"
                inner.Bold = True
                AddChildren(document, para, xElem, inner, style)
            Case "It"
                inner.Italic = True
                AddChildren(document, para, xElem, inner, style)
            Case "Und"
                inner.Underline = True
                AddChildren(document, para, xElem, inner, style)
            Case "Strk"
                inner.Strikeout = True
                AddChildren(document, para, xElem, inner, style)
            Case "Sym"
                inner.Font = "Symbol"
                AddChildren(document, para, xElem, inner, style)
            Case "Fnt"
                ' The colour may come with or without a leading '#': "FF0000" becomes "#FF0000",
                ' is parsed into a Color, and is written back as the six hex digits Word expects.
                If xElem.Attribute("htmlColor") IsNot Nothing Then
                    Dim colour As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml(If(xElem.@htmlColor.StartsWith("#"), xElem.@htmlColor, "#" & xElem.@htmlColor))
                    inner.Color = New W.Color With {.Val = String.Format("{0:X2}{1:X2}{2:X2}", colour.R, colour.G, colour.B)}
                End If
                If xElem.Attribute("face") IsNot Nothing Then inner.Font = xElem.@face
                ' The size is parsed as a double and converted to Short with Visual Basic's
                ' round-half-to-even rule, so "10.5" gives 10 and "11.5" gives 12.
                If xElem.Attribute("size") IsNot Nothing Then inner.FontSize = CShort(CDbl(xElem.@size))
                AddChildren(document, para, xElem, inner, style)
            ' Sb and Sp contribute no formatting of their own; their content is written with the
            ' parent font.
            Case "Sb", "Sp"
                AddChildren(document, para, xElem, font, style)
            Case "Brk"
                ' On separator pages RespectBreaks is False, so the break becomes a single space
                ' in the current font or style; otherwise a bare run containing a Word break is
                ' appended directly to the underlying paragraph, with no formatting.
                If RespectBreaks Then
                    para.OpenXmlParagraph.Append(New W.Run(New W.Break()))
                Else
                    AddText(para, " ", font, style)
                End If
            Case "HFTag"
                ' The tag is the element's full text value, and it is written in the accumulated
                ' font; any style is ignored.
                AddTag(para, xElem.Value, font)
            Case "RlEnt"
                Dim text As String = xElem.<Txt>.Value
                Dim id As String = xElem.@id
                ' A known ID replaces the element's own Txt with the title stored by
                ' BuildClauseRefDictionary, so the link text follows the current numbering; an
                ' unknown ID keeps the Txt.
                If dictClauseRefLookup IsNot Nothing AndAlso id IsNot Nothing AndAlso dictClauseRefLookup.ContainsKey(id) Then
                    text = dictClauseRefLookup(id).Title
                End If
                AppendLink(para, text, id, inner)
            Case "SharedByItem"
                ' A non-empty Notation is joined to the text with a space, so "B2" and "Walls"
                ' give "B2 Walls".
                Dim text As String = If(xElem.<Notation>.Value <> "", String.Format("{0} {1}", xElem.<Notation>.Value, xElem.<Txt>.Value), xElem.<Txt>.Value)
                AppendLink(para, text, xElem.<LinkID>.Value, inner)
            Case "EL"
                Dim url As String = xElem.@id
                Dim uri As Uri = Nothing
                ' Only an absolute URI becomes an external hyperlink, through a relationship
                ' created on the document; a relative or malformed id is written as plain text in
                ' the parent font.
                If url IsNot Nothing AndAlso Uri.TryCreate(url, UriKind.Absolute, uri) Then
                    para.AppendExternalHyperlink(xElem.<Txt>.Value, document.CreateHyperlinkRelationship(url), inner)
                Else
                    AddText(para, xElem.<Txt>.Value, font, style)
                End If
            Case "Spc"
                AddText(para, xElem.<Txt>.Value, font, style)
        End Select
    End Sub

    ''' <summary>Header, footer and separator page tags: page fields, and the values of the autos dictionary.</summary>
    Private Shared Sub AddTag(para As WordParagraph, tag As String, font As WordFontStyle)
        ' Surrounding whitespace is trimmed before matching, but the Case Else branch writes the
        ' original, untrimmed text.
        Select Case tag.Trim
            Case "[!Page x of y]"
                ' Produces output such as "Page 3 of 12" from two literal runs and the PAGE and
                ' NUMPAGES fields; the fields are appended without the markup's font.
                para.AppendText("Page ", font).AppendAutoField("PAGE").AppendText(" of ", font).AppendAutoField("NUMPAGES")
            Case "[!Page Total]"
                para.AppendAutoField("NUMPAGES")
            Case "[!Page No.]"
                para.AppendAutoField("PAGE")
            Case "[!Date]"
                ' Date and time are taken at the moment of export, day-month-year for the date and
                ' on a 24-hour clock for the time.
                para.AppendText(Date.Now.ToString("dd/MM/yyyy"), font)
            Case "[!Time]"
                para.AppendText(Date.Now.ToString("HH:mm"), font)
            Case "[!Specification Title]"
                ' An empty or missing SpecTitle falls back to the literal "BlankSpec"; the other
                ' values from the autos dictionary are written exactly as returned.
                para.AppendText(If(String.IsNullOrEmpty(AutosDictionary.GetValue("SpecTitle")), "BlankSpec", AutosDictionary.GetValue("SpecTitle")), font)
            Case "[!Report Title]" : para.AppendText(AutosDictionary.GetValue("ReportTitle"), font)
            Case "[!Section/System Code]" : para.AppendText(AutosDictionary.GetValue("SectionCode"), font)
            Case "[!Section/System Title]" : para.AppendText(AutosDictionary.GetValue("SectionTitle"), font)
            Case "[!Revision Date]" : para.AppendText(AutosDictionary.GetValue("RevDate"), font)
            Case "[!Revision Subtitle]" : para.AppendText(AutosDictionary.GetValue("RevLabel"), font)
            Case "[!Revision No.]" : para.AppendText(AutosDictionary.GetValue("RevNo"), font)
            Case "[!Revision Purpose]" : para.AppendText(AutosDictionary.GetValue("RevPurpose"), font)
            Case "[!Chapter Title]" : para.AppendText(AutosDictionary.GetValue("ChapterTitle"), font)
            Case "[!Group Title]" : para.AppendText(AutosDictionary.GetValue("GroupTitle"), font)
            Case "[!Job Reference]" : para.AppendText(AutosDictionary.GetValue("JobRef"), font)
            Case "[!Appendix Title]" : para.AppendText(AutosDictionary.GetValue("AppendixTitle"), font)
            ' Revision code, label and reason come from the shared revision manager rather than
            ' from the autos dictionary.
            Case "[!Revision Code]" : para.AppendText(RevisonManager.SharedManager.GetRevisionPrefix, font)
            Case "[!Revision Label]" : para.AppendText(RevisonManager.SharedManager.GetRevisionLabel, font)
            Case "[!Revision Reason]" : para.AppendText(RevisonManager.SharedManager.GetRevisionReason, font)
            Case Else
                ' Any unrecognised tag is written verbatim in red, ignoring the passed font, so it
                ' stands out in the output.
                para.AppendText(tag, New WordFontStyle With {.Color = New W.Color With {.Val = "FF0000"}})
        End Select
    End Sub
End Class
