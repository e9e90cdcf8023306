' Copies the contents of a worksheet store into the Attribute, System, Type and Contact sheets of
' an EPPlus workbook, writing one row per stored item starting at row 2. LoadSheets fills the
' sheets in a fixed order, and each filler finds its columns by heading text through
' GetColumnHeadings, so columns follow the template's layout rather than fixed positions. The
' store passed to the constructor is shared by all four fillers. On the Type sheet, rows whose
' manufacturer text spans several lines are wrapped and have selected cell styles reapplied.
Imports OfficeOpenXml

Public Class LoadWorkSheets
    Private _worksheets As WorksheetStore

    Public Sub New(ByVal worksheets As WorksheetStore)
        _worksheets = worksheets
    End Sub

    ''' <summary>
    ''' Writes into and returns the same workbook it receives. Each named sheet must already exist
    ''' with its headings in place.
    ''' </summary>
    Public Function LoadSheets(ByVal workBook As ExcelWorkbook) As ExcelWorkbook
        'Do attribute sheet
        DoAttributeSheet(workBook)
        'Do system sheet
        DoSystemSheet(workBook)
        'Do component/type sheet
        DoTypeSheet(workBook)
        'Do contact sheet
        DoContactSheet(workBook)

        Return workBook
    End Function

    ''' <summary>
    ''' Every attribute row is top-aligned and its Value cell wraps, so long values grow downwards
    ''' within the row.
    ''' </summary>
    Public Sub DoAttributeSheet(ByVal workBook As ExcelWorkbook)
        Dim attributeSheet As ExcelWorksheet = workBook.Worksheets("Attribute")
        ' Row 1 holds the headings read by GetColumnHeadings, so data begins on row 2.
        Dim row As Integer = 2
        ' Every heading used below must exist in the sheet, or the dictionary lookup throws
        ' KeyNotFoundException.
        Dim columns As Dictionary(Of String, Integer) = GetColumnHeadings(attributeSheet)

        For Each attribute In _worksheets.AttributeWorksheet
            attributeSheet.Cells(row, columns("Name")).Value = attribute.Name
            attributeSheet.Cells(row, columns("CreatedBy")).Value = attribute.CreatedBy
            attributeSheet.Cells(row, columns("CreatedOn")).Value = attribute.CreatedOn
            attributeSheet.Cells(row, columns("Category")).Value = attribute.Category
            attributeSheet.Cells(row, columns("SheetName")).Value = attribute.SheetName
            attributeSheet.Cells(row, columns("RowName")).Value = attribute.RowName
            attributeSheet.Cells(row, columns("Value")).Value = attribute.Value
            attributeSheet.Cells(row, columns("Value")).Style.WrapText = True
            attributeSheet.Cells(row, columns("ExtSystem")).Value = attribute.ExtSystem
            attributeSheet.Cells(row, columns("ExtObject")).Value = attribute.ExtObject
            attributeSheet.Cells(row, columns("ExtIdentifier")).Value = attribute.ExtIdentifier
            attributeSheet.Row(row).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Top
            row += 1
        Next

    End Sub

    Public Sub DoSystemSheet(ByVal workBook As ExcelWorkbook)
        Dim systemSheet As ExcelWorksheet = workBook.Worksheets("System")
        Dim row As Integer = 2
        Dim columns As Dictionary(Of String, Integer) = GetColumnHeadings(systemSheet)
        ' The store's ComponentName goes under the template heading "ComponentNames".
        For Each _system In _worksheets.SystemWorksheet
            systemSheet.Cells(row, columns("Name")).Value = _system.Name
            systemSheet.Cells(row, columns("CreatedBy")).Value = _system.CreatedBy
            systemSheet.Cells(row, columns("CreatedOn")).Value = _system.CreatedOn
            systemSheet.Cells(row, columns("Category")).Value = _system.Category
            systemSheet.Cells(row, columns("ComponentNames")).Value = _system.ComponentName
            systemSheet.Cells(row, columns("ExtSystem")).Value = _system.ExtSystem
            systemSheet.Cells(row, columns("ExtObject")).Value = _system.ExtObject
            systemSheet.Cells(row, columns("ExtIdentifier")).Value = _system.ExtIdentifier
            systemSheet.Cells(row, columns("Description")).Value = _system.Description
            row += 1
        Next
    End Sub

    Public Sub DoContactSheet(ByVal workBook As ExcelWorkbook)
        Dim contactSheet As ExcelWorksheet = workBook.Worksheets("Contact")
        Dim row As Integer = 2
        Dim columns As Dictionary(Of String, Integer) = GetColumnHeadings(contactSheet)

        ' The template headings here are spelled out in full (ExternalSystem and so on), unlike
        ' the Ext headings on the other sheets.
        For Each Contact In _worksheets.ContactWorksheet
            contactSheet.Cells(row, columns("Email")).Value = Contact.Email
            contactSheet.Cells(row, columns("Company")).Value = Contact.Company
            contactSheet.Cells(row, columns("Phone")).Value = Contact.Phone
            contactSheet.Cells(row, columns("ExternalSystem")).Value = Contact.ExtSystem
            contactSheet.Cells(row, columns("ExternalObject")).Value = Contact.ExtObject
            contactSheet.Cells(row, columns("ExternalIdentifier")).Value = Contact.ExtIdentifier
            contactSheet.Cells(row, columns("Street")).Value = Contact.Street
            contactSheet.Cells(row, columns("PostalBox")).Value = Contact.PostalBox
            contactSheet.Cells(row, columns("Town")).Value = Contact.Town
            contactSheet.Cells(row, columns("StateRegion")).Value = Contact.StateRegion
            contactSheet.Cells(row, columns("PostalCode")).Value = Contact.PostalCode
            contactSheet.Cells(row, columns("Country")).Value = Contact.Country
            contactSheet.Cells(row, columns("CreatedBy")).Value = Contact.CreatedBy
            contactSheet.Cells(row, columns("CreatedOn")).Value = Contact.CreatedOn
            contactSheet.Cells(row, columns("Category")).Value = Contact.Category
            row += 1
        Next
    End Sub

    Public Sub DoTypeSheet(ByVal workBook As ExcelWorkbook)
        Dim typeSheet As ExcelWorksheet = workBook.Worksheets("Type")
        Dim row As Integer = 2
        Dim columns As Dictionary(Of String, Integer) = GetColumnHeadings(typeSheet)
        ' Borders and fill of the first data row's ExpectedLife, SustainabilityPerformance and
        ' Grade cells are captured before the loop, to be reapplied to later rows.
        Dim orignalExpectedLifeStyle As Style.ExcelStyle = typeSheet.Cells(row, columns("ExpectedLife")).Style
        Dim orignalSustainablityPerformanceStyle As Style.ExcelStyle = typeSheet.Cells(row, columns("SustainabilityPerformance")).Style
        Dim orignalGradeStyle As Style.ExcelStyle = typeSheet.Cells(row, columns("Grade")).Style
        For Each Type In _worksheets.TypeWorksheet
            typeSheet.Cells(row, columns("Name")).Value = Type.Name
            typeSheet.Cells(row, columns("CreatedBy")).Value = Type.CreatedBy
            typeSheet.Cells(row, columns("CreatedOn")).Value = Type.CreatedOn
            typeSheet.Cells(row, columns("Category")).Value = Type.Category
            typeSheet.Cells(row, columns("Description")).Value = Type.Description
            typeSheet.Cells(row, columns("Manufacturer")).Value = Type.Manufacturer
            typeSheet.Cells(row, columns("ModelNumber")).Value = Type.ModelNumber
            typeSheet.Cells(row, columns("ExtSystem")).Value = Type.ExtSystem
            typeSheet.Cells(row, columns("ExtObject")).Value = Type.ExtObject
            typeSheet.Cells(row, columns("ExtIdentifier")).Value = Type.ExtIdentifier

            ' A line feed anywhere in the manufacturer text marks a multi-line value. The row is
            ' then top-aligned and the cell wrapped, and the three captured styles are copied onto
            ' this row's matching cells.
            If typeSheet.Cells(row, columns("Manufacturer")).Value Like String.Format("*{0}*", vbLf) Then
                typeSheet.Row(row).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Top
                typeSheet.Cells(row, columns("Manufacturer")).Style.WrapText = True
                ResetCellStyle(typeSheet.Cells(row, columns("ExpectedLife")), orignalExpectedLifeStyle)
                ResetCellStyle(typeSheet.Cells(row, columns("SustainabilityPerformance")), orignalSustainablityPerformanceStyle)
                ResetCellStyle(typeSheet.Cells(row, columns("Grade")), orignalGradeStyle)
            End If
            row += 1
        Next
    End Sub

    ''' <summary>
    ''' Copies the four border line styles and the fill pattern. The background colour is set only
    ''' when the source has an RGB string, which is prefixed with "#" so ColorTranslator.FromHtml
    ''' can read it.
    ''' </summary>
    Private Sub ResetCellStyle(ByRef excelRange As ExcelRange, previousStyle As Style.ExcelStyle)
        excelRange.Style.Border.Bottom.Style = previousStyle.Border.Bottom.Style
        excelRange.Style.Border.Left.Style = previousStyle.Border.Left.Style
        excelRange.Style.Border.Right.Style = previousStyle.Border.Right.Style
        excelRange.Style.Border.Top.Style = previousStyle.Border.Top.Style
        excelRange.Style.Fill.PatternType = previousStyle.Fill.PatternType
        If Not String.IsNullOrEmpty(previousStyle.Fill.BackgroundColor.Rgb) Then
            excelRange.Style.Fill.BackgroundColor.SetColor(System.Drawing.ColorTranslator.FromHtml(String.Format("#{0}", previousStyle.Fill.BackgroundColor.Rgb)))
        End If
    End Sub

    ''' <summary>
    ''' Maps each heading's text to its column number, for the cells from the sheet's first used
    ''' cell across to its last used column in row 1. Each heading cell must hold a value, or
    ''' ToString fails. Heading texts must also be unique, or ToDictionary throws ArgumentException.
    ''' </summary>
    Private Shared Function GetColumnHeadings(ByVal workSheet As ExcelWorksheet) As Dictionary(Of String, Integer)
        Dim cells As ExcelRange = workSheet.Cells(workSheet.Dimension.Start.Row, workSheet.Dimension.Start.Column, 1, workSheet.Dimension.End.Column)

        Return (From cell As ExcelRangeBase In cells
                Select New With {.Value = cell.Value, .Column = cell.Start.Column}).ToDictionary(Function(cell) cell.Value.ToString, Function(cell) cell.Column)
    End Function
End Class
