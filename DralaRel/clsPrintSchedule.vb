' Renders one schedule, held as an XML document, into a MigraDoc section as a bookmarked title
' followed by a table, and can also write the same schedule to a CSV file. The constructor stores
' the document, creates a bookmark id, reads the keyword depth and sets the colours.
' GenerateMigraDoc then picks a vertical layout (entities across, keywords down) or a horizontal
' one (keywords across, entities down). Each layout first builds the table with every row and
' column it needs, then fills headers, the first column and the values in that order. The fill
' methods must step their row and column indexes through the Keywords tree exactly as the create
' method counted them. Revision notes come from RevisonManager.SharedManager and add one extra row
' or column only when revisions are included and HasRevisionsToShow finds a change.
Imports MigraDocCore.DocumentObjectModel

Public Class clsPrintSchedule
#Region "Scheduel Document Structure"

    ''The XElement containing the schedule Document Structure For this schedule being printed
    Private m_xElemSchedule As System.Xml.Linq.XDocument


#End Region
     
    ' #### Global Schedule Properties ####
    ''The maximum depth of the keywords that was found in the schedule item. used to determine the heading depth
    Private m_intKeywordDepth As Integer

    ''' <summary>
    ''' Bookmark name, "pub_" plus a new GUID, so each instance is distinct; GenerateMigraDoc places
    ''' it on the title and CreateTOCEntry links to it, so both must use the same instance.
    ''' </summary>
    Private m_bkmrkId As String
    ''' <summary>
    ''' MigraDoc colour fields filled once by SetColourScheme: lines for table borders, highlight
    ''' for header text, dark for header shading and light for alternating bands.
    ''' </summary>
    Private m_colLines As MigraDocCore.DocumentObjectModel.Color
    Private m_colHighlightText As MigraDocCore.DocumentObjectModel.Color
    Private m_colDark As MigraDocCore.DocumentObjectModel.Color
    Private m_colLight As MigraDocCore.DocumentObjectModel.Color

    ''' <summary>
    ''' Set in V_CreateTable and read by V_AddFirstColumn and V_AddKeywordData, so the create step
    ''' must run before either fill step; when True each top-level keyword group is followed by one
    ''' blank row that both fill methods skip over.
    ''' </summary>
    Private m_boolAreAddingGroupPadding As Boolean

    '*********************************************************************************************************
    '*********************************************************************************************************
    '** Contructor and Set Up
    '*********************************************************************************************************
    '*********************************************************************************************************
    ''' <summary>
    ''' The Assigns and generates the required infromation for the schedule
    ''' </summary>
    ''' <param name="xDoc"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal xDoc As System.Xml.Linq.XDocument)
        ' Kept for the object's lifetime; every render and CSV method re-queries this document
        ' rather than caching parts of it.
        m_xElemSchedule = xDoc
        ' The GUID makes the bookmark name unique when several schedules go into one document with
        ' a table of contents.
        m_bkmrkId = "pub_" & Guid.NewGuid.ToString
        ' Keyword depth comes from the depth attribute of the Horizontal element; if it is missing
        ' or not an integer TryParse fails and depth falls back to 1. For example depth="3" gives
        ' three header rows in the horizontal layout and three leading name columns in the CSV.
        If Integer.TryParse(XMLHelper.AttributeValue(xDoc.Descendants(XName.Get("Horizontal", "")), XName.Get("depth", "")), m_intKeywordDepth) = False Then
            m_intKeywordDepth = 1
        End If
        ' Colours must be set before any table is built, because the create and header methods
        ' read the colour fields.
        SetColourScheme()
    End Sub

    ''' <summary>
    ''' Sets the colour within the Schedule
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetColourScheme()

        ' The scheme number is fixed at 0 here, so the Select below takes its Case Else branch.
        Dim intColourScheme As Int32 = 0

        '-- The Lines Color
        Dim cBackedGrey As System.Drawing.Color = System.Drawing.ColorTranslator.FromHtml("#a2a2a2")

        ' System.Drawing parses the HTML hex string, and its R, G and B bytes are copied into
        ' MigraDoc's own Color type, which the table API needs.
        m_colLines = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)
        ' Header text colour is the same in every scheme; only the dark and light shades change
        ' with the scheme.
        m_colHighlightText = MigraDocCore.DocumentObjectModel.Colors.Black

        ' Each branch sets the dark shade (header row or keyword column) and the light shade
        ' (alternating bands) as a matching pair.
        Select Case intColourScheme
            Case 1
                '-- Grey Scheme
                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#f2f2f2")
                m_colDark = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#fbfbfb")
                m_colLight = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

            Case 2
                '-- Green Scheme
                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#edf0df")
                m_colDark = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#fafaf5")
                m_colLight = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

            Case 3
                '-- Orange Scheme
                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#fdeadc")
                m_colDark = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#fef9f4")
                m_colLight = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

            Case Else
                '-- Blue Scheme
                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#dbe5f1")
                m_colDark = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

                cBackedGrey = System.Drawing.ColorTranslator.FromHtml("#f4f7fb")
                m_colLight = New MigraDocCore.DocumentObjectModel.Color(cBackedGrey.R, cBackedGrey.G, cBackedGrey.B)

        End Select

    End Sub

    ''' <summary>
    ''' Adds a hyperlink to this schedule's bookmark holding the title, a tab and a page reference
    ''' field, so the entry shows the page where GenerateMigraDoc put the title; it only resolves if
    ''' GenerateMigraDoc runs for the same instance.
    ''' </summary>
    Friend Sub CreateTOCEntry(ByVal para As MigraDocCore.DocumentObjectModel.Paragraph)
        ' Title is read through the property below, which returns an empty string if the lookup
        ' throws.
        Dim hyperlink As MigraDocCore.DocumentObjectModel.Hyperlink = para.AddHyperlink(m_bkmrkId)
        hyperlink.AddText(Title & vbTab)
        hyperlink.AddPageRefField(m_bkmrkId)

    End Sub


    ''' <summary>
    ''' Sets the section to landscape, writes the title with its bookmark, then builds one table in
    ''' the chosen layout. Any exception is written to the log and not rethrown, so a failure part
    ''' way leaves whatever was already added to the section.
    ''' </summary>
    Friend Sub GenerateMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section)
        Try
            ' Orientation must be set before the create methods run, because they read it from
            ' sect.PageSetup when sizing columns.
            sect.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Landscape

            Dim para As MigraDocCore.DocumentObjectModel.Paragraph
            ' Title text from the first Title element, in the "SchedTitle" paragraph style, which
            ' must exist in the document's styles.
            para = sect.AddParagraph(XMLHelper.Value(m_xElemSchedule.Descendants(XName.Get("Title", ""))), "SchedTitle")
            ' The bookmark sits on the title paragraph so a table-of-contents entry jumps to the
            ' start of the schedule.
            para.AddBookmark(m_bkmrkId)

            '-- Vertical or horizontalschedule
            If XMLHelper.Value(m_xElemSchedule.Descendants(XName.Get("Header", "")).Elements(XName.Get("IsVertical", ""))) = "true" Then
                ' Only the exact lowercase text "true" in Header/IsVertical selects the vertical
                ' layout; any other value gives the horizontal one.
                VerticalSchedule(sect)
            Else
                HorizontalSchedule(sect)
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)


        End Try

    End Sub

    ''' <summary>
    ''' Vertical layout: entities across the top, keywords down the left. The order matters:
    ''' V_CreateTable sizes the table and sets the padding flag, and each later call writes into
    ''' rows and cells that must already exist.
    ''' </summary>
    Private Sub VerticalSchedule(ByRef sect As MigraDocCore.DocumentObjectModel.Section)
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table


        tbl = V_CreateTable(sect)
        V_AddHeaders(tbl)
        V_AddFirstColumn(tbl)
        V_AddKeywordData(tbl)


    End Sub

    Private Function V_CreateTable(ByRef sect As MigraDocCore.DocumentObjectModel.Section) As MigraDocCore.DocumentObjectModel.Tables.Table


        '-- Create the table
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table
        ' All sizing and style is set on this table before any rows are added, so added rows and
        ' columns inherit it.
        tbl = sect.AddTable()

        '-- Set up the style
        tbl.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.RightPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)

        tbl.Borders.Visible = True
        tbl.Borders.Color = m_colLines
        tbl.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(8)
        tbl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left

        tbl.Borders.Visible = True

        '-- Get the number of columns
        Dim intColumnCount As Integer = m_xElemSchedule.Descendants(XName.Get("Ent", "")).Count


        '-- Get the available table width
        Dim dblAvailableWidth As Double = 5

        ' GetPageSize returns the two sides of the page format in u1 and u2; only those sizes are
        ' used here, not the section's own page width.
        Dim u1 As MigraDocCore.DocumentObjectModel.Unit
        Dim u2 As MigraDocCore.DocumentObjectModel.Unit

        ''-- get page size
        MigraDocCore.DocumentObjectModel.PageSetup.GetPageSize(sect.PageSetup.PageFormat, u1, u2)

        ' Whichever branch runs, the next line sets the width again from u2.
        If sect.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait Then
            dblAvailableWidth = u1.Centimeter

        Else
            dblAvailableWidth = u2.Centimeter

        End If
        ' The value used is the second output of GetPageSize, applied regardless of the
        ' orientation test above.
        dblAvailableWidth = u2.Centimeter


        '-- Take off the page margins
        dblAvailableWidth -= sect.Document.DefaultPageSetup.LeftMargin.Centimeter + sect.Document.DefaultPageSetup.RightMargin.Centimeter
        ' If margins exactly equal the page side the width would be zero, so it is recomputed from
        ' the document's default page width minus the same margins.
        If dblAvailableWidth = 0 Then
            dblAvailableWidth = sect.Document.DefaultPageSetup.PageWidth.Centimeter
            dblAvailableWidth -= sect.Document.DefaultPageSetup.LeftMargin.Centimeter + sect.Document.DefaultPageSetup.RightMargin.Centimeter
        End If


        '-- First column
        Dim dblKeyWordColumnWidth As Double = dblAvailableWidth / 3

        ' The keyword column takes one third of the width and the rest is split evenly over the
        ' Ent elements. Example: 25.7 cm available gives a keyword column of about 8.57 cm, and
        ' with 4 entities each entity column gets (25.7 − 8.57) / 4 ≈ 4.28 cm.
        dblAvailableWidth = (dblAvailableWidth - dblKeyWordColumnWidth) / intColumnCount

        '-- Set up the columns
        Dim col As MigraDocCore.DocumentObjectModel.Tables.Column

        '-- Create a keyword Column

        col = tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblKeyWordColumnWidth))
        ' Column 0 holds keyword names, so it is bold, in highlight colour and shaded dark.
        col.Format.Font.Bold = True
        col.Format.Font.Color = m_colHighlightText
        col.Shading.Color = m_colDark

        Dim isColourLight As Boolean = False

        ' Entity columns alternate shading starting unshaded: with 3 entities, column 1 is plain,
        ' column 2 light and column 3 plain.
        For i As Integer = 1 To intColumnCount
            col = tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblAvailableWidth))
            If isColourLight = True Then
                col.Shading.Color = m_colLight
            End If

            isColourLight = Not isColourLight
        Next


        '--Set up the Rows required

        Dim intParentKeywordCount As Integer = m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).
                                                   Descendants(XName.Get("Keyword", "")).Where(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isExcluded", "")) = "false" And XMLHelper.AttributeValue(kw, XName.Get("isParked", "")) = "false").Count()

        ' The count above takes every visible Keyword element at any depth, while this one takes
        ' only the direct children of Keywords, that is the top-level entries; both skip anything
        ' whose isExcluded or isParked is not "false".
        Dim intAllKeywordCount As Integer = m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).Elements.
                                                   Where(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isExcluded", "")) = "false" And XMLHelper.AttributeValue(kw, XName.Get("isParked", "")) = "false").Count()


        ' The revisions row, when present, is added first and is filled as row 1 by V_AddHeaders;
        ' the same condition is rechecked in each fill method so they all shift by one row
        ' together.
        If RevisonManager.SharedManager.RevisionsIncluded = True And HasRevisionsToShow() = True Then
            tbl.AddRow()
        End If

        ' Turns on one padding row per top-level group; the fill methods read this field to know
        ' whether to skip a row after each group.
        m_boolAreAddingGroupPadding = True

        If m_boolAreAddingGroupPadding = True Then
            ' Rows added are all visible keywords plus one per top-level group, and with row 0
            ' used for headers the last group's padding row is absent. Example: 2 top-level
            ' keywords with 1 child each gives 4 + 2 = 6 rows (0 to 5): header, A, A's child,
            ' padding, B, B's child.
            For k As Integer = 1 To intParentKeywordCount + intAllKeywordCount
                tbl.AddRow()
            Next
        Else
            For j As Integer = 0 To intParentKeywordCount
                tbl.AddRow()
            Next
        End If


        Return tbl
    End Function

    ''' <summary>
    ''' Fills row 0 with entity names from Entities/EntitySuffix starting at column 1, then, when
    ''' revisions show, fills row 1 with a "Revisions" label in column 0 and a red note under each
    ''' changed entity.
    ''' </summary>
    Private Sub V_AddHeaders(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)
        tbl.Rows(0).Format.Font.Bold = True

        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim fmt As MigraDocCore.DocumentObjectModel.FormattedText
        Dim intColNo As Integer = 1

        '-- Add the Entities
        For Each xelemEnt As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Entities", "")).Elements(XName.Get("EntitySuffix", ""))
            ' Column 0 is the keyword column, so the first entity name goes into column 1.
            cll = tbl.Rows(0).Cells(intColNo)
            fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
            ' The entity text is passed to the shared MigraDoc helper, which builds the content
            ' inside the "SchedHead" formatted text.
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, xelemEnt.Value)

            intColNo += 1
        Next

        Try


            ' Same test used by V_CreateTable when it added the extra row, so row 1 exists
            ' whenever this block runs.
            If RevisonManager.SharedManager.RevisionsIncluded = True AndAlso HasRevisionsToShow() = True Then

                intColNo = 0
                cll = tbl.Rows(1).Cells(intColNo)
                fmt = cll.AddParagraph.AddFormattedText()
                fmt.Color = Colors.Red
                fmt.Italic = True
                fmt.Font.Size = (Unit.FromPoint(7))
                fmt.AddText("Revisions")
                intColNo += 1

                ' Ent elements are walked in document order and matched to columns 1, 2, … by
                ' position, so their order must match the EntitySuffix order used for the names
                ' above.
                For Each xElemEntity As XElement In m_xElemSchedule.Descendants(XName.Get("Ents", "")).Elements(XName.Get("Ent", ""))
                    cll = tbl.Rows(1).Cells(intColNo)

                    Dim revisionAction As RevisonManager.RevisionActions

                    ' For type 0 the entity's own ID is passed as both arguments; otherwise the
                    ' second argument is the id attribute of the first PEnts/RlEnt element.
                    If XMLHelper.Value(xElemEntity.Elements(XName.Get("type", ""))) = 0 Then
                        revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString)
                    Else
                        revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.AttributeValue(xElemEntity.Elements(XName.Get("PEnts", "")).Elements(XName.Get("RlEnt", "")).FirstOrDefault, XName.Get("id", "")))
                    End If


                    ' Unchanged and Unknown leave the cell empty; only Added, Changed and Deleted
                    ' get a note.
                    If revisionAction <> RevisonManager.RevisionActions.Unchanged AndAlso revisionAction <> RevisonManager.RevisionActions.Unknown Then
                        fmt = cll.AddParagraph.AddFormattedText()
                        fmt.Color = Colors.Red
                        fmt.Italic = True
                        fmt.Font.Size = (Unit.FromPoint(7))

                        Select Case revisionAction
                            Case RevisonManager.RevisionActions.Added
                                fmt.AddText("Added since")
                            Case RevisonManager.RevisionActions.Changed
                                fmt.AddText("Revised since")
                            Case RevisonManager.RevisionActions.Deleted
                                fmt.AddText("Deleted since")
                        End Select
                        ' The note ends with the revision prefix, label and date, giving for
                        ' example "Revised since - <prefix> <label> - <date>".
                        fmt.AddText(" - " & RevisonManager.SharedManager.GetRevisionPrefix() & " " & RevisonManager.SharedManager.GetRevisionLabel & " - " & RevisonManager.SharedManager.GetRevisionDate())

                    End If

                    ' The column moves on for every entity, including those without a note, so
                    ' later entities stay under their headers.
                    intColNo += 1
                Next
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)


        End Try

    End Sub

    ''' <summary>
    ''' Writes keyword names down column 0: top-level names unindented, children indented 6 mm and
    ''' grandchildren 12 mm. Rows advance in the same order V_AddKeywordData uses, so names and
    ''' values line up.
    ''' </summary>
    Private Sub V_AddFirstColumn(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)
        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim fmt As MigraDocCore.DocumentObjectModel.FormattedText
        ' Row 0 holds entity headers, so names start at row 1, or row 2 when the revisions row is
        ' present.
        Dim intRowNo As Integer = 1

        If RevisonManager.SharedManager.RevisionsIncluded = True AndAlso HasRevisionsToShow() = True Then
            intRowNo += 1
        End If

        '-- Add the Keywords & Components
        For Each xelemSch As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).Elements
            ' A keyword is shown only when both attributes are exactly "false"; a missing
            ' attribute hides it here.
            If XMLHelper.AttributeValue(xelemSch, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch, XName.Get("isExcluded", "")) = "false" Then


                cll = tbl.Rows(intRowNo).Cells(0)
                fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch.Elements(XName.Get("Name", ""))))
                If XMLHelper.AttributeValue(xelemSch, XName.Get("isComponent", "")) = "true" Then

                    ' A component name at this level is merged across the whole row, since
                    ' components carry no values of their own in the table.
                    cll.MergeRight = tbl.Columns.Count - 1
                End If

                intRowNo += 1

                ' Only direct ChildKeywords children are visited here and one more level below, so
                ' the table shows at most three levels.
                For Each xelemSch2 As XElement In xelemSch.Elements(XName.Get("ChildKeywords", "")).Elements
                    If XMLHelper.AttributeValue(xelemSch2, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch2, XName.Get("isExcluded", "")) = "false" Then
                        cll = tbl.Rows(intRowNo).Cells(0)
                        Dim para As Paragraph = cll.AddParagraph()
                        para.Format.LeftIndent = Unit.FromMillimeter(6)
                        fmt = para.AddFormattedText("", "SchedHead")
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch2.Elements(XName.Get("Name", ""))))
                        If XMLHelper.AttributeValue(xelemSch2, XName.Get("isComponent", "")) = "true" Then

                            cll.MergeRight = tbl.Columns.Count - 1
                        End If

                        intRowNo += 1

                        For Each xelemSch3 As XElement In xelemSch2.Elements(XName.Get("ChildKeywords", "")).Elements
                            If XMLHelper.AttributeValue(xelemSch3, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch3, XName.Get("isExcluded", "")) = "false" Then

                                cll = tbl.Rows(intRowNo).Cells(0)
                                Dim paraChild As Paragraph = cll.AddParagraph()
                                paraChild.Format.LeftIndent = Unit.FromMillimeter(12)
                                fmt = paraChild.AddFormattedText("", "SchedHead")
                                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch3.Elements(XName.Get("Name", ""))))
                                intRowNo += 1
                            End If

                        Next

                    End If

                Next


                ' The last group has no padding row (see V_CreateTable), so reaching the row count
                ' here ends the method before indexing past the table.
                If intRowNo >= tbl.Rows.Count Then
                    Exit Sub
                End If

                ' The padding row is merged across and shaded white so the column shading does not
                ' show through the gap between groups.
                If m_boolAreAddingGroupPadding = True Then
                    cll = tbl.Rows(intRowNo).Cells(0)
                    cll.MergeRight = tbl.Columns.Count - 1
                    cll.Shading.Color = Colors.White
                    intRowNo += 1
                End If


            End If

        Next

    End Sub

    ''' <summary>
    ''' Places each keyword's values into its row, one Values child per entity column starting at
    ''' column 1, walking the same visible three-level tree as V_AddFirstColumn.
    ''' </summary>
    Private Sub V_AddKeywordData(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)

        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        ' Starts on the first keyword row, below the header row and the optional revisions row,
        ' matching V_AddFirstColumn.
        Dim intRowNo As Integer = 1
        Dim intColNo As Integer = 1

        If RevisonManager.SharedManager.RevisionsIncluded = True AndAlso HasRevisionsToShow() = True Then
            intRowNo += 1
        End If

        For Each xelemSchedKeywords As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).Elements
            If XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isExcluded", "")) = "false" Then
                ' Top-level components keep their name row but get no values; the row index is not
                ' advanced here, because children move it forward before writing.
                If XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isComponent", "")) = "false" Then

                    ' Values are matched to entity columns by position; an entry with no PrV still
                    ' advances the column, leaving that cell empty and keeping later values
                    ' aligned.
                    For Each xelemValue As XElement In xelemSchedKeywords.Elements(XName.Get("Values", "")).Elements

                        cll = tbl.Rows(intRowNo).Cells(intColNo)
                        If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                            Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                            ' Only the first PrV/Txt element is rendered, in the "SchedVal" style,
                            ' by the shared helper.
                            QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                        End If

                        intColNo += 1
                    Next
                End If

                For Each xelemSchedKeywordChildKeywords As XElement In xelemSchedKeywords.Elements(XName.Get("ChildKeywords", "")).Elements

                    If XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isExcluded", "")) = "false" Then
                        ' Moving to the next row before writing means the parent's row is used by
                        ' the parent and each visible child takes the following row.
                        intRowNo += 1
                        intColNo = 1

                        If XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isComponent", "")) = "false" Then

                            For Each xelemValue As XElement In xelemSchedKeywordChildKeywords.Elements(XName.Get("Values", "")).Elements
                                cll = tbl.Rows(intRowNo).Cells(intColNo)
                                If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                                    Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                                End If

                                intColNo += 1
                            Next
                        End If

                        ' Grandchildren get no component check, so their values are always
                        ' written; this matches V_AddFirstColumn, which never merges at that
                        ' level.
                        For Each xelemSchedKeywordsChildKeywordChildKeywords As XElement In xelemSchedKeywordChildKeywords.Elements(XName.Get("ChildKeywords", "")).Elements
                            If XMLHelper.AttributeValue(xelemSchedKeywordsChildKeywordChildKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywordsChildKeywordChildKeywords, XName.Get("isExcluded", "")) = "false" Then
                                intRowNo += 1
                                intColNo = 1
                                For Each xelemValue As XElement In xelemSchedKeywordsChildKeywordChildKeywords.Elements(XName.Get("Values", "")).Elements
                                    cll = tbl.Rows(intRowNo).Cells(intColNo)
                                    If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                                        Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                                    End If
                                    intColNo += 1
                                Next
                            End If
                        Next

                    End If

                Next
                ' With padding on, +2 steps past the group's last row and its blank padding row;
                ' otherwise +1 moves to the next group.
                If m_boolAreAddingGroupPadding = True Then
                    intRowNo += 2
                Else
                    intRowNo += 1
                End If

                intColNo = 1

            End If

        Next

    End Sub
