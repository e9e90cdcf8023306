' Builds an Excel workbook through the Open XML SDK for exporters derived from this class. Once
' _spreadsheet holds an open document, CreateSpreadsheet adds a worksheet whose column widths come
' from the column entries in _indexTemplateXML. CreateTemplate then adds a shared stylesheet, a
' title and date row, an empty second row and a column-name row, and passes the sheet to the
' derived ApplyFilters. Data rows are appended afterwards with AddRow, and DefineName registers
' named ranges. Cells refer to formats by position, so the order in which fonts, fills, borders
' and formats are appended fixes the style indexes callers pass.
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports ElteNex

''' <summary>
''' Derived exporters implement Export and ApplyFilters and call the protected helpers here in
''' order: CreateSpreadsheet before CreateTemplate, and both before AddRow, because each reads the
''' worksheet part the one before it created.
''' </summary>
Public MustInherit Class BaseExcelExporter : Inherits ExportBase : Implements IExcelExporter

    Protected _filePath As String
    ''' <summary>
    ''' Every helper below writes through this document, so it must already be open before
    ''' CreateSpreadsheet runs.
    ''' </summary>
    Protected _spreadsheet As SpreadsheetDocument
    Private _activeSheetDataId As String
    Private _activeWorksheetId As String

    ' Variables to be used to Create formatted Excel text
    Private _subGroupIndentation As Alignment
    Private _worksectionGroupIndentation As Alignment
    Private _systemTitleIndentation As Alignment
    Private _alignmentForColumn As Alignment
    Private _alignmentForDate As Alignment
    Private _wrapCell As Alignment
    ''' <summary>
    ''' Supplies the column, date and title elements that drive widths, header text and the date
    ''' format.
    ''' </summary>
    Private _indexTemplateXML As XDocument
    ''' <summary>
    ''' One instance per exporter that every Append step adds to; building styles twice on the same
    ''' instance would repeat each section.
    ''' </summary>
    Private _styleSheet As New Stylesheet

    '<summary>
    'Base functions that can be used by project modules that export data to Excel
    '</summary>
    '<remarks>
    'For each project member an export class is defined that inherits from this base class.
    '</remarks>
    Public MustOverride Sub Export(ByVal sender As BackgroundWorker, Optional ByVal e As DoWorkEventArgs = Nothing)
    Public MustOverride Sub ApplyFilters(ByVal worksheet As Worksheet)

    ''' <summary>
    ''' Returns True only when SaveFile yields a non-empty path under the configured documents
    ''' location; a null or empty result leaves _filePath empty and returns False.
    ''' </summary>
    Protected Function InitialiseFilepath(ByVal filename As String) As Boolean Implements IExcelExporter.InitialiseFilepath
        Dim location As String = Settings.StorageSettings.Documents

        _filePath = SaveFile(location, ExportType.Excel, filename)

        Return Not String.IsNullOrEmpty(_filePath)

    End Function

    Protected Sub InitialiseDocument() Implements IExcelExporter.InitialiseDocument


    End Sub

    ''' <summary>
    ''' Turns each column entry of the template into a width rule keyed by its columnIndex and width
    ''' values, and attaches all of them as a single Columns element.
    ''' </summary>
    Private Sub AdjustColumnWidth(ByVal targetSheet As Worksheet)
        Dim columnList As New Columns

        For Each columnElement In _indexTemplateXML.Descendants(XName.Get("column", ""))
            Dim index As Integer = CInt(columnElement.Elements(XName.Get("columnIndex", "")).Value)
            columnList.Append(AdjustColumnWidth(index, CDbl(columnElement.Elements(XName.Get("width", "")).Value)))
        Next

        targetSheet.Append(columnList)
    End Sub

    ''' <summary>
    ''' Creates the workbook part and its only worksheet, then lists that worksheet in Sheets under
    ''' SheetId 1 with a fixed name.
    ''' </summary>
    Protected Sub CreateSpreadsheet() Implements IExcelExporter.CreateSpreadsheet
        Dim sheetData1 = New SheetData()

        Dim workbookpart1 As WorkbookPart = _spreadsheet.AddWorkbookPart()
        workbookpart1.Workbook = New Workbook()
        ' Add a Workbook to xml file
        Dim newWorksheet As Worksheet = New Worksheet

        ' Columns is appended before SheetData because the worksheet schema requires cols to come
        ' before sheetData.
        AdjustColumnWidth(newWorksheet)
        newWorksheet.Append(sheetData1)
        Dim newWorksheetPart1 As WorksheetPart = workbookpart1.AddNewPart(Of WorksheetPart)()
        newWorksheetPart1.Worksheet = newWorksheet
        Dim sheets1 As Sheets = _spreadsheet.WorkbookPart.Workbook.AppendChild(Of Sheets)(New Sheets())
        Dim sheet1 As Sheet = New Sheet()
        ' The relationship id connects this Sheet entry to the worksheet part added above; without
        ' it the workbook cannot find the sheet.
        sheet1.Id = _spreadsheet.WorkbookPart.GetIdOfPart(newWorksheetPart1)
        sheet1.SheetId = CUInt(1)
        sheet1.Name = "Office_Master_Content_Index"
        sheets1.Append(sheet1)
    End Sub

    ''' <summary>
    ''' Depends on CreateSpreadsheet having already added worksheet 1. Styles are saved first so the
    ''' header cells can point to style indexes 2, 3 and 4.
    ''' </summary>
    Protected Sub CreateTemplate() Implements IExcelExporter.CreateTemplate
        ' Get Default WorkSheet
        Dim templateSheet = GetWorksheet(1)
        Dim templateData = templateSheet.GetFirstChild(Of SheetData)()
        Dim bookPart = _spreadsheet.WorkbookPart
        Dim stylesPart = bookPart.AddNewPart(Of WorkbookStylesPart)()

        ' Check and add Cell formats and styles
        CreateStyleSheet()

        stylesPart.Stylesheet = _styleSheet
        stylesPart.Stylesheet.Save()

        AddHeaders(templateData)
        AddColumns(templateData)

        ApplyFilters(templateSheet)
    End Sub

    ''' <summary>
    ''' The index is one-based, so 1 selects the first worksheet part of the workbook.
    ''' </summary>
    Private Function GetWorksheet(ByVal workSheetIndex As Integer) As Worksheet
        Dim foundSheet As Worksheet = Nothing
        Dim sheetPart = _spreadsheet.WorkbookPart.WorksheetParts(workSheetIndex - 1)
        If sheetPart IsNot Nothing Then
            foundSheet = sheetPart.Worksheet
        End If

        Return foundSheet
    End Function

    ''' <summary>
    ''' Reuses the workbook's DefinedNames list when it exists, and otherwise creates one and
    ''' attaches it only after the first name is added. For example, sheet "Index" with range
    ''' "$A$3:$C$3" gives the text "Index!$A$3:$C$3".
    ''' </summary>
    Protected Sub DefineName(ByVal sheetName As String, ByVal defineName As String, ByVal cellRange As String, Optional ByVal definedNameHidden As Boolean = False)
        Dim nameList As DefinedNames = _spreadsheet.WorkbookPart.Workbook.GetFirstChild(Of DefinedNames)()
        Dim isNewList As Boolean = nameList Is Nothing
        If isNewList Then nameList = New DefinedNames
        Dim newName As New DefinedName With {.Text = $"{sheetName}!{cellRange}", .Name = $"{defineName}", .Hidden = definedNameHidden}
        nameList.Append(newName)
        If isNewList Then _spreadsheet.WorkbookPart.Workbook.Append(nameList)
    End Sub

    ''' <summary>
    ''' Takes the workbook child at zero-based position sheetIndex and reads the Name of its first
    ''' Sheet, returning an empty string when that name is absent.
    ''' </summary>
    Protected Function GetSheetName(ByVal sheetIndex As Integer) As String
        Dim sheetName As StringValue = _spreadsheet.WorkbookPart.Workbook.ElementAt(sheetIndex).GetFirstChild(Of Sheet)().Name
        Return If(sheetName Is Nothing, String.Empty, CStr(sheetName))
    End Function

    ''' <summary>
    ''' Row 1 holds the title in A with style 3 and the formatted export date in B with style 4. Row
    ''' 2 is left empty at a fixed height.
    ''' </summary>
    Private Sub AddHeaders(ByVal headerData As SheetData)

        Dim titleRow As New Row With {.RowIndex = 1UI, .CustomHeight = True, .Height = 39.75}
        Dim headerRow As New Row With {.RowIndex = 2UI, .CustomHeight = True, .Height = 21}

        ' Calling Descendants on every descendant can match the same element more than once; Value
        ' on the sequence returns the text of the first match.
        Dim exportDate = _indexTemplateXML.Descendants.Descendants(XName.Get("date", ""))
        Dim title = _indexTemplateXML.Descendants.Descendants(XName.Get("title", ""))
        ' The template's format string is applied to the current local time, and the result is
        ' stored as text, not as a date value.
        Dim dateFormat = System.DateTime.Now.ToString(exportDate.Elements(XName.Get("format", "")).Value)

        titleRow.AppendChild(CreateTextCell("A", title.Elements(XName.Get("headerTitle", "")).Value, 3))
        titleRow.AppendChild(CreateTextCell("B", dateFormat, 4))

        headerData.AppendChild(titleRow)
        headerData.AppendChild(headerRow)
    End Sub

    ''' <summary>
    ''' An endColumn of 0 means a single column, so (3, 20) gives Min 3, Max 3 and width 20.
    ''' </summary>
    Private Function AdjustColumnWidth(ByVal startColumn As Integer, ByVal columnWidth As Double, Optional ByVal endColumn As Integer = 0)
        Dim newColumn As New Column()
        If endColumn = 0 Then
            endColumn = startColumn
        End If

        newColumn.Min = UInt32Value.FromUInt32(CType(startColumn, UInt32))
        newColumn.Max = UInt32Value.FromUInt32(CType(endColumn, UInt32))

        newColumn.Width = DoubleValue.FromDouble(columnWidth)

        newColumn.CustomWidth = BooleanValue.FromBoolean(True)

        Return newColumn
    End Function

    ''' <summary>
    ''' Copies each header cell's column letters and name into row 3 as string cells with style 2,
    ''' the bordered and filled header format.
    ''' </summary>
    Private Sub AddColumns(ByVal columnData As SheetData)

        'Adding the column ID, format, filters
        Dim namesRow As New Row With {.RowIndex = 3UI, .CustomHeight = True, .Height = 25.5}
        Dim headerCells As Row = CreateColumnHeader()

        'Adding the Column Names to the ColumnNames row
        For Each col As Cell In headerCells
            namesRow.AppendChild(CreateTextCell(col.CellReference, col.CellValue.InnerText, 2))
        Next

        columnData.AppendChild(namesRow)
    End Sub

    ''' <summary>
    ''' rowIndex is a numeric string that is parsed for the row number and then advanced through the
    ''' caller's variable, so "4" places a row at 4 and leaves "5". Every row is written as
    ''' collapsed, with the given outline level and hidden flag.
    ''' </summary>
    Protected Sub AddRow(worksheetIndex As Integer, ByRef rowIndex As String, ByVal cells As IEnumerable(Of Cell), Optional ByVal incrementRowIndex As Boolean = False, Optional ByVal groupingHidden As Boolean = False, Optional outlinelevel As Integer = 0)
        Dim targetSheet = GetWorksheet(worksheetIndex)
        Dim newRow = New Row(cells) With {.RowIndex = CUInt(rowIndex), .Hidden = groupingHidden, .Collapsed = True, .OutlineLevel = CByte(outlinelevel), .CustomHeight = True, .Height = 18.75}
        targetSheet.GetFirstChild(Of SheetData)().AppendChild(newRow)
        rowIndex += 1
    End Sub

    ''' <summary>
    ''' AppendAlignments has to run before CreateCellFormats, or the formats would pick up unset
    ''' alignments. The fonts, fills, borders and cellXfs sections are appended in the sequence the
    ''' stylesheet schema requires.
    ''' </summary>
    Private Sub CreateStyleSheet()
        ' Add Fonts, incl Calibri & Arial
        AppendFonts()
        AppendFills()
        AppendBorders()
        AppendAlignments()
        CreateCellFormats()
    End Sub

    ''' <summary>
    ''' Builds a row that is never written itself; AddColumns reads its cells only for their
    ''' references and names.
    ''' </summary>
    Private Function CreateColumnHeader() As Row
        Dim columnHeader As New Row

        For Each columnElement In _indexTemplateXML.Descendants(XName.Get("column", ""))
            Dim headerCell As New Cell
            headerCell.CellReference = GetExcelColumnName(CInt(columnElement.Elements(XName.Get("columnIndex", "")).Value))
            headerCell.CellValue = New CellValue(columnElement.Elements(XName.Get("name", "")).Value)
            columnHeader.AppendChild(headerCell)
        Next

        Return columnHeader
    End Function

    ''' <summary>
    ''' Converts a one-based number to letters in base 26 with no zero digit. For 28, (28-1) Mod 26
    ''' = 1 gives B, (28-1)/26 rounds to 1, and 1 gives A, so the result is "AB". Values of 0 or
    ''' less return an empty string.
    ''' </summary>
    Protected Function GetExcelColumnName(ByVal columnNumber As Integer) As String
        Dim dividened As Integer = columnNumber
        Dim columnName As String = String.Empty
        Dim modulo As Integer

        While dividened > 0
            modulo = (dividened - 1) Mod 26
            columnName = Convert.ToChar(65 + modulo).ToString() & columnName
            dividened = CInt((dividened - modulo) / 26)
        End While
        Return columnName
    End Function

    ''' <summary>
    ''' styleIndex is a position in the cellXfs list built by CreateCellFormats, with 0 as the
    ''' default format.
    ''' </summary>
    Protected Function CreateTextCell(ByVal header As String, ByVal text As String, Optional ByVal styleIndex As Integer = 0) As Cell
        Return New Cell With {.DataType = CellValues.String, .CellReference = header, .StyleIndex = CUInt(styleIndex), .CellValue = New CellValue(text)}
    End Function

    ''' <summary>
    ''' Count 8 matches the eight formats appended. FontId, FillId and BorderId are positions in the
    ''' lists made by AppendFonts, AppendFills and AppendBorders, so reordering any of those lists
    ''' changes these formats.
    ''' </summary>
    Private Sub CreateCellFormats()
        Dim cellfromats As New CellFormats With {.Count = 8UI}
        ' index 0
        Dim defaultFormat As New CellFormat With {.FormatId = 0UI, .FontId = 0UI, .BorderId = 0UI, .FillId = 0UI}
        cellfromats.Append(defaultFormat)
        ' index 1
        Dim contentFormat As New CellFormat With {.FontId = 4UI, .ApplyAlignment = True, .Alignment = _wrapCell}
        cellfromats.Append(contentFormat)

        ' index 2
        Dim columnHeaderFormat As New CellFormat With {.FontId = 1UI, .BorderId = 1UI, .FillId = 2UI, .ApplyFill = True, .ApplyAlignment = True, .Alignment = _alignmentForColumn}
        cellfromats.Append(columnHeaderFormat)

        'index 3
        Dim blackWhiteFormat As New CellFormat With {.FontId = 2UI}
        cellfromats.Append(blackWhiteFormat)

        'index 4 : Date
        Dim formatDate As New CellFormat With {.FontId = 3UI, .ApplyAlignment = True, .Alignment = _alignmentForDate}
        cellfromats.AppendChild(formatDate)

        ' index 5: GroupIndentationFontsubGroup
        Dim subGroupFont As New CellFormat With {.FontId = 4UI, .Alignment = _subGroupIndentation, .ApplyAlignment = True}

        cellfromats.Append(subGroupFont)

        ' index 6: GroupIndentationFontworksectionGroup
        Dim worksectionGroupFont As New CellFormat With {.FontId = 4UI, .Alignment = _worksectionGroupIndentation, .ApplyAlignment = True}
        cellfromats.Append(worksectionGroupFont)

        'index 7 GroupIndentationfont System/ Section
        Dim systemTitleFont As New CellFormat With {.FontId = 4UI, .Alignment = _systemTitleIndentation, .ApplyAlignment = True}
        cellfromats.Append(systemTitleFont)

        _styleSheet.Append(cellfromats)
    End Sub

    Private Sub AppendAlignments()
        ' Indent values grow from subgroup to worksection to system title, and so do formats 5 to
        ' 7 that use them.
        _alignmentForColumn = New Alignment With {.Vertical = VerticalAlignmentValues.Center, .Horizontal = HorizontalAlignmentValues.Left}
        _alignmentForDate = New Alignment With {.Vertical = VerticalAlignmentValues.Bottom, .Horizontal = HorizontalAlignmentValues.Right}
        _subGroupIndentation = New Alignment With {.Indent = 2UI, .Vertical = VerticalAlignmentValues.Top}
        _worksectionGroupIndentation = New Alignment With {.Indent = 4UI, .Vertical = VerticalAlignmentValues.Top}
        _systemTitleIndentation = New Alignment With {.Indent = 7UI, .Vertical = VerticalAlignmentValues.Top}
        _wrapCell = New Alignment With {.WrapText = True, .Vertical = VerticalAlignmentValues.Top}
    End Sub

    Private Sub AppendFonts()
        ' Positions 0 to 4 here are the FontId values used by the cell formats. Index 2 is the
        ' 18-point title font and index 3 is the 16-point date font.
        Dim fontSet As New Fonts With {.Count = 5UI, .KnownFonts = True}
        Dim fontList As New List(Of Font)

        Dim calibri = New Font With {.FontSize = New FontSize With {.Val = 11}, .FontName = New FontName With {.Val = "Calibri"}, .FontFamilyNumbering = New FontFamilyNumbering With {.Val = 2}, .FontScheme = New FontScheme() With {.Val = FontSchemeValues.Minor}}
        Dim arial As Font = New Font With {.FontSize = New FontSize With {.Val = 11.5}, .FontName = New FontName With {.Val = "Arial"}, .Bold = New Bold With {.Val = True}}
        Dim arialNoBold As Font = New Font With {.FontSize = New FontSize With {.Val = 18}, .FontName = New FontName With {.Val = "Arial"}, .Bold = New Bold With {.Val = True}}
        Dim arialBig As Font = New Font With {.FontSize = New FontSize With {.Val = 16}, .FontName = New FontName With {.Val = "Arial"}, .Bold = New Bold With {.Val = True}}
        Dim Arial11 As Font = New Font With {.FontSize = New FontSize With {.Val = 11}, .FontName = New FontName With {.Val = "Arial"}}

        fontList.AddRange({calibri, arial, arialNoBold, arialBig, Arial11})

        fontSet.Append(fontList)
        _styleSheet.Append(fontSet)
    End Sub

    Private Sub AppendFills()
        ' Spreadsheet applications expect fills 0 and 1 to be the none and gray125 patterns, so
        ' custom fills start at index 2, which the column-header format uses.
        Dim fillSet As New Fills With {.Count = 3UI}
        Dim fillList As New List(Of Fill)
        ' Default
        Dim fill0 As New Fill
        Dim patternFill0 As New PatternFill With {.PatternType = PatternValues.None}
        fill0.Append(patternFill0)
        ' Gray
        Dim fill17 As New Fill
        Dim patternFill17 As New PatternFill With {.PatternType = PatternValues.Gray125}
        fill17.Append(patternFill17)
        ' Column Header(Light Blue)
        Dim fill2 As New Fill
        Dim patternFill2 As New PatternFill
        patternFill2.BackgroundColor = New BackgroundColor With {.Rgb = "FFF3F7FD"}
        patternFill2.ForegroundColor = New ForegroundColor With {.Rgb = "FFF3F7FD"}
        patternFill2.PatternType = PatternValues.Solid
        fill2.Append(patternFill2)
        fillList.AddRange({fill0, fill17, fill2})
        fillSet.Append(fillList)
        _styleSheet.Append(fillSet)
    End Sub

    Private Sub AppendBorders()
        ' Border 0 is the empty default and border 1 draws hair lines on all four sides, which the
        ' column-header format uses.
        Dim borderSet As New Borders With {.Count = 2UI}
        ' Default
        Dim border0 As New Border With {.LeftBorder = New LeftBorder(), .RightBorder = New RightBorder(), .TopBorder = New TopBorder(), .BottomBorder = New BottomBorder(), .DiagonalBorder = New DiagonalBorder()}
        borderSet.Append(border0)
        'HairBox
        Dim border1 As New Border
        With border1
            .LeftBorder = New LeftBorder With {.Style = BorderStyleValues.Hair}
            .RightBorder = New RightBorder With {.Style = BorderStyleValues.Hair}
            .TopBorder = New TopBorder With {.Style = BorderStyleValues.Hair}
            .BottomBorder = New BottomBorder With {.Style = BorderStyleValues.Hair}
            .DiagonalBorder = New DiagonalBorder()
        End With
        borderSet.Append(border1)

        _styleSheet.Append(borderSet)
    End Sub
End Class
