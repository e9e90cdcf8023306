' Writes the financial-summary section of a Word export, with every value read from the shared
' FinancialSummaryManager. Generate runs in this order: a Heading 1, a two-column right-aligned
' table, optional notes, signature lines, and finally a page break. The table is built by a header
' row, then one row per summary item framed by blank rows, then a total row, all passed through
' one row helper.
Imports Welronor.Common.OpenXML.Helpers

Public Class oxFinancialSummary

    Inherits oxBase(Of Object)
    Public Sub Generate(document As WordExporter)
        document.AddParagraph(New WordParagraph("Heading 1").AppendText("Financial Summary"))

        GenerateFinancialSummaryTable(document)

        ' Notes are preceded by an empty line and written as a single unstyled paragraph.
        If FinancialSummaryManager.SharedManager.ShowNotes = True Then
            'empty line

            document.AddEmptyLine()
            document.AddParagraph(New WordParagraph(Nothing).AppendText(FinancialSummaryManager.SharedManager.FSNotes))

        End If

        document.AddEmptyLine()

        AddSignatureFieldsToFinancialSummary(document)

        document.AddPageBreak()
    End Sub

    Private Sub GenerateFinancialSummaryTable(document As WordExporter)
        Dim table As WordTable = New WordTable("Financial summary table").ToggleBorders(False, True, False, True, True, True)
        ' Column widths for the title column and the cost column; every row in the table uses this
        ' same pair.
        Dim widths As Integer() = New Integer() {10000, 2000}

        AddFinancialSummaryHeaders(table, widths)
        PopulateFinancialSummaryTable(table, widths)
        document.AddTable(table)
    End Sub

    Private Sub AddFinancialSummaryHeaders(ByRef table As WordTable, widths As Integer())
        ' The header row uses the collection title and the currency, both in bold.
        AddFinancialSummaryRow(table, FinancialSummaryManager.SharedManager.CollectionTitle, FinancialSummaryManager.SharedManager.Currency, "Normal bold", "Normal bold",
                  widths(0), widths(1))
    End Sub

    Private Sub PopulateFinancialSummaryTable(ByRef table As WordTable, widths As Integer())
        ' Blank rows come before and after the items to space them from the header and the total.
        AddFinancialSummaryRow(table, String.Empty, String.Empty, "Normal", "Normal", widths(0), widths(1))

        For Each item In FinancialSummaryManager.SharedManager.FSItems
            AddFinancialSummaryRow(table, item.FormattedTitle, item.FormattedCost, "Normal", "Normal", widths(0), widths(1))
        Next

        AddFinancialSummaryRow(table, String.Empty, String.Empty, "Normal", "Normal", widths(0), widths(1))
        ' The total row shows "Total " plus the currency with an empty value cell; only the label
        ' is bold.
        AddFinancialSummaryRow(table, String.Format("Total {0}", FinancialSummaryManager.SharedManager.Currency) _
                               , String.Empty, "Normal bold", "Normal", widths(0), widths(1))
    End Sub

    ''' <summary>
    ''' Adds a single row of two right-justified cells, each with its own text, style and width.
    ''' </summary>
    Private Sub AddFinancialSummaryRow(table As WordTable, column1Text As String, column2Text As String,
                                       column1Style As String, column2Style As String,
                                       column1Width As Integer, column2Width As Integer)
        table.AddRow(New WordTableRow().AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(column1Text, column1Style),
                                                column1Width, 1, Nothing, Nothing) _
                                       .AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(column2Text, column2Style),
                                                column2Width, 1, Nothing, Nothing))
    End Sub
    ''' <summary>
    ''' Each label gets its own two-row unbordered table. The value cell has only a bottom border,
    ''' which draws the line to sign on, and the second row is blank, which separates it from the
    ''' next field.
    ''' </summary>
    Private Sub AddSignatureFieldsToFinancialSummary(document As WordExporter)
        Dim fields() As String = New String() {"Signed", "For and on behalf of", "Date"}

        For Each Field As String In fields
            document.AddTable(New WordTable("Unbordered table").AddRow(
                        New WordTableRow().AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(Field),
                        8000, 1, Nothing, Nothing) _
                            .AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(String.Empty),
                        3000, 1, Nothing, New WordTableCellBorder With {.Bottom = True})) _
                    .AddRow(
                    New WordTableRow().AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(String.Empty),
                    8000, 1, Nothing, Nothing) _
                        .AddCell(New WordParagraph(Nothing).SetJustification(DocumentFormat.OpenXml.Wordprocessing.JustificationValues.Right).AppendText(String.Empty),
                    3000, 1, Nothing, Nothing)))
        Next
    End Sub

End Class
