' Four report appendices are built on oxAppendix, and they turn the base class's FirstLevelItems
' hierarchy into rows of a Word table. Each constructor hands the base an appendix type, column
' widths and column captions of equal count. BuildTable walks the item levels and writes heading
' rows, a caption row and then data rows, each added through AddRowIfNotNothing. The
' external-references and manufacturer appendices add Overloads versions of the cell-building
' helpers. The manufacturer appendix also formats each manufacturer's contact details into a
' full-width heading row.
Imports Welronor.Common.OpenXML.Helpers

Public Class oxDrawingsAppendix
    Inherits oxAppendix

    ''' <summary>
    ''' Initialises a new instance of the <see cref="oxDrawingsAppendix"/> class.
    ''' </summary>
    Public Sub New(ByRef objSpec As DorvaBex.Specification, _
                   Optional ByVal contentToShow As SollaZa.ReportContent = Nothing)
        ' The two widths match the two captions, and together they make 15000, the same total as
        ' the three 5000 columns of the three-column appendices.
        MyBase.New(objSpec, AppendixType.DocumentAndDrawings, New Integer() {7500, 7500}, New String() {"Parent system", "Clause"}, contentToShow)
    End Sub

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Documents and drawings report"
        End Get
    End Property

    Public Overrides Sub BuildTable(ByRef table As Object)
        ' First-level items get the dark heading colour and second-level items the normal one, so
        ' the two heading levels look different. The caption row is repeated under every
        ' second-level heading.
        For Each firstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems
            CreateHeading(table, firstLevelItem.Title, _tableWidths, darkHeadingBackgroundColour)

            For Each secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In firstLevelItem.SecondLevelItems
                CreateHeading(table, secondLevelItem.Title, _tableWidths, headingBackgroundColour)
                CreateSubHeadings(table, _subHeadings, _tableWidths)

                For Each thirdLevelItem As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In secondLevelItem.ThirdLevelItems
                    Dim row As New WordTableRow
                    ' The parent systems come from the row's own tag.
                    ProcessEntities(row, thirdLevelItem.Tag, _tableWidths, Nothing, Nothing)
                    ' ProcessEntities adds the cell at width index 0 and ProcessClause the one at
                    ' index 1, so the order of these calls sets the cell order in the row.
                    ProcessClause(row, thirdLevelItem, _tableWidths, True)

                    AddRowIfNotNothing(table, row)
                Next
            Next
        Next
    End Sub

End Class

Public Class oxEmptyValuesAppendix
    Inherits oxAppendix

    ''' <summary>
    ''' Initialises a new instance of the <see cref="oxEmptyValuesAppendix"/> class.
    ''' </summary>
    Public Sub New(ByRef objSpec As DorvaBex.Specification, _
                   Optional ByVal contentToShow As SollaZa.ReportContent = Nothing)
        MyBase.New(objSpec, AppendixType.EmptyValueReport, New Integer() {5000, 5000, 5000}, New String() {"Parent system", "Clause", "Clause item"}, contentToShow)
    End Sub

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Empty values report"
        End Get
    End Property

    Public Overrides Sub BuildTable(ByRef table As Object)
        For Each firstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems
            CreateHeading(table, firstLevelItem.Title, _tableWidths, headingBackgroundColour)

            For Each secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In firstLevelItem.SecondLevelItems
                ' Captions are written before every row here, because each second-level item
                ' yields exactly one row rather than a group under its own heading.
                CreateSubHeadings(table, _subHeadings, _tableWidths)

                Dim row As New WordTableRow
                ProcessEntities(row, secondLevelItem.Tag, _tableWidths, Nothing, secondLevelItem.Title)
                ProcessClause(row, secondLevelItem, _tableWidths, True)
                ' AddBulletedColumn supplies the third cell, under the Clause item caption, at the
                ' end of the row.
                AddBulletedColumn(row, secondLevelItem, _tableWidths)

                AddRowIfNotNothing(table, row)
            Next
        Next
    End Sub

End Class

