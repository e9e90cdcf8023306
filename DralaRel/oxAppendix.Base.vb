' Writes one report appendix into a Word document as a heading followed by a single bordered
' table, or a short "nothing to display" message when the appendix has no first-level items.
' Generate fixes the order: heading, then the empty check, then a table that the subclass fills in
' BuildTable, then a page break. Subclasses fill rows with the protected helpers, which read the
' column widths and subheadings given to the constructor. The widths array is indexed by column,
' and each helper writes a fixed column.
Imports Welronor.Common.OpenXML.Helpers
Imports ElteNex
Imports DorvaBex
Imports SollaZa
Imports SollaZa.Reporting.ViewModels

Public MustInherit Class oxAppendix
    Inherits AppendixBase
    '
    'backgroundcolor for table heading
    Protected ReadOnly darkHeadingBackgroundColour As Color = Color.White
    Protected ReadOnly headingBackgroundColour As Color = Color.White
    'end backgroundcolor for table heading
    '
    ' Appendix D to H, Subheadings
    'subheadings will come from each of the appendixes
    Protected _tableWidths() As Integer
    Protected _subHeadings() As String
    '
    Public MustOverride Sub BuildTable(ByRef table)
    Public MustOverride ReadOnly Property Title() As String

    Sub New(ByRef objSpec As Specification, reportType As AppendixType, tableWidths As Integer(), _
            subHeadings As String(), Optional ByVal contentToShow As ReportContent = Nothing)
        MyBase.New(objSpec, reportType, contentToShow)
        _tableWidths = tableWidths
        _subHeadings = subHeadings
    End Sub

    Public Sub Generate(document As WordExporter)
        ' The heading goes in before the empty check, so an appendix with no items still gets its
        ' heading.
        document.AddParagraph(New WordParagraph("Heading 1").AppendText(_tableOfContentsText))

        ' HandleIfEmpty has already written the message here, so only the page break is left
        ' before returning.
        If HandleIfEmpty(document) Then
            document.AddPageBreak()
            Exit Sub
        End If

        Dim table As WordTable = New WordTable("Table Grid").ToggleBorders(True, True, True, True, True, True)
        BuildTable(table)
        document.AddTable(table)

        document.AddPageBreak()
    End Sub

    'Appendix D to H, Subheadings
    'subheading for columns come from each of the sub appendix
    Protected Sub CreateSubHeadings(ByRef table As WordTable, subHeadings As String(), tableWidths As Integer())
        Dim row As New WordTableRow
        ' Widths are paired with subheadings by index, so tableWidths must have at least as many
        ' entries as subHeadings.
        For i As Integer = 0 To subHeadings.Count - 1
            row.AddCell(New WordParagraph("QUAVOVEX Report Table Subheading").AppendText(subHeadings(i)), tableWidths(i), 1, headingBackgroundColour)
        Next
        table.AddRow(row)
    End Sub

    Protected Sub CreateHeading(ByRef table As WordTable, title As String, tableWidths As Integer(), backgroundColor As Color)
        ' A missing title adds no row at all rather than an empty heading row.
        If title Is Nothing Then Exit Sub

        Dim row As New WordTableRow
        ' One cell covers the whole table: its width is the sum of all widths and it spans every
        ' column, e.g. widths {2000, 3000, 4000} give one 9000-wide cell spanning 3 columns.
        row.AddCell(New WordParagraph("QUAVOVEX Report Table Heading").AppendText(title), tableWidths.Sum, tableWidths.Count, backgroundColor)
        table.AddRow(row)
    End Sub

    ''' <summary>
    ''' Fills column 0 from late-bound objects; objectToProcess must expose ClauseTitleFull, which
    ''' is read even when titleOverride replaces it.
    ''' </summary>
    Protected Sub ProcessEntities(ByRef row As WordTableRow, objectToProcess As Object, tableWidths As Integer(), Optional secondObjectToProcess As Object = Nothing, Optional titleOverride As String = Nothing)
        If secondObjectToProcess Is Nothing Then
            secondObjectToProcess = objectToProcess
        Else
            secondObjectToProcess = secondObjectToProcess
        End If

        Dim clauseTitle = objectToProcess.ClauseTitleFull
        If titleOverride IsNot Nothing Then clauseTitle = titleOverride

        ' The first test uses objectToProcess, but the Entity test uses secondObjectToProcess,
        ' which falls back to objectToProcess when none is passed.
        If TypeOf (objectToProcess) Is SystemEntity Then
            row.AddCell(New WordParagraph(Nothing).AppendText(CType(clauseTitle, String)), tableWidths(0), 1)
        ElseIf TypeOf (secondObjectToProcess) Is Entity Then
            Dim currentEntity = DirectCast(secondObjectToProcess, Entity)
            Dim paras As New List(Of WordParagraph)
            Dim currentPara As New WordParagraph(Nothing)
            ' Each parent found gets its own paragraph ending in " and "; parent IDs that resolve
            ' to Nothing are skipped.
            For Each parentGuid In currentEntity.GetParentSystemIDs
                Dim parentEntity = currentEntity.ParentSpec.GetEntityByID(parentGuid)
                If parentEntity IsNot Nothing Then
                    currentPara.AppendText(parentEntity.ClauseTitleFull)
                    currentPara.AppendText(" and ")
                    paras.Add(currentPara)
                    currentPara = New WordParagraph(Nothing)
                End If
            Next
            ' With parents found, the trailing " and " is taken off the last paragraph, so parents
            ' A and B give "A and " then "B"; with none, one empty paragraph is added so the cell
            ' is not left without content.
            If paras.Any AndAlso paras.LastOrDefault() IsNot Nothing Then
                paras.Last.RemoveLastAppend()
            Else
                paras.Add(currentPara)
            End If
            row.AddCell(paras.ToArray, tableWidths(0), 1)
        Else
            row.AddCell(New WordParagraph(Nothing).AppendText(String.Empty), tableWidths(0), 1)
        End If
    End Sub

    Protected Sub ProcessClause(ByRef row As WordTableRow, objectToProcess As Object, tableWidths As Integer(), Optional haveSystemOutlineOption As Boolean = True)
        Dim newEntity As Entity

        ' Tag is read late-bound and must not be Nothing; a UserNoteItemTag wraps the entity,
        ' otherwise the Tag itself is used as the Entity.
        If objectToProcess.Tag.GetType Is GetType(UserNoteItemTag) Then
            newEntity = objectToProcess.Tag.EntityObject
        Else
            newEntity = objectToProcess.Tag
        End If

        ' Spaces in the notation become slashes, e.g. "F10 110" and title "Walls" give "F10/110
        ' Walls"; a SystemEntity shows "System Outline" instead of its title while the option is
        ' on.
        Dim clause = $"{newEntity.CAWSNotation.Replace(" ", "/")} {If(haveSystemOutlineOption And TypeOf (newEntity) Is SystemEntity, "System Outline", objectToProcess.Title)}"
        row.AddCell(New WordParagraph(Nothing).AppendText(clause), tableWidths(1), 1)
    End Sub

    ''' <summary>
    ''' Lets builders pass a row that may be Nothing and have it skipped.
    ''' </summary>
    Protected Sub AddRowIfNotNothing(ByRef table As WordTable, ByRef row As WordTableRow)
        If row Is Nothing Then Exit Sub
        table.AddRow(row)
    End Sub
    Protected Sub AddBulletedColumn(ByRef row As WordTableRow, objectToProcess As Object, tableWidths As Integer())
        Dim wordParagraphs As New List(Of WordParagraph)
        ' One list-styled paragraph per description, with "->" shown as " - ", so
        ' "Walls->Internal" becomes "Walls - Internal"; no descriptions gives a cell with no
        ' paragraphs.
        For Each descriptionItem In objectToProcess.Descriptions
            wordParagraphs.Add(New WordParagraph("QUAVOVEX Report List").AppendText(descriptionItem.DisplayName.Replace("->", " - ")))
        Next

        row.AddCell(wordParagraphs.ToArray, tableWidths(2), 1)
    End Sub

    ''' <summary>
    ''' Returns True when there are no first-level items, after writing a message chosen by appendix
    ''' type; any type not listed gets an empty paragraph.
    ''' </summary>
    Protected Function HandleIfEmpty(document As WordExporter) As Boolean
        If Not FirstLevelItems.Any() Then
            Dim displayText As String = String.Empty
            Select Case _appendixType
                Case AppendixBase.AppendixType.ContractorsReport
                    displayText = "No contractors decisions to display."
                Case AppendixBase.AppendixType.ExternalLinks
                    displayText = "No external references to display."
                Case AppendixBase.AppendixType.DocumentAndDrawings
                    displayText = "No documents and drawings to display."
                Case AppendixBase.AppendixType.Manufacturers
                    displayText = "No manufacturers to display."
                Case AppendixBase.AppendixType.UserNotes
                    displayText = "No notes to display."
                Case AppendixBase.AppendixType.OtherSpecialValues
                    displayText = "No special values to display."
                Case AppendixBase.AppendixType.EmptyValueReport
                    displayText = "No empty values to display."
            End Select

            document.AddParagraph(New WordParagraph(Nothing).AppendText(displayText))
        End If

        Return Not FirstLevelItems.Any()
    End Function


End Class
