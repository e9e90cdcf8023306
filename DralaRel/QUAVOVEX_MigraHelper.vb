' Turns a small XML markup language into MigraDoc formatted text, for document bodies and for
' header and footer tags. GenerateMigraContentFromXElment is the entry point and recurses through
' the tree. Each formatting element adds a nested FormattedText run that carries its formatting,
' so nested formatting builds up down the tree. Header and footer tags go to SetHFTag, images to
' PrintImage, and external links to GetExternalLinkURL, which asks an online link resolver
' service. Two pieces of shared state affect output: dictClauseRefLookup must be filled before
' rendering for clause links to gain their reference numbers, and
' ContentManager.SharedManager.ReportOutputDestination decides whether links are underlined.
Imports MigraDocCore
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.RtfRendering
Imports MigraDocCore.DocumentObjectModel.Styles
Imports System.Linq
Imports DralaRel.ContentManager

Imports System.Xml
Imports System.Web
Imports System.Collections.Specialized
Imports DralaRel.Helpers
Imports MigraDocCore.DocumentObjectModel.Tables

''' <summary>
''' All members are Shared, so the class is used only through its type name. dictClauseRefLookup
''' maps a RlEnt element's id to the number put in front of its text; while it is Nothing, no
''' prefixing happens.
''' </summary>
Friend MustInherit Class QUAVOVEX_MigraHelper

    ''' <summary>
    ''' Dictionary of Clauses and the corresponding actual reference numbers. Very crude!
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared dictClauseRefLookup As Dictionary(Of String, String)

    ''' <summary>
    ''' Dispatches on the element's local name, with string literals compared as XNames that have no
    ''' namespace. Elements whose names are not listed here are skipped along with all their
    ''' children. ftTarget is passed ByRef but is never reassigned; each branch only adds content to
    ''' it.
    ''' </summary>
    Friend Shared Sub GenerateMigraContentFromXElment(ByRef ftTarget As FormattedText, ByVal xElemSrc As XElement)
        Dim tText As XText

        Select Case xElemSrc.Name

            ' Only the first child element of a wrapper is rendered; any later children are
            ' ignored.
            Case "Man", "Spa", "Doc"
                'Dont do anything about the outer elements on a saved post - but look after the actual body

                GenerateMigraContentFromXElment(ftTarget, xElemSrc.Elements.FirstOrDefault)

            ' Text goes straight into ftTarget with no new run, so it takes on whatever formatting
            ' the caller's run already has.
            Case "Txt"
                For Each nodeTxt As XObject In xElemSrc.Nodes
                    If nodeTxt.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeTxt, XText)

                        ' The trim is written back into the source XText, so the XML tree itself
                        ' changes, not just the output.
                        If ftTarget.Style = "Keyword-Name" Then

                            'here we replace the first (control/format char put in by schema validation)

                            tText.Value = tText.Value.Trim


                        End If

                        ' Text nodes that are only whitespace are dropped completely. For example,
                        ' "<Bd>a</Bd> <Bd>b</Bd>" renders as "ab", not "a b". Non-blank text is
                        ' added untrimmed.
                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            ftTarget.AddText(tText.Value)

                        End If

                    Else

                        ' Non-text child nodes are rendered recursively into the same target.
                        GenerateMigraContentFromXElment(ftTarget, nodeTxt)

                    End If
                Next

            Case "Sym"

                Dim f As Font

                Dim fttgt As FormattedText

                ' The clone keeps the current size and colour, and only the face is switched to
                ' Symbol for this run and anything nested in it.
                f = ftTarget.Font.Clone

                f.Name = "Symbol"

                fttgt = ftTarget.AddFormattedText(f)

                For Each nodeSym As XObject In xElemSrc.Nodes

                    If nodeSym.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeSym, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSym)

                    End If

                Next


            Case "Fnt"

                Dim f As Font

                Dim fttgt As FormattedText

                ' Each optional attribute overrides only its own font property on the clone, and
                ' the rest is inherited. For example, size="10.5" changes only the point size.
                f = ftTarget.Font.Clone


                If xElemSrc.Attribute("htmlColor") IsNot Nothing Then

                    '"htmlColor" does not start with pound sign see italics in  editor demo
                    '<Item htmlColor="1D2224">

                    Dim colour As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml(xElemSrc.@htmlColor)

                    ' Only the RGB channels are copied into the MigraDoc colour; the alpha value
                    ' of the parsed colour is not carried over.
                    f.Color = New MigraDocCore.DocumentObjectModel.Color(colour.R, colour.G, colour.B)

                End If

                If xElemSrc.Attribute("face") IsNot Nothing Then

                    f.Name = xElemSrc.@face

                End If

                If xElemSrc.Attribute("size") IsNot Nothing Then

                    ' CDbl parses the size in the current culture, and the number is read as
                    ' points.
                    f.Size = Unit.FromPoint(CDbl(xElemSrc.@size))

                End If

                fttgt = ftTarget.AddFormattedText(f)

                For Each nodeSym As XObject In xElemSrc.Nodes

                    If nodeSym.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeSym, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSym)

                    End If

                Next


            Case "Bd"


                Dim fttgt As FormattedText

                ' The bold run becomes the target for both text and nested elements, so an It
                ' inside a Bd renders bold italic.
                fttgt = ftTarget.AddFormattedText(TextFormat.Bold)

                For Each nodeSym As XObject In xElemSrc.Nodes

                    If nodeSym.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeSym, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSym)

                    End If


                Next

            Case "Und"

                Dim fttgt As FormattedText

                ' An empty run is created first and then underlined, so the single underline
                ' covers everything added beneath it.
                fttgt = ftTarget.AddFormattedText()

                fttgt.Underline = Underline.Single

                For Each nodeSym As XObject In xElemSrc.Nodes

                    If nodeSym.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeSym, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSym)

                    End If


                Next

            Case "It"

                Dim fttgt As FormattedText

                fttgt = ftTarget.AddFormattedText()

                ' The italic flag is set on the new run, so it covers every nested child as well.
                fttgt.Italic = True


                For Each nodeIt As XObject In xElemSrc.Nodes

                    If nodeIt.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeIt, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeIt)

                    End If


                Next

            Case "Strk"

                Dim fttgt As FormattedText

                ' The run gets no formatting of its own here; its content only groups the children
                ' under the inherited formatting.
                fttgt = ftTarget.AddFormattedText()


                For Each nodeStr As XObject In xElemSrc.Nodes

                    If nodeStr.NodeType = XmlNodeType.Text Then

                        tText = CType(nodeStr, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeStr)

                    End If

                Next

            Case "Sb"

                Dim fttgt As FormattedText

                fttgt = ftTarget.AddFormattedText()

                ' Subscript is set on the run, so nested formatting elements inside it are
                ' subscripted too.
                fttgt.Subscript = True

                For Each nodeSb As XObject In xElemSrc.Nodes


                    If nodeSb.NodeType = XmlNodeType.Text Then


                        tText = CType(nodeSb, XText)

                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSb)

                    End If

                Next

            Case "Sp"

                Dim fttgt As FormattedText

                fttgt = ftTarget.AddFormattedText()

                ' Superscript applies to the whole nested run, the same way subscript does above.
                fttgt.Superscript = True

                For Each nodeSp As XObject In xElemSrc.Nodes


                    If nodeSp.NodeType = XmlNodeType.Text Then


                        tText = CType(nodeSp, XText)
                        If tText.Value.Trim = "" Then

                            'nothing to add

                        Else

                            fttgt.AddText(tText.Value)

                        End If

                    Else

                        GenerateMigraContentFromXElment(fttgt, nodeSp)

                    End If

                Next

            Case "Brk"
                ' The break goes into the current run, so text after it continues with the same
                ' formatting. Debug.Print only produces output in debug builds.
                ftTarget.AddLineBreak()
                If ftTarget.Style = "Keyword-Value" Then
                    Debug.Print("Keyword value")
                End If

            Case "HFTag"

                SetHFTag(ftTarget, xElemSrc)

            Case "HFImg"
                PrintImage(ftTarget, xElemSrc)

            Case "RlEnt"
                Dim migraHyperlink As Hyperlink
                Dim strClauseTitle As String

                ' Creates an internal link whose target name is the element's id attribute.
                migraHyperlink = ftTarget.AddHyperlink(xElemSrc.Attribute("id").Value)

                Dim ftSrc As FormattedText

                If dictClauseRefLookup IsNot Nothing Then
                    If dictClauseRefLookup.ContainsKey(xElemSrc.@id) Then

                        ' Worked example: id "c12" mapped to "3.2" with Txt "Scope" gives "3.2
                        ' Scope". Writing the result back through Txt's Value swaps that element's
                        ' child nodes for plain text, so formatting inside it is lost and the
                        ' changed XML stays changed after this call.
                        strClauseTitle = dictClauseRefLookup(xElemSrc.@id) & " " & xElemSrc.<Txt>.Value

                        xElemSrc.<Txt>.Value = strClauseTitle
                        strClauseTitle = ""
                    End If
                End If

                Debug.Print("Link to: " & xElemSrc.Attribute("id").Value)


                ' Links are underlined only for screen output; for other destinations the text is
                ' added as a plain run inside the link.
                If ContentManager.SharedManager.ReportOutputDestination = OutputDestination.Screen Then
                    ftSrc = migraHyperlink.AddFormattedText(TextFormat.Underline)
                    GenerateMigraContentFromXElment(ftSrc, xElemSrc.<Txt>.FirstOrDefault)
                Else
                    ftSrc = migraHyperlink.AddFormattedText()
                    GenerateMigraContentFromXElment(ftSrc, xElemSrc.<Txt>.FirstOrDefault)
                End If


            Case "SharedByItem"
                ' In VB, a missing LinkID element gives Nothing, which compares equal to "", so
                ' items without a LinkID take the plain-text branch below.
                If xElemSrc.<LinkID>.Value <> "" Then
                    Dim migraHyperlink As Hyperlink
                    Dim migraTargetFt As FormattedText
                    migraHyperlink = ftTarget.AddHyperlink(xElemSrc.<LinkID>.Value)
                    If ContentManager.SharedManager.ReportOutputDestination = OutputDestination.Screen Then
                        migraTargetFt = migraHyperlink.AddFormattedText(TextFormat.Underline)
                    Else
                        migraTargetFt = migraHyperlink.AddFormattedText()
                    End If
                    ' With a notation, the text reads "Notation Txt", for example "4.1 Walls";
                    ' without one, only the Txt value is shown.
                    If xElemSrc.<Notation>.Value <> "" Then
                        migraTargetFt.AddText(String.Format("{0} {1}", xElemSrc.<Notation>.Value, xElemSrc.<Txt>.Value))
                    Else
                        migraTargetFt.AddText(String.Format("{0}", xElemSrc.<Txt>.Value))
                    End If
                Else
                    ' The parent's own notation and title are written with a trailing space, and
                    ' its nested SharedByItem children then follow as a list.
                    ftTarget.AddText(String.Format("{0} {1} ", xElemSrc.<Notation>.Value, xElemSrc.<Txt>.Value))

                    Dim adjacentSBI As XElement()
                    'Adjacent Shared items
                    adjacentSBI = xElemSrc.<SharedByItem>.ToArray

                    For Each nextSharedByItem As XElement In adjacentSBI

                        ' NodesBeforeSelf counts every earlier sibling node, including the
                        ' Notation and Txt elements and any kept whitespace. With Notation, Txt,
                        ' A, B and C as the only siblings, A has 2 before it and gets no
                        ' separator, B has 3 and gets "; ", and C is last and gets " and ", giving
                        ' "N T A; B and C".
                        If nextSharedByItem.NodesAfterSelf.Any Then
                            'Our own siblings
                            If nextSharedByItem.NodesBeforeSelf.Count > 2 Then
                                ftTarget.AddText("; ")
                                GenerateMigraContentFromXElment(ftTarget, nextSharedByItem)
                            Else
                                GenerateMigraContentFromXElment(ftTarget, nextSharedByItem)
                            End If

                        Else
                            'Last item
                            ftTarget.AddText(" and ")
                            GenerateMigraContentFromXElment(ftTarget, nextSharedByItem)
                        End If

                    Next

                End If

            Case "EL"
                ' Builds an nbso query string from the id attribute and the Src, Tpe and Tpe2
                ' children, with id first, because GetExternalLinkURL reads the first query value
                ' as the id.
                Dim exhyperlink As String = GetExternalLinkURL("nbso://EL/?id=%2&src=%1&tpe=%3&tpe2=%4".Replace("%1", xElemSrc.<Src>.FirstOrDefault.Value).Replace("%2", xElemSrc.Attribute("id").Value).Replace("%3", xElemSrc.<Tpe>.FirstOrDefault.Value).Replace("%4", xElemSrc.<Tpe2>.FirstOrDefault.Value))
                ' When resolution fails or gives nothing, the raw id is used as the web link
                ' target instead.
                If exhyperlink = "" Then exhyperlink = xElemSrc.Attribute("id").Value
                Dim xhyperlinkText As FormattedText = ftTarget.AddHyperlink(exhyperlink, HyperlinkType.Web).AddFormattedText()
                GenerateMigraContentFromXElment(xhyperlinkText, xElemSrc.<Txt>.FirstOrDefault)

            Case "Spc"
                ' Unlike the other branches, this text is not filtered for whitespace, so a run of
                ' spaces survives into the output.
                ftTarget.AddText(xElemSrc.<Txt>.FirstOrDefault.Value)

        End Select


    End Sub
    ''' <summary>
    ''' Renders a compact "see" link from the first SharedByItem found anywhere below xElemSrc, and
    ''' stops early when that item's Txt is empty or missing.
    ''' </summary>
    Friend Shared Sub GeneratedCompactedPrintingSeeLinks(ByRef ftTarget As FormattedText, ByVal xElemSrc As XElement)

        'Return if this is not a Map Link to Clause
        If xElemSrc...<SharedByItem>.<Txt>.Value = "" Then Return

        Dim xHyperlink As New Hyperlink
        Dim cpNotation As String = xElemSrc...<SharedByItem>.<Notation>.Value
        Dim cpTitle As String = xElemSrc...<SharedByItem>.<Txt>.Value
        Dim cpSubItem As String = ""
        Dim blnNoLink As Boolean = True
        ' Element returns only the first direct SharedByItem child; later groups are not rendered
        ' by this method.
        Dim xElemSubItems As XElement = xElemSrc.Element("SharedByItem") 'First SharedByItem in the group 
        Dim xElemSBIInWithinSBI As XElement = xElemSubItems.Elements("SharedByItem").FirstOrDefault
        ' A nested item with a LinkID takes priority: the link points to it, and its title is
        ' added after a hyphen.
        If xElemSBIInWithinSBI IsNot Nothing AndAlso xElemSBIInWithinSBI.<LinkID>.Value <> "" Then
            xHyperlink = ftTarget.AddHyperlink(xElemSBIInWithinSBI.<LinkID>.Value)
            cpSubItem = "-" & xElemSBIInWithinSBI.<Txt>.Value

        ElseIf xElemSubItems.<LinkID>.Value IsNot Nothing Then

            xHyperlink = ftTarget.AddHyperlink(xElemSubItems.<LinkID>.Value)
            blnNoLink = False
        End If

        If ContentManager.SharedManager.ReportOutputDestination = OutputDestination.Screen Then
            If blnNoLink Then
                ' When the nested item was linked, the format gives "3.1 Scope -Materials";
                ' otherwise cpSubItem is "", and the text is "3.1 Scope".
                xHyperlink.AddFormattedText(String.Format("{0} {1} {2}", cpNotation, cpTitle, cpSubItem), TextFormat.Underline)
            Else
                xHyperlink.AddFormattedText(String.Format("{0} {1}{2}", cpNotation, cpTitle, cpSubItem), TextFormat.Underline)
            End If

        Else
            If blnNoLink Then
                ' The text matches the screen case, but the link is explicitly not underlined.
                xHyperlink.AddFormattedText(String.Format("{0} {1} {2}", cpNotation, cpTitle, cpSubItem), TextFormat.NoUnderline)
            Else
                xHyperlink.AddFormattedText(String.Format("{0} {1}{2}", cpNotation, cpTitle, cpSubItem), TextFormat.NoUnderline)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds an internal link whose text is the notation and title joined by one space, for example
    ''' "2.4" and "Testing" give "2.4 Testing". An empty notation leaves a leading space. The link
    ''' is underlined whatever the output destination.
    ''' </summary>
    Friend Shared Sub GeneratedCompactedPrintingTitleLinks(ByRef ftTarget As FormattedText, notation As String, title As String, linkID As String)

        Dim xHyperlink As New Hyperlink

        Dim cpTitle As String = notation & " " & title

        xHyperlink = ftTarget.AddHyperlink(linkID)

        xHyperlink.AddFormattedText(String.Format("{0}", cpTitle), TextFormat.Underline)

    End Sub
    ''' <summary>
    ''' Adds the string as plain text to the target. 
    ''' </summary>
    ''' <param name="ftTarget"></param>
    ''' <param name="strSrc"></param>
    ''' <remarks></remarks>
    Friend Shared Sub GenerateMigraContentFromString(ByRef ftTarget As FormattedText, ByVal strSrc As String)
        ' No new run is created, so the text takes on ftTarget's current formatting.
        ftTarget.AddText(strSrc)

    End Sub

    ''' <summary>
    ''' Every descendant of the tag goes into one shared run, so a Bd, It, Und or Fnt element
    ''' anywhere in the tag formats all of the tag's output, including text that comes before it.
    ''' </summary>
    Private Shared Sub SetHFTag(ByRef ftTarget As FormattedText, xElem As XElement)

        Dim formattedTextR As FormattedText = ftTarget.AddFormattedText()

        For Each tagObj As XObject In xElem.DescendantNodesAndSelf
            If tagObj.NodeType = XmlNodeType.Text Then
                ' The trim is used only to skip blank nodes; the untrimmed value must match a
                ' token exactly, so " [!Date]" with a leading space falls through to the red
                ' fallback.
                If CType(tagObj, XText).Value.Trim <> "" Then


                    Select Case CType(tagObj, XText).Value

                        ' Page and page-count fields are filled in by the renderer, giving output
                        ' such as "Page 3 of 12".
                        Case "[!Page x of y]"
                            formattedTextR.AddText("Page ")
                            formattedTextR.AddPageField()
                            formattedTextR.AddText(" of ")
                            formattedTextR.AddNumPagesField()
                        Case "[!Page Total]"
                            formattedTextR.AddNumPagesField()
                        Case "[!Page No.]"
                            formattedTextR.AddPageField()
                        Case "[!Date]"
                            ' The date uses day/month/year order, and the time uses a 24-hour
                            ' clock, for example "14:05".
                            formattedTextR.AddDateField("dd/MM/yyyy")
                        Case "[!Time]"
                            formattedTextR.AddDateField("HH:mm")

                        Case "[!Specification Title]"

                            ' Only the specification title has a fallback, the text "BlankSpec";
                            ' other keys are added as returned.
                            If String.IsNullOrEmpty(AutosDictionary.GetValue("SpecTitle")) Then
                                formattedTextR.AddText("BlankSpec")
                            Else
                                formattedTextR.AddText(AutosDictionary.GetValue("SpecTitle"))
                            End If

                        Case "[!Report Title]"

                            formattedTextR.AddText(AutosDictionary.GetValue("ReportTitle"))

                        Case "[!Section/System Code]"

                            formattedTextR.AddText(AutosDictionary.GetValue("SectionCode"))

                        Case "[!Section/System Title]"

                            formattedTextR.AddText(AutosDictionary.GetValue("SectionTitle"))

                        Case "[!Revision Date]"

                            formattedTextR.AddText(AutosDictionary.GetValue("RevDate"))

                        Case "[!Revision Subtitle]"

                            formattedTextR.AddText(AutosDictionary.GetValue("RevLabel"))

                        Case "[!Revision No.]"

                            formattedTextR.AddText(AutosDictionary.GetValue("RevNo"))

                        Case "[!Revision Purpose]"

                            formattedTextR.AddText(AutosDictionary.GetValue("RevPurpose"))

                        Case "[!Chapter Title]"

                            formattedTextR.AddText(AutosDictionary.GetValue("ChapterTitle"))

                        Case "[!Group Title]"

                            formattedTextR.AddText(AutosDictionary.GetValue("GroupTitle"))

                        Case "[!Job Reference]"

                            formattedTextR.AddText(AutosDictionary.GetValue("JobRef"))

                        Case "[!Appendix Title]"

                            formattedTextR.AddText(AutosDictionary.GetValue("AppendixTitle"))

                        Case "[!Revision Code]"

                            ' Revision code, label and reason come from RevisonManager rather than
                            ' AutosDictionary.
                            formattedTextR.AddText(RevisonManager.SharedManager.GetRevisionPrefix)

                        Case "[!Revision Label]"

                            formattedTextR.AddText(RevisonManager.SharedManager.GetRevisionLabel)

                        Case "[!Revision Reason]"

                            formattedTextR.AddText(RevisonManager.SharedManager.GetRevisionReason)

                        Case Else

                            ' Does not match an auto

                            Dim formattedTextFail As FormattedText = formattedTextR.AddFormattedText()

                            ' Unknown tokens are shown in red with their original text, so they
                            ' are easy to spot in the output.
                            formattedTextFail.Color = Colors.Red

                            formattedTextFail.AddText(CType(tagObj, XText).Value)

                    End Select

                End If
            Else
                Dim elemFT As XElement = CType(tagObj, XElement)
                ' The HFTag element itself matches none of these names and is passed over.
                Select Case elemFT.Name

                    Case "Bd"

                        formattedTextR.Bold = True

                    Case "It"

                        formattedTextR.Italic = True

                    Case "Und"

                        formattedTextR.Underline = Underline.Single

                    Case "Fnt"

                        If elemFT.Attribute("htmlColor") IsNot Nothing Then

                            ' The colour is handled the same way as in the main method, but it is
                            ' set directly on the shared run.
                            Dim colour As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml(elemFT.@htmlColor)

                            formattedTextR.Color = New MigraDocCore.DocumentObjectModel.Color(colour.R, colour.G, colour.B)

                        End If

                        If elemFT.Attribute("face") IsNot Nothing Then

                            formattedTextR.FontName = elemFT.@face

                        End If

                        If elemFT.Attribute("size") IsNot Nothing Then

                            formattedTextR.Size = Unit.FromPoint(CDbl(elemFT.@size))

                        End If

                End Select


            End If


        Next

    End Sub

    ''' <summary>
    ''' this will only resolve nbso:// content. File:// and object:// needs to resolve on local machine. 
    ''' </summary>
    ''' <param name="strUrl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetExternalLinkURL(ByVal strUrl As String) As String
        ' Turns an nbso link into a web address. Src values 1 and 2 go to the resolver service, 3
        ' and 6 build a guidance address, and any other value gives "". Exceptions are logged and
        ' also give "", which the caller treats as "use the raw id".
        Try
            Dim guidanceUrl As String = ""
            Dim strQString As NameValueCollection = HttpUtility.ParseQueryString(strUrl)
            Dim strSrc As String = strQString(0)
            ' Lookups by "Src", "Tpe" and "Tpe2" match the lower-case keys because the
            ' ParseQueryString collection ignores case. A missing Src converts to 0 and reaches
            ' Case Else.
            Dim intSrc As Integer = Convert.ToInt32(strQString.Item("Src"))
            ' The Using block disposes the service client when any return inside it is taken.
            Using ls As New ElteNex.QUAVOVEXOnlineService.LinkResolverClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_LinkResolver)

            Dim gid As String = ""
            Dim tid2 As String = ""

            Select Case intSrc

                Case 1

                    Return ls.ResolveLink1(strSrc, intSrc).LinkUrl

                Case 2

                    Return ls.ResolveLink1(strSrc, intSrc).LinkUrl

                Case 3

                    'From Guidance

                    guidanceUrl = "/LinkHandler.ashx?id={0}&src={1}&tpe={2}&tpe2={3}"

                    ' Tpe values are not passed here, so tpe and tpe2 are empty in the address.
                    guidanceUrl = String.Format(guidanceUrl, strSrc, intSrc, gid, tid2)

                    Return ElteNex.Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL & guidanceUrl

                Case 6

                    gid = strQString("Tpe")
                    tid2 = strQString("Tpe2")

                    guidanceUrl = "/LinkHandler.ashx?id={0}&src={1}&tpe={2}&tpe2={3}"

                    ' Worked example: id 42, src 6, tpe A and tpe2 B give the guidance base
                    ' address plus "/LinkHandler.ashx?id=42&src=6&tpe=A&tpe2=B".
                    guidanceUrl = String.Format(guidanceUrl, strSrc, intSrc, gid, tid2)

                    Return ElteNex.Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL & guidanceUrl

                Case Else

            End Select
            End Using

            Return ""

        Catch ex As Exception

            ' Failures such as a non-numeric Src or a service error are logged at error severity
            ' instead of being passed to the caller.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ERR, ex.Message)

        End Try
        Return ""

    End Function
    Private Shared Sub PrintImage(ByVal formattedText As FormattedText, ByVal imageElement As XElement)

        Dim imageWidth As String = imageElement.@width
        Dim imageHeight As String = imageElement.@height

        'Hack for local image load
        Dim filePath As String = (imageElement.Attribute("src").Value.Replace("file:///", "")).Replace("%20", " ")
        ' Without both dimensions, the file is embedded at its own size.
        If String.IsNullOrEmpty(imageWidth) OrElse String.IsNullOrEmpty(imageHeight) Then

            formattedText.AddImage(MigraDocCore.DocumentObjectModel.Shapes.ImageFile.FromFile(filePath))

        Else

            Dim wid As Integer = Convert.ToInt32(imageWidth)
            Dim hei As Integer = Convert.ToInt32(imageHeight)

            ' The path returned by ImageScaler.Scale, not the source path, is what gets embedded.
            Dim newImageFilePath = ImageScaler.Scale(filePath, wid, hei)

            formattedText.AddImage(MigraDocCore.DocumentObjectModel.Shapes.ImageFile.FromFile(newImageFilePath))

        End If

    End Sub
End Class