Public Class oxExternalReferencesAppendix
    Inherits oxAppendix

    ''' <summary>
    ''' Initialises a new instance of the <see cref="oxExternalReferencesAppendix"/> class.
    ''' </summary>
    Public Sub New(ByRef objSpec As DorvaBex.Specification, _
                   Optional ByVal contentToShow As SollaZa.ReportContent = Nothing)
        MyBase.New(objSpec, AppendixType.ExternalLinks, New Integer() {7500, 7500}, New String() {"Parent system", "Clause"}, contentToShow)
    End Sub

    Public Overrides ReadOnly Property Title As String
        Get
            Return "External references report"
        End Get
    End Property

    Public Overrides Sub BuildTable(ByRef table As Object)
        ' First-level items get no heading row here; only second-level titles appear as headings.
        For Each firstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems
            For Each secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In firstLevelItem.SecondLevelItems
                CreateHeading(table, secondLevelItem.Title, _tableWidths, headingBackgroundColour)
                CreateSubHeadings(table, _subHeadings, _tableWidths)

                For Each thirdLevelItem As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In secondLevelItem.ThirdLevelItems
                    Dim row As New WordTableRow
                    ProcessEntities(row, thirdLevelItem.Tag, _tableWidths, Nothing, String.Empty)
                    ProcessClause(row, thirdLevelItem, _tableWidths, True)

                    AddRowIfNotNothing(table, row)
                Next
            Next
        Next
    End Sub

    Protected Overloads Sub ProcessClause(ByRef row As WordTableRow, _
                                          ByVal objectToProcess As Object, _
                                          ByVal tableWidths() As Integer, _
                                          Optional ByVal haveSystemOutlineOption As Boolean = True)
        ' The Tag is late bound. A UserNoteItemTag is unwrapped to its EntityObject, and any other
        ' tag is used directly, so whatever results must expose CAWSNotation.
        Dim clause As DorvaBex.Entity = If(objectToProcess.Tag.GetType() Is GetType(SollaZa.UserNoteItemTag), objectToProcess.Tag.EntityObject, objectToProcess.Tag)
        ' Spaces in the notation become slashes, then a space and the item title follow, e.g.
        ' notation "A 10" with title "Walls" gives "A/10 Walls".
        Dim clauseTitle As String = String.Format("{0} {1}", clause.CAWSNotation.Replace(" ", "/"), objectToProcess.Title)

        ' Only one cell is added, at width index 1, the Clause column.
        row.AddCell(New WordParagraph().AppendText(clauseTitle), tableWidths(1))
    End Sub

End Class

Public Class oxManufacturerAppendix
    Inherits oxAppendix

    ''' <summary>
    ''' Initialises a new instance of the <see cref="oxManufacturerAppendix"/> class.
    ''' </summary>
    Public Sub New(ByRef objSpec As DorvaBex.Specification, _
                   Optional ByVal contentToShow As SollaZa.ReportContent = Nothing)
        MyBase.New(objSpec, AppendixType.Manufacturers, New Integer() {5000, 5000, 5000}, New String() {"Parent system", "Clause", "Product reference"}, contentToShow)
    End Sub

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Manufacturer report"
        End Get
    End Property

    Public Overrides Sub BuildTable(ByRef table As Object)
        For Each firstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems
            For Each secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In firstLevelItem.SecondLevelItems
                ' The manufacturer block takes the place of the usual title heading. A single cell
                ' as wide as all columns together (3 × 5000 = 15000) holds the title and contact
                ' paragraphs, shaded with the heading colour.
                Dim manufacturerDetails = BuildManufacturerDetails(secondLevelItem)
                table.AddRow(New WordTableRow().AddCell(manufacturerDetails.ToArray, _tableWidths.Sum, 3, headingBackgroundColour))
                CreateSubHeadings(table, _subHeadings, _tableWidths)

                For Each thirdLevelItem As SollaZa.Reporting.ViewModels.ThirdLevelItemViewModel In secondLevelItem.ThirdLevelItems
                    Dim row As New WordTableRow
                    ProcessEntities(row, thirdLevelItem.Tag, _tableWidths, Nothing, Nothing)
                    ' False is passed for the outline option here, whereas the other appendices
                    ' pass True.
                    ProcessClause(row, thirdLevelItem, _tableWidths, False)

                    ' The product reference is the first first-level keyword whose AuthEnvID
                    ' equals either listed ID. The Tag must be a DorvaBex.Entity for the CType
                    ' cast to succeed.
                    Dim productReference As DorvaBex.Keyword = CType(thirdLevelItem.Tag, DorvaBex.Entity).GetFirstLevelKeywords().Where(Function(k) k.AuthEnvID = "1191" OrElse k.AuthEnvID = "16692").FirstOrDefault()
                    ' A single space is written when no keyword matches, so the third cell is
                    ' still added and the row keeps three cells.
                    row.AddCell(New WordParagraph().AppendText(If(productReference IsNot Nothing, productReference.KeywordValueInnerText, " ")), _tableWidths(2))

                    AddRowIfNotNothing(table, row)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the parent-system cell at width index 0. A SystemEntity gets a dash. Otherwise
    ''' secondObjectToProcess, which defaults to objectToProcess, is tested as an Entity, and
    ''' anything else gets an empty cell.
    ''' </summary>
    Protected Overloads Sub ProcessEntities(ByRef row As WordTableRow, _
                                            ByVal objectToProcess As Object, _
                                            ByVal tableWidths() As Integer, _
                                            Optional ByVal secondObjectToProcess As Object = Nothing, _
                                            Optional titleOverride As String = Nothing)
        secondObjectToProcess = If(secondObjectToProcess Is Nothing, objectToProcess, secondObjectToProcess)
        Dim title = If(titleOverride Is Nothing, objectToProcess.Title, titleOverride)

        If TypeOf objectToProcess Is DorvaBex.SystemEntity Then
            row.AddCell(New WordParagraph().AppendText("-"), tableWidths(0))
        ElseIf TypeOf (secondObjectToProcess) Is DorvaBex.Entity Then
            Dim entity As DorvaBex.Entity = secondObjectToProcess
            Dim paras As New List(Of WordParagraph)
            Dim para As New WordParagraph

            ' Each parent ID that resolves to an entity gets its own paragraph, holding its full
            ' clause title followed by " and ". IDs that resolve to Nothing are skipped.
            For Each sysId In entity.GetParentSystemIDs()
                Dim parentSystem = entity.ParentSpec.GetEntityByID(sysId)

                If parentSystem IsNot Nothing Then
                    para.AppendText(parentSystem.ClauseTitleFull)
                    para.AppendText(" and ")
                    paras.Add(para)
                    para = New WordParagraph
                End If
            Next

            ' RemoveLastAppend is applied to the last paragraph, whose final appended text is the
            ' " and " joiner, e.g. parents P and Q give paragraphs "P and " and "Q". With no
            ' resolved parent, the still-empty paragraph is added instead, so the cell always gets
            ' at least one paragraph.
            If paras.Any AndAlso paras.LastOrDefault IsNot Nothing Then
                paras.Last.RemoveLastAppend()
            Else
                paras.Add(para)
            End If

            row.AddCell(paras.ToArray, tableWidths(0))
        Else
            row.AddCell(New WordParagraph().AppendText(String.Empty), tableWidths(0))
        End If
    End Sub

    ''' <summary>
    ''' Collects the paragraphs for the manufacturer heading cell in a fixed order: title,
    ''' web/email, telephone/fax, address. Any part that is Nothing is left out, so the list can be
    ''' empty.
    ''' </summary>
    Private Function BuildManufacturerDetails(ByVal secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel)
        Dim paras As New List(Of WordParagraph)

        If secondLevelItem.Title IsNot Nothing Then
            paras.Add(New WordParagraph("QUAVOVEX Report Table Heading").AppendText(secondLevelItem.Title))
        End If

        ' The second-level Tag is assigned straight to a Manufacturer, so at this level it has to
        ' hold one.
        Dim manufacturer As DorvaBex.Manufacturer = secondLevelItem.Tag
        Dim webContact = FormatManufacturerWebContact(manufacturer)
        If webContact IsNot Nothing Then paras.Add(webContact)
        Dim telDetails = FormatManufacturerTelDetails(manufacturer)
        If telDetails IsNot Nothing Then paras.Add(telDetails)
        Dim address = FormatManufacturerAddress(manufacturer)
        If address IsNot Nothing Then paras.Add(address)

        Return paras
    End Function

    Private Function FormatManufacturerWebContact(ByVal manufacturer As DorvaBex.Manufacturer) As WordParagraph
        Dim para As New WordParagraph
        With manufacturer
            ' VB string comparison treats Nothing as "", so missing and empty values are both
            ' skipped. The separator appears only when both parts exist, e.g. url and email give
            ' "url | email". When both are empty, Nothing is returned instead of the empty
            ' paragraph.
            If .Url <> "" Then para.AppendText(.Url)
            If .Url <> "" AndAlso .Email <> "" Then para.AppendText(" | ")
            If .Email <> "" Then para.AppendText(.Email)
            If .Url = "" AndAlso .Email = "" Then
                Return Nothing
            End If
        End With

        Return para
    End Function

    Private Function FormatManufacturerTelDetails(ByVal manufacturer As DorvaBex.Manufacturer) As WordParagraph
        Dim para As New WordParagraph
        With manufacturer
            ' This follows the same pattern as the web contact, with "T: " and "F: " prefixes. The
            ' " | " separator appears only when both numbers exist, and Nothing is returned when
            ' both are empty.
            If .Telephone <> "" Then para.AppendText("T: " & .Telephone)
            If .Telephone <> "" AndAlso .Fax <> "" Then para.AppendText(" | ")
            If .Fax <> "" Then para.AppendText("F: " & .Fax)

            If .Telephone = "" AndAlso .Fax = "" Then
                Return Nothing
            End If
        End With

        Return para
    End Function

    Private Function FormatManufacturerAddress(ByVal manufacturer As DorvaBex.Manufacturer) As WordParagraph
        Dim addressString As New Text.StringBuilder

        With manufacturer
            ' Lines are appended in this order with postcode last, each followed by ", ". Empty
            ' lines add nothing.
            ProcessAddressLine(addressString, .AddressLine01)
            ProcessAddressLine(addressString, .AddressLine02)
            ProcessAddressLine(addressString, .AddressLine03)
            ProcessAddressLine(addressString, .AddressLine04)
            ProcessAddressLine(addressString, .AddressLine05)
            ProcessAddressLine(addressString, .AddressLine06)
            ProcessAddressLine(addressString, .PostCode)
        End With

        If Not String.IsNullOrEmpty(addressString.ToString) Then
            ' TrimEnd strips the final ", " together with any trailing spaces or commas in the
            ' last line itself, e.g. "Town, AB1, " becomes "Town, AB1".
            Return New WordParagraph().AppendText(addressString.ToString.TrimEnd(" "c, ","c))
        End If

        Return Nothing
    End Function

    Private Sub ProcessAddressLine(ByRef addressString As Text.StringBuilder, ByVal newLine As String)
        ' Nothing compares equal to "" here, so null lines are skipped just like empty ones.
        If newLine <> "" Then
            addressString.Append(newLine & ", ")
        End If
    End Sub

End Class