#Region "Horizontal Schedule Table Generation"

    ''' <summary>
    ''' Horizontal layout: keywords across the top in up to m_intKeywordDepth header rows, entities
    ''' down the left. As in the vertical layout, the table is fully built before headers, entity
    ''' names and values are written into it.
    ''' </summary>
    Private Sub HorizontalSchedule(ByRef sect As MigraDocCore.DocumentObjectModel.Section)
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table
        tbl = H_CreateTable(sect)
        H_AddHeaders(tbl)
        H_AddFirstColumn(tbl)
        H_AddKeywordData(tbl)
    End Sub

    ''' <summary>
    ''' Builds the horizontal table: a 2 cm entity column, an optional 1 cm revisions column, and
    ''' one equal-width column per visible keyword, then one row per Ent plus the header rows.
    ''' </summary>
    Private Function H_CreateTable(ByRef sect As MigraDocCore.DocumentObjectModel.Section) As MigraDocCore.DocumentObjectModel.Tables.Table

        '-- Create the table
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table
        tbl = sect.AddTable()

        '-- Set up the style
        tbl.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.RightPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)
        tbl.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromMillimeter(0.5)

        tbl.Borders.Visible = True
        tbl.Borders.Color = m_colLines
        tbl.Format.Font.Size = MigraDocCore.DocumentObjectModel.Unit.FromPoint(8)
        tbl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left

        tbl.Borders.Visible = True
        '-- Get the number of columns
        Dim intColumnCount As Integer = m_xElemSchedule.Descendants(XName.Get("Ent", "")).Count


        '-- Get the available table width

        Dim dblAvailableWidth As Double = 5

        Dim u1 As MigraDocCore.DocumentObjectModel.Unit
        Dim u2 As MigraDocCore.DocumentObjectModel.Unit

        ''-- get page size
        MigraDocCore.DocumentObjectModel.PageSetup.GetPageSize(sect.PageSetup.PageFormat, u1, u2)

        If sect.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait Then
            dblAvailableWidth = u1.Centimeter

        Else
            dblAvailableWidth = u2.Centimeter

        End If
        ' As in V_CreateTable, the second output of GetPageSize is used whichever branch ran.
        dblAvailableWidth = u2.Centimeter

        '-- Take off the page margins
        dblAvailableWidth -= sect.Document.DefaultPageSetup.LeftMargin.Centimeter + sect.Document.DefaultPageSetup.RightMargin.Centimeter
        ' A zero result is recomputed from the document's default page width minus margins.
        If dblAvailableWidth = 0 Then
            dblAvailableWidth = sect.Document.DefaultPageSetup.PageWidth.Centimeter
            dblAvailableWidth -= sect.Document.DefaultPageSetup.LeftMargin.Centimeter + sect.Document.DefaultPageSetup.RightMargin.Centimeter
        End If

        '-- First column
        Dim dblKeyWordColumnWidth As Double = 2
        ' Keyword columns share what is left after the fixed 2 cm entity-name column.
        Dim dblAvailableKeywordColWidth As Double = dblAvailableWidth - dblKeyWordColumnWidth

        If RevisonManager.SharedManager.RevisionsIncluded = True And HasRevisionsToShow() = True Then
            ' When revisions show, a further half of the 2 cm (1 cm) is taken for the revisions
            ' column added below.
            dblAvailableKeywordColWidth = dblAvailableKeywordColWidth - dblKeyWordColumnWidth / 2
        End If


        Dim intKeywordCount As Integer = m_xElemSchedule.Descendants(XName.Get("Horizontal", "")).Elements(XName.Get("Keywords", "")).
                                           Descendants(XName.Get("Keyword", "")).Where(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isExcluded", "")) = "false" And XMLHelper.AttributeValue(kw, XName.Get("isParked", "")) = "false").Count()
        Dim intparentkeywordCount As Integer = m_xElemSchedule.Descendants(XName.Get("Horizontal", "")).Elements(XName.Get("Keywords", "")).Elements.
                                                      Where(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isExcluded", "")) = "false" And XMLHelper.AttributeValue(kw, XName.Get("isParked", "")) = "false").Count()


        ' Every visible Keyword at any depth gets a column. Example: 25.7 cm − 2 cm − 1 cm = 22.7
        ' cm over 10 keywords gives 2.27 cm each.
        dblAvailableWidth = dblAvailableKeywordColWidth / intKeywordCount

        '-- Set up the columns
        Dim col As MigraDocCore.DocumentObjectModel.Tables.Column

        '-- Add key word col
        col = tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblKeyWordColumnWidth))
        ' Column 0 holds entity names, so it is bold.
        col.Format.Font.Bold = True

        If RevisonManager.SharedManager.RevisionsIncluded = True And HasRevisionsToShow() = True Then
            ' The revisions column becomes column 1, which shifts every keyword column right by
            ' one; the header and data methods add the same offset.
            tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblKeyWordColumnWidth / 2))
        End If


        '-- Add Value Cols
        For i As Integer = 1 To intKeywordCount
            col = tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblAvailableWidth))
        Next

        '-- Add Base Rows For Keywords
        Dim isFirstColourLight As Boolean = True

        '-- Set First Colour based on Keyword Depths

        If m_intKeywordDepth Mod 2 = 0 Then
            ' The starting shade flips on even depths so that the first entity row, at index
            ' m_intKeywordDepth, is always unshaded. Example: depth 2 gives row 0 plain, row 1
            ' light, row 2 plain; depth 3 gives rows L, plain, L, then row 3 plain.
            isFirstColourLight = Not isFirstColourLight
        End If


        ' One row per Ent element plus m_intKeywordDepth header rows; the header rows get their
        ' light shading overwritten with the dark shade in H_AddHeaders.
        For j As Integer = 1 To intColumnCount + m_intKeywordDepth
            Dim rw As MigraDocCore.DocumentObjectModel.Tables.Row = tbl.AddRow()
            If isFirstColourLight = True Then
                rw.Shading.Color = m_colLight
            End If
            isFirstColourLight = Not isFirstColourLight
        Next


        ' Rows start at index 0 for the top header row, so entity rows start at index
        ' m_intKeywordDepth.
        Return tbl

    End Function

    ''' <summary>
    ''' Shades the header rows, then writes each visible top-level keyword in row 0, children in row
    ''' 1 and grandchildren in row 2, using merges so parent headings span their children's columns.
    ''' The column index steps must match H_AddKeywordData.
    ''' </summary>
    Private Sub H_AddHeaders(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)

        tbl.Rows(0).Format.Font.Bold = True

        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim fmt As MigraDocCore.DocumentObjectModel.FormattedText
        Dim intColNo As Integer = 1
        '-- Set Header Depths
        For i As Integer = 0 To m_intKeywordDepth - 1
            ' Header rows take the dark shade and highlight text, replacing the banding set when
            ' the rows were created.
            tbl.Rows(i).Shading.Color = m_colDark
            tbl.Rows(i).Format.Font.Color = m_colHighlightText
            tbl.Rows(i).Format.Font.Bold = True
        Next

        If RevisonManager.SharedManager.RevisionsIncluded = True AndAlso HasRevisionsToShow() = True Then
            cll = tbl.Rows(0).Cells(intColNo)
            fmt = cll.AddParagraph.AddFormattedText()
            fmt.Color = Colors.Red
            fmt.Italic = True
            fmt.Font.Size = (Unit.FromPoint(7))
            fmt.AddText("Revisions")
            ' The revisions header spans all header rows, so it sits beside the keyword headings
            ' at full height.
            cll.MergeDown = m_intKeywordDepth - 1
            intColNo += 1
        End If

        For Each xelemSch As XElement In m_xElemSchedule.Descendants(XName.Get("Horizontal", "")).Elements(XName.Get("Keywords", "")).Elements
            If XMLHelper.AttributeValue(xelemSch, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch, XName.Get("isExcluded", "")) = "false" Then


                cll = tbl.Rows(0).Cells(intColNo)
                fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch.Elements(XName.Get("Name", ""))))

                intColNo += 1
                ' Only visible children count; a top-level keyword with none takes the Else branch
                ' and spans all header rows.
                If xelemSch.Descendants(XName.Get("ChildKeywords", "")).Elements.Where(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isExcluded", "")) = "false" And XMLHelper.AttributeValue(kw, XName.Get("isParked", "")) = "false").Any Then

                    If XMLHelper.AttributeValue(xelemSch, XName.Get("isComponent", "")) = "true" Then
                        ' A component has no values column of its own, so the column is stepped
                        ' back and its first child is written under the same column as the
                        ' component's heading.
                        intColNo -= 1

                        cll.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                        ' The heading spans one column per non-component Keyword below it: with 3
                        ' such descendants, MergeRight is 2, covering 3 columns.
                        cll.MergeRight = xelemSch.Descendants(XName.Get("Keyword", "")).Count(Function(kw) XMLHelper.AttributeValue(kw, XName.Get("isComponent", "")) = "false") - 1
                        ''-- count columns heading - component heading
                    Else
                        ' A non-component parent keeps its own values column; hiding the borders
                        ' between it and the next cell makes the heading read as one block over
                        ' the parent's column and its children's columns.
                        cll.Borders.Bottom.Visible = False
                        cll.Borders.Right.Visible = False
                        cll = tbl.Rows(0).Cells(intColNo)
                        cll.Borders.Left.Visible = False
                        ' Every Keyword below the parent has a column, so the cell after the
                        ' parent is merged across count − 1 more cells to cover all of them; a
                        ' single descendant needs no merge.
                        Dim intRepeat As Integer = xelemSch.Descendants(XName.Get("Keyword", "")).Count - 1
                        If intRepeat > 0 Then
                            cll.MergeRight = xelemSch.Descendants(XName.Get("Keyword", "")).Count - 1
                        End If
                    End If

                    '-- Child 1
                    For Each xelemSch2 As XElement In xelemSch.Elements(XName.Get("ChildKeywords", "")).Elements
                        If XMLHelper.AttributeValue(xelemSch2, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch2, XName.Get("isExcluded", "")) = "false" Then

                            ' Row 1 holds the second level of headings, written at the current
                            ' column.
                            cll = tbl.Rows(1).Cells(intColNo)
                            fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
                            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch2.Elements(XName.Get("Name", ""))))

                            If XMLHelper.AttributeValue(xelemSch2, XName.Get("isComponent", "")) = "true" Then
                                ' As at the top level, a component child shares its column with
                                ' its first grandchild rather than taking one of its own.
                                intColNo -= 1

                                cll.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                                cll.MergeRight = xelemSch2.Descendants(XName.Get("Keyword", "")).Count - 1
                                ''-- count columns heading - component heading
                            Else
                                Dim intRepeat As Integer = xelemSch2.Descendants(XName.Get("Keyword", "")).Count - 1
                                If intRepeat > 0 Then
                                    ' For a non-component child with more than one descendant, the
                                    ' cell after the child's own column is merged across the
                                    ' grandchildren's span.
                                    cll = tbl.Rows(1).Cells(intColNo + 1)
                                    cll.MergeRight = xelemSch2.Descendants(XName.Get("Keyword", "")).Count - 1
                                End If
                            End If
                            intColNo += 1
                            '-- Start Child 2
                            For Each xelemSch3 As XElement In xelemSch2.Elements(XName.Get("ChildKeywords", "")).Elements
                                If XMLHelper.AttributeValue(xelemSch3, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSch3, XName.Get("isExcluded", "")) = "false" Then

                                    ' Third-level names go into row 2; each takes one column and
                                    ' moves the index on.
                                    cll = tbl.Rows(2).Cells(intColNo)
                                    fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
                                    QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, XMLHelper.Value(xelemSch3.Elements(XName.Get("Name", ""))))

                                    intColNo += 1
                                End If
                            Next
                        End If
                    Next


                Else
                    ' A top-level keyword with no visible children is merged down through every
                    ' header row. With a depth of 1, MergeDown is 0 and nothing is merged.
                    cll.MergeDown = m_intKeywordDepth - 1
                End If


            End If


        Next

    End Sub

    ''' <summary>
    ''' Writes each EntitySuffix value down column 0, starting at the first row after the header
    ''' rows, in the same order the Ent elements are used for revision notes.
    ''' </summary>
    Private Sub H_AddFirstColumn(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)

        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim fmt As MigraDocCore.DocumentObjectModel.FormattedText
        Dim intRowNo As Integer = m_intKeywordDepth

        For Each xelem As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Entities", "")).Elements(XName.Get("EntitySuffix", ""))
            cll = tbl.Rows(intRowNo).Cells(0)
            fmt = cll.AddParagraph.AddFormattedText("", "SchedHead")
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(fmt, xelem.Value)
            intRowNo += 1
        Next
    End Sub

    ''' <summary>
    ''' Writes revision notes into column 1 when they show, then fills each keyword's column with
    ''' one value per entity row, stepping columns in the same order H_AddHeaders used for the
    ''' headings.
    ''' </summary>
    Private Sub H_AddKeywordData(ByRef tbl As MigraDocCore.DocumentObjectModel.Tables.Table)

        Dim cll As MigraDocCore.DocumentObjectModel.Tables.Cell
        Dim intRowNo As Integer = m_intKeywordDepth
        Dim intColNo As Integer = 1

        ' Revision notes go one per Ent row in column 1, using the same lookup and wording as the
        ' vertical layout.
        If RevisonManager.SharedManager.RevisionsIncluded = True AndAlso HasRevisionsToShow() = True Then

            For Each xElemEntity As XElement In m_xElemSchedule.Descendants(XName.Get("Ents", "")).Elements(XName.Get("Ent", ""))
                cll = tbl.Rows(intRowNo).Cells(intColNo)

                Dim revisionAction As RevisonManager.RevisionActions

                If XMLHelper.Value(xElemEntity.Elements(XName.Get("type", ""))) = 0 Then
                    revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString)
                Else
                    revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.AttributeValue(xElemEntity.Elements(XName.Get("PEnts", "")).Elements(XName.Get("RlEnt", "")).FirstOrDefault, XName.Get("id", "")))
                End If


                If revisionAction <> RevisonManager.RevisionActions.Unchanged AndAlso revisionAction <> RevisonManager.RevisionActions.Unknown Then
                    Dim fmt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText()
                    fmt.Color = Colors.Red
                    fmt.Italic = True
                    fmt.Font.Size = (Unit.FromPoint(7))

                    Select Case revisionAction
                        Case RevisonManager.RevisionActions.Added
                            fmt.AddText("Added since")
                        Case RevisonManager.RevisionActions.Changed
                            fmt.AddText("Revised since")
                        Case RevisonManager.RevisionActions.Deleted
                            fmt.AddText("Deleted since")
                    End Select
                    fmt.AddText(" - " & RevisonManager.SharedManager.GetRevisionPrefix() & " " & RevisonManager.SharedManager.GetRevisionLabel & " - " & RevisonManager.SharedManager.GetRevisionDate())

                End If

                intRowNo += 1
            Next
            ' After the revisions column, rows restart at the first entity row and keyword values
            ' begin in column 2.
            intRowNo = m_intKeywordDepth
            intColNo += 1

        End If

        For Each xelemSchedKeywords As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).Elements
            If XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isExcluded", "")) = "false" Then
                ' A non-component top-level keyword writes its values down its own column, one
                ' Values child per entity row.
                If XMLHelper.AttributeValue(xelemSchedKeywords, XName.Get("isComponent", "")) = "false" Then

                    For Each xelemValue As XElement In xelemSchedKeywords.Elements(XName.Get("Values", "")).Elements
                        cll = tbl.Rows(intRowNo).Cells(intColNo)
                        If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                            Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                            QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                        End If
                        intRowNo += 1
                    Next
                Else
                    ' A component has no column, so the index is stepped back; its first child
                    ' adds one and lands on the column the component's heading was placed over.
                    intColNo -= 1
                End If

                For Each xelemSchedKeywordChildKeywords As XElement In xelemSchedKeywords.Elements(XName.Get("ChildKeywords", "")).Elements
                    If XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isExcluded", "")) = "false" Then
                        intRowNo = m_intKeywordDepth
                        ' Each visible child resets to the first entity row and moves one column
                        ' right before writing. Example: parent A in column 1 with child B puts B
                        ' in column 2, as H_AddHeaders did.
                        intColNo = intColNo + 1
                        If XMLHelper.AttributeValue(xelemSchedKeywordChildKeywords, XName.Get("isComponent", "")) = "false" Then

                            For Each xelemValue As XElement In xelemSchedKeywordChildKeywords.Elements(XName.Get("Values", "")).Elements
                                cll = tbl.Rows(intRowNo).Cells(intColNo)
                                If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                                    Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                                End If
                                intRowNo += 1
                            Next
                        Else
                            ' A component child is stepped back the same way, so its first
                            ' grandchild takes the child's heading column.
                            intColNo -= 1
                        End If

                        For Each xelemSchedKeywordsChildKeywordChildKeywords As XElement In xelemSchedKeywordChildKeywords.Elements(XName.Get("ChildKeywords", "")).Elements
                            If XMLHelper.AttributeValue(xelemSchedKeywordsChildKeywordChildKeywords, XName.Get("isParked", "")) = "false" AndAlso XMLHelper.AttributeValue(xelemSchedKeywordsChildKeywordChildKeywords, XName.Get("isExcluded", "")) = "false" Then
                                intRowNo = m_intKeywordDepth
                                ' Grandchildren also take the next column and restart at the first
                                ' entity row; there is no component check at this level.
                                intColNo = intColNo + 1
                                For Each xelemValue As XElement In xelemSchedKeywordsChildKeywordChildKeywords.Elements(XName.Get("Values", "")).Elements
                                    cll = tbl.Rows(intRowNo).Cells(intColNo)
                                    If xelemValue.Elements(XName.Get("PrV", "")).Any Then
                                        Dim fmtTxt As MigraDocCore.DocumentObjectModel.FormattedText = cll.AddParagraph.AddFormattedText("", "SchedVal")
                                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(fmtTxt, xelemValue.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", "")).FirstOrDefault)
                                    End If
                                    intRowNo += 1
                                Next
                            End If
                        Next

                    End If
                Next
                intRowNo = m_intKeywordDepth
                ' After a whole group the next top-level keyword starts one column to the right of
                ' the last column used.
                intColNo = intColNo + 1

            End If
        Next


    End Sub

#End Region

    ''' <summary>
    ''' Returns True at the first Ent whose revision action is anything other than Unchanged or
    ''' Unknown, using the same type-0/RlEnt lookup as the note writers. If the lookup throws, the
    ''' error is logged and False is returned. The create and fill methods each call it again, so
    ''' they rely on it giving the same answer throughout one render.
    ''' </summary>
    Private Function HasRevisionsToShow() As Boolean
        Try
            For Each xElemEntity As XElement In m_xElemSchedule.Descendants(XName.Get("Ents", "")).Elements(XName.Get("Ent", ""))
                Dim revisionAction As RevisonManager.RevisionActions

                If XMLHelper.Value(xElemEntity.Elements(XName.Get("type", ""))) = 0 Then
                    revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString)
                Else
                    revisionAction = RevisonManager.SharedManager.GetRevisionActionForScheduleElement(XMLHelper.Value(xElemEntity.Elements(XName.Get("ID", ""))).ToString, XMLHelper.AttributeValue(xElemEntity.Elements(XName.Get("PEnts", "")).Elements(XName.Get("RlEnt", "")).FirstOrDefault, XName.Get("id", "")))
                End If


                If revisionAction <> RevisonManager.RevisionActions.Unchanged AndAlso revisionAction <> RevisonManager.RevisionActions.Unknown Then
                    Return True
                End If
            Next
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try


        ' Reached when there are no Ent elements, none have a change, or an exception was logged.
        Return False

    End Function

#Region "CSV"

    ''' <summary>
    ''' Get the Title of the Schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property Title() As String
        Get
            ' The title text comes from the Title element, the same value GenerateMigraDoc writes
            ' as the heading.
            Try
                Return XMLHelper.Value(m_xElemSchedule.Descendants(XName.Get("Title", "")))
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                ' On failure the table-of-contents entry and any other caller get an empty title
                ' instead of an exception.
                Return ""
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Writes the title line, a header line and one line per keyword (recursing into children) to
    ''' the file, appending when bAppend is True. Returns True on success; any exception is logged
    ''' and False returned.
    ''' </summary>
    Friend Function ToCSV(strFileName As String, Optional ByVal bAppend As Boolean = False) As Boolean
        Try

            Dim tOut As System.IO.TextWriter
            ' With bAppend True, several schedules can be written one after another into the same
            ' file.
            tOut = My.Computer.FileSystem.OpenTextFileWriter(strFileName, bAppend)
            tOut.WriteLine(XMLHelper.Value(m_xElemSchedule.Descendants(XName.Get("Title", ""))))

            ' Only the first Entities element under Sched supplies the column headings; if there
            ' is none, the call throws and ToCSV returns False.
            ColumnHeaders(m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Entities", "")).FirstOrDefault, tOut)

            ' Every direct child of Keywords is passed in; WriteKeyword itself skips hidden ones
            ' and recurses into children.
            For Each xelem As XElement In m_xElemSchedule.Descendants(XName.Get("Sched", "")).Elements(XName.Get("Keywords", "")).Elements
                WriteKeyword(xelem, tOut)
            Next

            tOut.Close()

            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes one comma per keyword level so the entity headings line up after the keyword-name
    ''' columns, then the text of every descendant of the Entities element followed by a comma.
    ''' Example: depth 2 with entities A and B gives ",,A,B,".
    ''' </summary>
    Private Sub ColumnHeaders(xelem As XElement, tOut As System.IO.TextWriter)

        ' Only depths 1 to 3 add leading commas; any other depth writes the headings from the
        ' first column.
        Select Case m_intKeywordDepth
            Case 1
                tOut.Write(",")
            Case 2
                tOut.Write(",,")
            Case 3
                tOut.Write(",,,")
        End Select
        ' Descendants includes nested elements too, so any child element inside an entity also
        ' adds its own heading.
        For Each xelemcl As XElement In xelem.Descendants
            tOut.Write(xelemcl.Value & ",")
        Next

        tOut.WriteLine()
    End Sub

    ''' <summary>
    ''' Writes one CSV line for a visible keyword: its name in the column for its level, padded to
    ''' m_intKeywordDepth columns, then its values, then recurses into children with the level
    ''' raised by one.
    ''' </summary>
    Private Sub WriteKeyword(xelem As XElement, tOut As System.IO.TextWriter, Optional intLevel As Integer = 1)

        '-- Skip if Parked or excluded
        If XMLHelper.AttributeValue(xelem, XName.Get("isParked", "")) <> "true" AndAlso XMLHelper.AttributeValue(xelem, XName.Get("isExcluded", "")) <> "true" Then

            ' The name goes in the column for its level and the rest are left empty. Example:
            ' depth 3, level 2 writes ",Name,," so values start in the fourth column for every
            ' level.
            Select Case m_intKeywordDepth
                Case 1
                    tOut.Write(XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",")
                Case 2
                    Select Case intLevel
                        Case 1
                            tOut.Write(XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",,")
                        Case 2
                            tOut.Write("," & XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",")
                    End Select
                Case 3
                    Select Case intLevel
                        Case 1
                            tOut.Write(XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",,,")
                        Case 2
                            tOut.Write("," & XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",,")
                        Case 3
                            tOut.Write(",," & XMLHelper.Value(xelem.Elements(XName.Get("Name", ""))) & ",")
                    End Select
            End Select


            ' Each Values child gives one field, written in the same order as the entity headings.
            For Each xelemVals As XElement In xelem.Elements(XName.Get("Values", "")).Elements

                ' Values with no PrV/Txt text still get their trailing comma below, so later
                ' fields stay in their columns.
                If XMLHelper.Value(xelemVals.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", ""))) IsNot Nothing Then
                    ' Commas are removed rather than quoted, so a value always stays inside one
                    ' unquoted CSV field.
                    Dim strPrevalue As String = XMLHelper.Value(xelemVals.Elements(XName.Get("PrV", "")).Elements(XName.Get("Txt", ""))).ToString.Replace(",", "")
                    ' Line breaks of every kind are removed so a value cannot split the record
                    ' across lines.
                    strPrevalue = strPrevalue.Replace(vbCrLf, "")
                    strPrevalue = strPrevalue.Replace(vbLf, "")
                    strPrevalue = strPrevalue.Replace(vbCr, "")
                    strPrevalue = strPrevalue.Replace(ControlChars.CrLf, "")
                    strPrevalue = strPrevalue.Trim

                    ' Repeated replacing collapses any run of spaces to one; for example four
                    ' spaces become two, then one.
                    While strPrevalue.Contains("  ")
                        strPrevalue = strPrevalue.Replace("  ", " ")
                    End While

                    tOut.Write(strPrevalue)
                End If


                ' Every value, empty or not, ends with a comma, so each line has a trailing comma
                ' like the header line.
                tOut.Write(",")
            Next
            tOut.WriteLine()


            For Each xelemChild As XElement In xelem.Elements(XName.Get("ChildKeywords", "")).Elements
                ' Recursion goes as deep as the XML does, but levels past m_intKeywordDepth match
                ' no case above and write no name before their values.
                WriteKeyword(xelemChild, tOut, intLevel + 1)
            Next

        End If

    End Sub
#End Region

End Class
