Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports QUAVOVEXLogging

Friend Class mdAppendix
    Inherits AppendixBase

#Region "Constructor"

    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <param name="objSpec">parent specification reference</param>
    ''' <param name="reportType">type of report appendix to create</param>
    ''' <param name="contentToShow">Optional content to show (maybe null override)</param>
    Friend Sub New(ByRef objSpec As DorvaBex.Specification,
                   reportType As AppendixType,
                   Optional contentToShow As SollaZa.ReportContent = Nothing)

        'call constructor in base object
        MyBase.New(objSpec, reportType, contentToShow)

    End Sub

#End Region

#Region "Migradoc"

    ''' <summary>
    ''' create a toc entry for this appendix
    ''' </summary>
    ''' <param name="para">paragraph of toc entries to update</param>
    Friend Sub CreateTOCEntry(ByVal para As Paragraph)

        'add toc entry for the appendix
        Dim hl As Hyperlink = para.AddHyperlink(_bookmarkId)
        ' The tab separates the title from the page number. The hyperlink and the page field
        ' both use _bookmarkId, which must match the bookmark on the report heading.
        hl.AddText(_tableOfContentsText & vbTab)

        'add page number field for ToC section
        hl.AddPageRefField(_bookmarkId)

    End Sub

    ''' <summary>
    ''' create contractor decision reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_Contractors(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        ' The heading and its bookmark are written before the empty check. The
        ' table-of-contents link therefore has a target even when the report has no items.
        Dim p As Paragraph = sect.AddParagraph("Contractor decision report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No contractors decisions to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' tblWidth.Value is read as centimetres whatever unit tblWidth holds, so the
            ' caller must pass a centimetre width. An 18 cm width gives three 6 cm columns.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause number
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'contractor decision text


            Dim val As String 'generic string to hold values
            Dim idx As Integer 'generic index to control looping
            Dim ent As DorvaBex.Entity

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                ' This first-level title row spans the table: MergeRight = 2 joins all three
                ' columns.
                c = tbl.AddRow()(0)
                c.MergeRight = 2

                c.Shading.Color = Colors.WhiteSmoke
                p = c.AddParagraph
                ' The line break leaves space above the title. A null title leaves the shaded
                ' row holding only that break.
                p.AddLineBreak()
                If l1.Title IsNot Nothing Then p.AddFormattedText(l1.Title, TextFormat.Bold)

                ' The column-header row is repeated under each first-level title.
                r = tbl.AddRow
                r.Shading.Color = Colors.WhiteSmoke


                'add column titles
                c = r(0) 'clause item
                p = c.AddParagraph
                p.AddFormattedText("Parent system", TextFormat.Bold)

                c = r(1) 'clause
                p = c.AddParagraph
                p.AddFormattedText("Clause", TextFormat.Bold)

                c = r(2) 'note text
                p = c.AddParagraph
                p.AddFormattedText("Clause item", TextFormat.Bold)

                'write each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems
                    Dim iDecisions As Integer = l2.Descriptions.Count

                    r = tbl.AddRow

                    c = r(0) 'clause item
                    ' System tags show the item's own title in this column. Other Entity tags
                    ' list their parent systems. A tag that is neither leaves the cell empty.
                    p = c.AddParagraph


                    'add parent system to reference
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        'for system items - the text is the extent text
                        p.AddText(l2.Title)

                    ElseIf TypeOf l2.Tag Is DorvaBex.Entity Then

                        'for construction items pick out all the parent systems for reference
                        ent = DirectCast(l2.Tag, DorvaBex.Entity)
                        Dim parentSystems() As Guid = ent.GetParentSystemIDs

                        'initialise the loop index
                        idx = parentSystems.Count()

                        'loop through the parent systems adding clause titles as appropriate
                        Dim sysEntity As DorvaBex.Entity
                        For Each s As Guid In parentSystems

                            ' IDs that resolve to no entity add no text.
                            sysEntity = ent.ParentSpec.GetEntityByID(s)

                            If sysEntity IsNot Nothing Then
                                'add a lineBreak if required
                                p.AddText(sysEntity.ClauseTitleFull)
                                ' idx counts down over array positions. Every title except the
                                ' one at the last position is followed by " and " and a break,
                                ' so three found IDs give "A and", "B and", "C". IDs whose
                                ' entity is not found still use up a position.
                                If idx > 1 Then
                                    p.AddText(" and ")
                                    p.AddLineBreak()
                                End If
                            End If

                            idx -= 1

                        Next

                    End If

                    c = r(1) 'clause
                    p = c.AddParagraph()

                    'get clause number
                    val = String.Concat(DirectCast(l2.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                    p.AddText(val)

                    'get clause from l2.title - if system outline title
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        ' System rows show "System Outline" after the notation instead of
                        ' their title.
                        p.AddText("System Outline")

                    Else
                        p.AddText(l2.Title)

                    End If


                    c = r(2) 'clause items

                    For Each d As SollaZa.Reporting.ViewModels.DescriptionItemViewModel In l2.Descriptions
                        p = c.AddParagraph()
                        ' Arrows in display names become spaced dashes, so "A->B" reads "A -
                        ' B".
                        p.AddText(d.DisplayName.Replace("->", " - "))
                        Dim list As New ListInfo
                        ' Each description is its own bullet paragraph with a fresh ListInfo.
                        ' The bullet sits at 2 mm and the text at a 5 mm left indent.
                        list.ContinuePreviousList = False
                        list.ListType = ListType.BulletList1
                        list.NumberPosition = Unit.FromMillimeter(2)
                        p.Format.LeftIndent = Unit.FromMillimeter(5)
                        p.Format.FirstLineIndent = Unit.FromMillimeter(2)
                        p.Format.ListInfo = list
                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create a documents and drawings reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_Drawings(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("Documents and drawings report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No documents and drawings to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' Two equal columns, also read in centimetres: 18 cm gives 9 cm each.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 2)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 2)) 'clause number

            Dim val As String 'generic string to hold values

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                r = tbl.AddRow

                'merge the first cell to create the document level title text
                c = r(0)
                ' MergeRight = 1 spans both columns of this two-column table.
                c.MergeRight = 1

                c.Shading.Color = Colors.Gainsboro
                p = c.AddParagraph
                If l1.Title IsNot Nothing Then p.AddFormattedText(l1.Title, TextFormat.Bold)

                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    r = tbl.AddRow

                    'merge the first cell to create the document level title text
                    c = r(0)
                    ' This keeps the title row with the header row and every item row. Four
                    ' items give KeepWith 5.
                    r.KeepWith = l2.ThirdLevelItems.Count() + 1
                    c.MergeRight = 1

                    c.Shading.Color = Colors.WhiteSmoke
                    p = c.AddParagraph
                    p.AddLineBreak()
                    p.AddFormattedText(l2.Title, TextFormat.Bold)

                    ' The column-header row is repeated under each level-two title.
                    r = tbl.AddRow
                    r.Shading.Color = Colors.WhiteSmoke


                    'add column titles
                    c = r(0) 'clause item
                    p = c.AddParagraph
                    p.AddFormattedText("Parent system", TextFormat.Bold)

                    c = r(1) 'clause
                    p = c.AddParagraph
                    p.AddFormattedText("Clause", TextFormat.Bold)


                    'process each 3rd level item
                    For Each l3 As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In l2.ThirdLevelItems

                        r = tbl.AddRow

                        c = r(0) 'clause item
                        ' For system tags this column shows the row's own title. Otherwise it
                        ' shows the row's parent systems.
                        p = c.AddParagraph

                        'add parent system to reference

                        If TypeOf l3.Tag Is DorvaBex.SystemEntity Then
                            'for system items - the text is the extent text
                            p.AddText(l3.Title)

                        ElseIf TypeOf l3.Tag Is DorvaBex.Entity Then

                            'for construction items pick out all the parent systems for reference
                            Dim ent As DorvaBex.Entity = DirectCast(l3.Tag, DorvaBex.Entity)
                            ' Parent systems come from the row's own tag, so each row lists
                            ' the parent systems of its own clause.
                            Dim parentSystems() As Guid = ent.GetParentSystemIDs

                            'initialise the loop index
                            Dim idx As Integer = parentSystems.Count()

                            'loop through the parentsystems adding clause titles as appropriate
                            Dim sysEntity As DorvaBex.Entity
                            For Each s As Guid In parentSystems

                                sysEntity = ent.ParentSpec.GetEntityByID(s)

                                If sysEntity IsNot Nothing Then
                                    'add a lineBreak if required
                                    p.AddText(sysEntity.ClauseTitleFull)
                                    If idx > 1 Then
                                        'add 'and to text if required
                                        p.AddText(" and ")
                                        p.AddLineBreak()
                                    End If
                                End If

                                idx -= 1

                            Next

                        End If

                        c = r(1) 'clause
                        p = c.AddParagraph()

                        'get clause number
                        val = String.Concat(DirectCast(l3.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                        p.AddText(val)

                        'get clause from l3.title - if system outline title
                        If TypeOf l3.Tag Is DorvaBex.SystemEntity Then
                            ' System rows show "System Outline" instead of their title.
                            p.AddText("System Outline")

                        Else
                            p.AddText(l3.Title)

                        End If


                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create manufacturer reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_Manufacturer(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("Manufacturer report", "Heading1")
        Dim man As DorvaBex.Manufacturer

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No manufacturers to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' The three columns are read in centimetres, a third of tblWidth each.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'manufacturer contact details
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause number
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause item title

            Dim val As String 'generic string to hold value

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                'process each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    'add the manufacturer name as a header to the table
                    c = tbl.AddRow()(0)
                    ' Level-one titles are never written in this report. Each level-two item
                    ' gets its own spanning header across all three columns.
                    c.MergeRight = 2

                    c.Shading.Color = Colors.WhiteSmoke
                    p = c.AddParagraph
                    p.AddLineBreak()
                    If l2.Title IsNot Nothing Then p.AddFormattedText(l2.Title, TextFormat.Bold)

                    ' Every level-two tag in this report must be a Manufacturer, or DirectCast
                    ' throws InvalidCastException. There is no Try in this method, so that
                    ' ends the whole report.
                    man = DirectCast(l2.Tag, DorvaBex.Manufacturer)

                    ' Contact details follow the name in the same cell, each group on its own
                    ' line.
                    p.AddLineBreak() 'add a blank line
                    ' In Visual Basic, = "" is also True for Nothing, so unset contact fields
                    ' are skipped the same way as empty ones. The " | " separator is written
                    ' only when both sides are present.
                    If Not man.Url = "" Then p.AddFormattedText(man.Url, TextFormat.NotBold)
                    If Not man.Url = "" AndAlso Not man.Email = "" Then p.AddFormattedText(" | ", TextFormat.NotBold)
                    If Not man.Email = "" Then p.AddFormattedText(man.Email, TextFormat.NotBold)

                    ' The break is added only when something was written on this line, so
                    ' missing contact details leave no blank line.
                    If Not man.Url = "" OrElse Not man.Email = "" Then p.AddLineBreak() 'add a blank line

                    ' Telephone and fax get "T: " and "F: " prefixes and share one line.
                    If Not man.Telephone = "" Then p.AddFormattedText("T: " & man.Telephone, TextFormat.NotBold)
                    If Not man.Telephone = "" AndAlso Not man.Fax = "" Then p.AddFormattedText(" | ", TextFormat.NotBold)
                    If Not man.Fax = "" Then p.AddFormattedText("F: " & man.Fax, TextFormat.NotBold)

                    If Not man.Telephone = "" OrElse Not man.Fax = "" Then p.AddLineBreak() 'add a blank line

                    ' Each address part carries a trailing ", " and the postcode carries none.
                    ' Parts "L1" and "L2" with postcode "P" give "L1, L2, P". With no
                    ' postcode, the text ends in ", ".
                    If Not man.AddressLine01 = "" Then p.AddFormattedText(man.AddressLine01 & ", ", TextFormat.NotBold)
                    If Not man.AddressLine02 = "" Then p.AddFormattedText(man.AddressLine02 & ", ", TextFormat.NotBold)
                    If Not man.AddressLine03 = "" Then p.AddFormattedText(man.AddressLine03 & ", ", TextFormat.NotBold)
                    If Not man.AddressLine04 = "" Then p.AddFormattedText(man.AddressLine04 & ", ", TextFormat.NotBold)
                    If Not man.AddressLine05 = "" Then p.AddFormattedText(man.AddressLine05 & ", ", TextFormat.NotBold)
                    If Not man.AddressLine06 = "" Then p.AddFormattedText(man.AddressLine06 & ", ", TextFormat.NotBold)
                    If Not man.PostCode = "" Then p.AddFormattedText(man.PostCode, TextFormat.NotBold)

                    man = Nothing

                    ' The column-header row is repeated under each manufacturer.
                    r = tbl.AddRow
                    r.Shading.Color = Colors.WhiteSmoke

                    c = r(0)  'parent system
                    p = c.AddParagraph
                    p.AddFormattedText("Parent system", TextFormat.Bold)

                    c = r(1) 'clause number
                    p = c.AddParagraph
                    p.AddFormattedText("Clause", TextFormat.Bold)

                    c = r(2) 'product reference
                    p = c.AddParagraph
                    p.AddFormattedText("Product reference", TextFormat.Bold)

                    'write each level three item
                    For Each l3 As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In l2.ThirdLevelItems

                        r = tbl.AddRow

                        c = r(0) 'clause item
                        p = c.AddParagraph

                        'add parent system to reference
                        If TypeOf l3.Tag Is DorvaBex.SystemEntity Then
                            'for system items there is no parent system
                            p.AddText("-")

                        ElseIf TypeOf l3.Tag Is DorvaBex.Entity Then

                            'for construction items pick out all the parent systems for reference
                            If TypeOf l3.Tag Is DorvaBex.Entity Then
                                ' Only non-system Entity tags reach this point, so the cast
                                ' cannot fail.
                                Dim ent As DorvaBex.Entity = DirectCast(l3.Tag, DorvaBex.Entity)
                                Dim parentSystems() As Guid = ent.GetParentSystemIDs

                                'initialise the loop index
                                Dim idx As Integer = parentSystems.Count()

                                'loop through the parentsystems adding clause titles as appropriate
                                Dim sysEntity As DorvaBex.Entity
                                For Each s As Guid In parentSystems

                                    sysEntity = ent.ParentSpec.GetEntityByID(s)

                                    If sysEntity IsNot Nothing Then
                                        'add a lineBreak if required
                                        p.AddText(sysEntity.ClauseTitleFull)
                                        If idx > 1 Then
                                            'add 'and to text if required
                                            p.AddText(" and ")
                                            p.AddLineBreak()
                                        End If
                                    End If

                                    idx -= 1

                                Next

                            End If

                        End If

                        c = r(1) 'clause
                        p = c.AddParagraph()

                        'get clause number
                        val = String.Concat(DirectCast(l3.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                        p.AddText(val)
                        ' The title always follows the notation here, with no "System Outline"
                        ' substitution.
                        p.AddText(l3.Title)

                        c = r(2) 'clause items
                        p = c.AddParagraph

                        ' A single space rather than "" gives the cell text even when no
                        ' keyword matches.
                        Dim kref As String = " "
                        ' The first first-level keyword whose AuthEnvID equals either listed
                        ' ID supplies the product reference. Later matches are ignored.
                        For Each k As DorvaBex.Keyword In DirectCast(l3.Tag, DorvaBex.Entity).GetFirstLevelKeywords
                            If k.AuthEnvID = "1191" OrElse k.AuthEnvID = "16692" Then
                                kref = k.KeywordValueInnerText
                                Exit For
                            End If
                        Next
                        p.AddText(kref)

                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create external references reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_External(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("External references report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No external references to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' Two equal columns, read in centimetres.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 2)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 2)) 'clause number

            Dim val As String 'generic string to hold values

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                'process each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    ' Level-one titles are not written here. Each level-two item gets its own
                    ' spanning title row.
                    r = tbl.AddRow
                    ' This keeps the title row with the header row and every item row. Three
                    ' items give KeepWith 4.
                    r.KeepWith = l2.ThirdLevelItems.Count() + 1

                    'merge the first cell to create the document level title text
                    c = r(0)
                    c.MergeRight = 1

                    c.Shading.Color = Colors.WhiteSmoke
                    p = c.AddParagraph
                    p.AddLineBreak()
                    If l2.Title IsNot Nothing Then p.AddFormattedText(l2.Title, TextFormat.Bold)

                    r = tbl.AddRow
                    r.Shading.Color = Colors.WhiteSmoke

                    c = r(0)  'parent system
                    p = c.AddParagraph
                    p.AddFormattedText("Parent system", TextFormat.Bold)

                    c = r(1) 'clause number
                    p = c.AddParagraph
                    p.AddFormattedText("Clause", TextFormat.Bold)

                    'write each level three item
                    For Each l3 As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In l2.ThirdLevelItems

                        r = tbl.AddRow

                        c = r(0) 'clause item
                        ' For system tags this column shows the level-two title, not the row's
                        ' own title.
                        p = c.AddParagraph

                        'add parent system to reference
                        If TypeOf l3.Tag Is DorvaBex.SystemEntity Then
                            'for system items - the text is the extent text
                            p.AddText(l2.Title)

                        ElseIf TypeOf l3.Tag Is DorvaBex.Entity Then

                            'for construction items add references to all the parent Systems
                            If TypeOf l3.Tag Is DorvaBex.Entity Then
                                ' Only non-system Entity tags reach this point, so the cast
                                ' cannot fail.
                                Dim ent As DorvaBex.Entity = DirectCast(l3.Tag, DorvaBex.Entity)
                                Dim parentSystems() As Guid = ent.GetParentSystemIDs

                                'initialise the loop index
                                Dim idx As Integer = parentSystems.Count()

                                'loop through the parentsystems adding clause titles as appropriate
                                Dim sysEntity As DorvaBex.Entity
                                For Each s As Guid In parentSystems

                                    sysEntity = ent.ParentSpec.GetEntityByID(s)

                                    If sysEntity IsNot Nothing Then
                                        'add a lineBreak if required
                                        p.AddText(sysEntity.ClauseTitleFull)
                                        If idx > 1 Then
                                            p.AddText(" and ")
                                            p.AddLineBreak()
                                        End If
                                    End If

                                    idx -= 1

                                Next

                            End If

                        End If

                        c = r(1) 'clause
                        p = c.AddParagraph()

                        'get clause number
                        val = String.Concat(DirectCast(l3.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                        p.AddText(val)
                        ' System rows show their title here, not "System Outline".
                        p.AddText(l3.Title)

                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create user notes reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_UserNote(ByVal sect As Section, ByVal tblWidth As Unit)


        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("Notes report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No notes to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' The three columns are read in centimetres, a third of tblWidth each.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause number
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'user note text

            Dim val As String 'generic string to hold values
            Dim idx As Integer 'generic index to control looping
            Dim ent As DorvaBex.Entity

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                ' This first-level title row spans all three columns.
                c = tbl.AddRow()(0)
                c.MergeRight = 2

                c.Shading.Color = Colors.WhiteSmoke
                p = c.AddParagraph
                p.AddLineBreak()
                If l1.Title IsNot Nothing Then p.AddFormattedText(l1.Title, TextFormat.Bold)

                ' The column-header row is repeated under each first-level title.
                r = tbl.AddRow
                r.Shading.Color = Colors.WhiteSmoke


                'add column titles
                c = r(0) 'clause item
                p = c.AddParagraph
                p.AddFormattedText("Parent System", TextFormat.Bold)

                c = r(1) 'clause
                p = c.AddParagraph
                p.AddFormattedText("Clause", TextFormat.Bold)

                c = r(2) 'note text
                p = c.AddParagraph
                p.AddFormattedText("Note snippet", TextFormat.Bold)

                'write each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    ' The Try covers one level-two item. A failure is logged with its message
                    ' and the loop moves on to the next item. The row added below stays in the
                    ' table, filled only up to the failing step.
                    Try

                        Dim iDecisions As Integer = l2.Descriptions.Count

                        r = tbl.AddRow

                        ' Tags here are read through EntityObject, while the other reports
                        ' test the tag itself.
                        c = r(0) 'parent system
                        p = c.AddParagraph

                        'add parent system to reference
                        If TypeOf l2.Tag.EntityObject Is DorvaBex.SystemEntity Then
                            'for system items - the text is the extent text
                            p.AddText(l2.Title)

                        ElseIf TypeOf l2.Tag.EntityObject Is DorvaBex.Entity Then

                            'for construction items pick out all the parentsystems for reference
                            ent = DirectCast(l2.Tag.EntityObject, DorvaBex.Entity)
                            Dim parentSystems() As Guid = ent.GetParentSystemIDs

                            'initialise the loop index
                            idx = parentSystems.Count()

                            'loop through the parentsystems adding clause titles as appropriate
                            Dim sysEntity As DorvaBex.Entity
                            For Each s As Guid In parentSystems

                                sysEntity = ent.ParentSpec.GetEntityByID(s)

                                If sysEntity IsNot Nothing Then
                                    'add a lineBreak if required
                                    p.AddText(sysEntity.ClauseTitleFull)
                                    If idx > 1 Then
                                        'add 'and to text if required
                                        p.AddText(" and ")
                                        p.AddLineBreak()
                                    End If
                                End If

                                idx -= 1

                            Next

                        End If

                        c = r(1) 'clause
                        p = c.AddParagraph()

                        'get clause number
                        val = String.Concat(DirectCast(l2.Tag.EntityObject, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                        p.AddText(val)

                        'get clause from l2.title - if system outline title
                        If TypeOf l2.Tag.EntityObject Is DorvaBex.SystemEntity Then
                            p.AddText("System Outline")

                        Else
                            p.AddText(l2.Title)

                        End If

                        c = r(2) 'clause items

                        ' Each note description becomes its own paragraph in the same cell.
                        For Each d As SollaZa.Reporting.ViewModels.DescriptionItemViewModel In l2.Descriptions
                            p = c.AddParagraph()
                            ' Note text is written as it stands, with no "->" replacement and
                            ' no bullet formatting.
                            p.AddText(d.DisplayName)
                        Next

                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create special values reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_SpecialValues(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("Special values report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No special values to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' The three columns are read in centimetres, a third of tblWidth each.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause number
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'user note text

            Dim val As String 'generic string to hold values
            Dim idx As Integer 'generic index to control looping
            Dim ent As DorvaBex.Entity

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                ' This first-level title row spans all three columns.
                c = tbl.AddRow()(0)
                c.MergeRight = 2

                c.Shading.Color = Colors.WhiteSmoke
                p = c.AddParagraph
                p.AddLineBreak()
                If l1.Title IsNot Nothing Then p.AddFormattedText(l1.Title, TextFormat.Bold)

                ' The column-header row is repeated under each first-level title.
                r = tbl.AddRow
                r.Shading.Color = Colors.WhiteSmoke


                'add column titles
                c = r(0) 'clause item
                p = c.AddParagraph
                p.AddFormattedText("Parent system", TextFormat.Bold)

                c = r(1) 'clause
                p = c.AddParagraph
                p.AddFormattedText("Clause", TextFormat.Bold)

                c = r(2) 'note text
                p = c.AddParagraph
                p.AddFormattedText("Clause item", TextFormat.Bold)

                'write each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    Dim iDecisions As Integer = l2.Descriptions.Count

                    r = tbl.AddRow

                    c = r(0) 'parent system
                    p = c.AddParagraph

                    'add parent system to reference
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        'for system items - the text is the extent text
                        p.AddText(l2.Title)

                    ElseIf TypeOf l2.Tag Is DorvaBex.Entity Then

                        'for construction items pick out all the parentSystems for reference
                        ent = DirectCast(l2.Tag, DorvaBex.Entity)
                        ' Parent system titles are joined by " and " plus a break, decided by
                        ' position in the array.
                        Dim parentSystems() As Guid = ent.GetParentSystemIDs

                        'initialise the loop index
                        idx = parentSystems.Count()

                        'loop through the parentsystems adding clause titles as appropriate
                        Dim sysEntity As DorvaBex.Entity
                        For Each s As Guid In parentSystems

                            sysEntity = ent.ParentSpec.GetEntityByID(s)

                            If sysEntity IsNot Nothing Then
                                'add a lineBreak if required
                                p.AddText(sysEntity.ClauseTitleFull)
                                If idx > 1 Then
                                    p.AddText(" and ")
                                    p.AddLineBreak()
                                End If
                            End If

                            idx -= 1

                        Next

                    End If

                    c = r(1) 'clause
                    p = c.AddParagraph()

                    'get clause number
                    val = String.Concat(DirectCast(l2.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                    p.AddText(val)

                    'get clause from l2.title - if system outline title
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        p.AddText("System Outline")

                    Else
                        p.AddText(l2.Title)

                    End If


                    c = r(2) 'clause items

                    For Each d As SollaZa.Reporting.ViewModels.DescriptionItemViewModel In l2.Descriptions
                        p = c.AddParagraph()
                        ' Arrows become spaced dashes, so "A->B" reads "A - B".
                        p.AddText(d.DisplayName.Replace("->", " - "))
                        Dim list As New ListInfo
                        ' Each value gets a fresh ListInfo, so every paragraph is a separate
                        ' bullet.
                        list.ContinuePreviousList = False
                        list.ListType = ListType.BulletList1
                        list.NumberPosition = Unit.FromMillimeter(2)
                        p.Format.LeftIndent = Unit.FromMillimeter(5)
                        p.Format.FirstLineIndent = Unit.FromMillimeter(2)
                        p.Format.ListInfo = list
                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' create empty values reports
    ''' </summary>
    ''' <param name="sect">document section to add to</param>
    Friend Sub GenerateMigraDoc_EmptyValues(ByVal sect As Section, ByVal tblWidth As Unit)

        Dim r As Row
        Dim c As Cell

        Dim p As Paragraph = sect.AddParagraph("Empty values report", "Heading1")

        'bookmark this paragraph
        p.AddBookmark(_bookmarkId)

        'test for no level one nodes
        If Not FirstLevelItems.Any Then

            p = sect.AddParagraph
            p.AddLineBreak()
            p.Style = "Normal"
            p.AddFormattedText("No empty values to display.", TextFormat.Italic)

        Else

            'create table
            Dim tbl As Table = sect.AddTable

            'set some base formatting options
            tbl.Format.Alignment = ParagraphAlignment.Left
            tbl.Borders.Visible = True

            ' The three columns are read in centimetres, a third of tblWidth each.
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause item title
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'clause number
            tbl.AddColumn(Unit.FromCentimeter(tblWidth.Value / 3)) 'user note text

            Dim val As String 'generic string to hold values
            Dim idx As Integer 'generic index to control looping
            Dim ent As DorvaBex.Entity

            'iterate through the first level items
            For Each l1 As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems

                ' This first-level title row spans all three columns. Column headers follow
                ' per level-two item, not per first-level item.
                c = tbl.AddRow()(0)
                c.MergeRight = 2

                c.Shading.Color = Colors.WhiteSmoke
                p = c.AddParagraph
                p.AddLineBreak()
                If l1.Title IsNot Nothing Then p.AddFormattedText(l1.Title, TextFormat.Bold)

                'write each level two item
                For Each l2 As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In l1.SecondLevelItems

                    'the header row should stay with at least one of the data rows
                    r = tbl.AddRow
                    ' Each level-two item gets its own header row and exactly one data row, so
                    ' KeepWith 1 holds the pair together.
                    r.KeepWith = 1
                    r.Shading.Color = Colors.WhiteSmoke

                    'add column titles
                    c = r(0) 'clause item
                    p = c.AddParagraph
                    p.AddFormattedText("Parent system", TextFormat.Bold)

                    c = r(1) 'clause
                    p = c.AddParagraph
                    p.AddFormattedText("Clause", TextFormat.Bold)

                    c = r(2) 'note text
                    p = c.AddParagraph
                    p.AddFormattedText("Clause item", TextFormat.Bold)

                    'add the values
                    r = tbl.AddRow

                    c = r(0) 'parent system
                    p = c.AddParagraph

                    'add parent system to reference
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        'for system items - the text is the extent text
                        p.AddText(l2.Title)

                    ElseIf TypeOf l2.Tag Is DorvaBex.Entity Then

                        'for construction items pick out all the parentSystems for reference
                        ent = DirectCast(l2.Tag, DorvaBex.Entity)
                        ' Parent system titles are joined by " and " plus a break, decided by
                        ' position in the array.
                        Dim parentSystems() As Guid = ent.GetParentSystemIDs

                        'initialise the loop index
                        idx = parentSystems.Count()

                        'loop through the parentsystems adding clause titles as appropriate
                        Dim sysEntity As DorvaBex.Entity
                        For Each s As Guid In parentSystems

                            sysEntity = ent.ParentSpec.GetEntityByID(s)

                            If sysEntity IsNot Nothing Then
                                'add a lineBreak if required
                                p.AddText(sysEntity.ClauseTitleFull)
                                If idx > 1 Then
                                    p.AddText(" and ")
                                    p.AddLineBreak()
                                End If
                            End If

                            idx -= 1

                        Next

                    End If

                    c = r(1) 'clause
                    p = c.AddParagraph()

                    'get clause number
                    val = String.Concat(DirectCast(l2.Tag, DorvaBex.Entity).CAWSNotation.Replace(" ", "/"), " ")
                    p.AddText(val)

                    'get clause from l2.title - if system outline title
                    If TypeOf l2.Tag Is DorvaBex.SystemEntity Then
                        p.AddText("System Outline")

                    Else
                        p.AddText(l2.Title)

                    End If

                    c = r(2) 'clause items

                    For Each d As SollaZa.Reporting.ViewModels.DescriptionItemViewModel In l2.Descriptions
                        p = c.AddParagraph()
                        ' Arrows become spaced dashes, so "A->B" reads "A - B".
                        p.AddText(d.DisplayName.Replace("->", " - "))
                        Dim list As New ListInfo
                        ' Each value gets a fresh ListInfo, so every paragraph is a separate
                        ' bullet with a 5 mm left indent.
                        list.ContinuePreviousList = False
                        list.ListType = ListType.BulletList1
                        list.NumberPosition = Unit.FromMillimeter(2)
                        p.Format.LeftIndent = Unit.FromMillimeter(5)
                        p.Format.FirstLineIndent = Unit.FromMillimeter(2)
                        p.Format.ListInfo = list
                    Next

                Next

            Next

        End If

        p = Nothing
        r = Nothing
        c = Nothing

    End Sub

    ''' <summary>
    ''' write this appendix to migraDoc
    ''' </summary>
    ''' <param name="sect">parent migraDoc section</param>
    ''' <param name="tblWidth">calculated table width</param>
    Friend Sub GenerateMigraDoc(ByVal sect As Section, ByVal tblWidth As Unit)

        ' An AppendixType not listed here writes nothing, not even the heading and the
        ' bookmark that CreateTOCEntry links to.
        Select Case _appendixType

            Case AppendixType.ContractorsReport
                GenerateMigraDoc_Contractors(sect, tblWidth)

            Case AppendixType.ExternalLinks
                GenerateMigraDoc_External(sect, tblWidth)

            Case AppendixType.DocumentAndDrawings
                GenerateMigraDoc_Drawings(sect, tblWidth)

            Case AppendixType.Manufacturers
                GenerateMigraDoc_Manufacturer(sect, tblWidth)

            Case AppendixType.UserNotes
                GenerateMigraDoc_UserNote(sect, tblWidth)

            Case AppendixType.OtherSpecialValues
                GenerateMigraDoc_SpecialValues(sect, tblWidth)

            Case AppendixType.EmptyValueReport
                GenerateMigraDoc_EmptyValues(sect, tblWidth)

        End Select

    End Sub

#End Region

End Class
