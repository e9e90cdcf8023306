' Fills three worksheets of an exported workbook through EPPlus: the content index, the office
' values and the user notes. Each comes from a list given to the constructor. Each Populate method
' sorts its list by clause key and writes one row per item from the first data row, looking up
' each column by subheading name. It styles the row and then calls GetWorksheetHeader to write the
' title, export date, subheadings, widths, filter and frozen panes. The lists are read only when a
' Populate method runs, so construct first, then call each method with its own worksheet.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports ElteNex.Enums
Imports DorvaBex
Imports OfficeOpenXml

Public Class OfficeMasterFileHelper

    ''' <summary>
    ''' Has no initializer and is set only by the constructor; if Nothing is passed,
    ''' PopulateWorksheetWithOMData throws when its query runs.
    ''' </summary>
    Private _OMContentList As List(Of OMContent_OfficeMaster)
    Private _officeValues As List(Of OMContent_OfficeValues) = New List(Of OMContent_OfficeValues)
    Private _userNotes As List(Of OMContent_UserNotes) = New List(Of OMContent_UserNotes)


    ''' <summary>
    ''' Keeps the caller's list references rather than copying them, so items added to those lists
    ''' before a Populate call still appear in the sheet. Passing Nothing for a list makes that
    ''' sheet's Populate method throw.
    ''' </summary>
    Public Sub New(OMContentList As List(Of OMContent_OfficeMaster), officeValues As List(Of OMContent_OfficeValues), userNotes As List(Of OMContent_UserNotes))
        _OMContentList = OMContentList
        _officeValues = officeValues
        _userNotes = userNotes
    End Sub

    ''' <summary>
    ''' One row per item, from firstDataRow, in QUAVOVEXCode order rather than list order. An empty
    ''' list produces a sheet with only the header.
    ''' </summary>
    Public Sub PopulateWorksheetWithOMData(ByRef worksheet As ExcelWorksheet)
        ' Data rows start at row 4, so item k in sorted order (counting from 0) lands on row 4 +
        ' k; three items fill rows 4, 5 and 6.
        Dim rowIndex As Integer = ConstantDataForOMContentIndex.firstDataRow
        For Each OMContentItem In (From item In _OMContentList Order By item.QUAVOVEXCode)
            ' Columns are looked up by subheading name, so "Tags" gives column 3 (C); a name
            ' missing from the dictionary throws KeyNotFoundException.
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Clause Number")).Value = OMContentItem.QUAVOVEXCode
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Clause Title")).Value = OMContentItem.QUAVOVEXTitle
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Tags")).Value = OMContentItem.Tag
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Used by")).Value = OMContentItem.UsedBySharedBy
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Description")).Value = OMContentItem.Description
            ' Only the Description cell wraps, since its column is 33 wide while descriptions can
            ' be long; the other cells stay on one line.
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Description")).Style.WrapText = True
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Published")).Value = OMContentItem.PublishedStatus
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Last Modified")).Value = OMContentItem.LastModifiedDate
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Modified by")).Value = OMContentItem.LastModifiedBy
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.OMContentSubheadings("Updates")).Value = OMContentItem.UpdatesPending
            ' These styles apply to the entire worksheet row, including columns beyond the last
            ' data column.
            worksheet.Row(rowIndex).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Top
            worksheet.Row(rowIndex).Style.Font.Name = "Arial"
            worksheet.Row(rowIndex).Style.Font.Size = 11
            rowIndex += 1
        Next
        ' Writes only rows 1 and 3 plus column-level settings, so calling it after the data leaves
        ' the rows above untouched.
        GetWorksheetHeader(worksheet, ConstantDataForOMContentIndex.OMContentSubheadings, ConstantDataForOMContentIndex.OMPage)
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the content sheet, sorted by ClauseReference and with no wrapped
    ''' column.
    ''' </summary>
    Friend Sub PopulateWorksheetWithOfficeValueData(worksheet As ExcelWorksheet)
        Dim rowIndex As Integer = ConstantDataForOMContentIndex.firstDataRow
        For Each OfficeValue In (From item In _officeValues Order By item.ClauseReference)
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.officeValuesSubheadings("Clause Number")).Value = OfficeValue.ClauseReference
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.officeValuesSubheadings("Clause Title")).Value = OfficeValue.ClauseTitle
            ' The "Clause Item" column holds the item's Keyword.
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.officeValuesSubheadings("Clause Item")).Value = OfficeValue.Keyword
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.officeValuesSubheadings("Office Value")).Value = OfficeValue.OfficeValue
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.officeValuesSubheadings("Office Default")).Value = OfficeValue.OfficeDefault
            worksheet.Row(rowIndex).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Top
            worksheet.Row(rowIndex).Style.Font.Name = "Arial"
            worksheet.Row(rowIndex).Style.Font.Size = 11
            rowIndex += 1
        Next
        GetWorksheetHeader(worksheet, ConstantDataForOMContentIndex.officeValuesSubheadings, ConstantDataForOMContentIndex.OfficeValuesPage)
    End Sub

    Friend Sub PopulateWorksheetWithUserNotes(worksheet As ExcelWorksheet)
        Dim rowIndex As Integer = ConstantDataForOMContentIndex.firstDataRow 'To account for the subsheadings
        ' ClauseReference is a String, so this is a default string sort rather than a numeric one:
        ' "B10" comes before "B2" because '1' sorts before '2'.
        For Each Note In (From item In _userNotes Order By item.ClauseReference)
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Clause Number")).Value = Note.ClauseReference
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Clause Title")).Value = Note.ClauseTitle
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Note Title")).Value = Note.NoteTitle
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Note")).Value = Note.Note
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Note")).Style.WrapText = True
            ' Every '#' in the text is removed, so "#value#" becomes "value"; the cell gets a
            ' string, not a date. A note whose LastModified is Nothing throws
            ' NullReferenceException here and stops the sheet.
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Last Modified")).Value = Note.LastModified.ToString.Replace("#", "")
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Modified by")).Value = Note.ModifiedBy
            worksheet.Cells(rowIndex, ConstantDataForOMContentIndex.userNotesSubheadings("Flag")).Value = Note.Flag
            worksheet.Row(rowIndex).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Top
            worksheet.Row(rowIndex).Style.Font.Name = "Arial"
            worksheet.Row(rowIndex).Style.Font.Size = 11
            rowIndex += 1
        Next
        GetWorksheetHeader(worksheet, ConstantDataForOMContentIndex.userNotesSubheadings, ConstantDataForOMContentIndex.UserNotesPage)
    End Sub

    ''' <summary>
    ''' Writes the title row, the subheading row, the column widths and filter, and the frozen
    ''' panes. Which width set applies depends on comparing pageTitle with the three page-title
    ''' constants; any other title still gets headings but no widths or filter.
    ''' </summary>
    Private Sub GetWorksheetHeader(ByRef worksheet As ExcelWorksheet, subheadings As Dictionary(Of String, Integer), pageTitle As String)
        'Title and Exported Date Header
        worksheet.Row(ConstantDataForOMContentIndex.TitleRow).Height = 37.5
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.titleColumn).Value = pageTitle
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.titleColumn).Style.Font.Size = 18
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.titleColumn).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Bottom
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.exportedDateTextColumn).Value = "Exported:"
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.exportedDateTextColumn).Style.Font.Size = 16
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.exportedDateTextColumn).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Bottom
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.exportedDateTextColumn).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right
        ' The local export date is written as yyyy-MM-dd text, so Excel treats it as a string.
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.DateColumn).Value = DateTime.Now.ToString("yyyy-MM-dd")
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.DateColumn).Style.Font.Size = 16
        worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, ConstantDataForOMContentIndex.DateColumn).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Bottom
        ' Columns 1 to 4 cover the title in A, the unused B, "Exported:" in C and the date in D.
        For i As Integer = 1 To 4
            worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, i).Style.Font.Bold = True
            worksheet.Cells(ConstantDataForOMContentIndex.TitleRow, i).Style.Font.Name = "Arial"
        Next

        'Subheadings
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Height = 26.25
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
        ' The fill and the four borders apply to all of row 3, not just the heading columns.
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.FromArgb(243, 247, 253))
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Border.Bottom.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Border.Top.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Border.Left.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin
        worksheet.Row(ConstantDataForOMContentIndex.subheadingsRow).Style.Border.Right.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin

        Dim columnIndex As Integer = 1
        ' Labels go to columns 1, 2, 3… in dictionary order, ignoring the stored numbers;
        ' "Updates" is ninth, so it lands in column I, matching its value 9.
        For Each subheading In subheadings
            worksheet.Cells(ConstantDataForOMContentIndex.subheadingsRow, columnIndex).Value = subheading.Key
            worksheet.Cells(ConstantDataForOMContentIndex.subheadingsRow, columnIndex).Style.Font.Name = "Arial"
            worksheet.Cells(ConstantDataForOMContentIndex.subheadingsRow, columnIndex).Style.Font.Size = 11
            worksheet.Cells(ConstantDataForOMContentIndex.subheadingsRow, columnIndex).Style.Font.Bold = True
            worksheet.Cells(ConstantDataForOMContentIndex.subheadingsRow, columnIndex).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Center
            columnIndex += 1
        Next

        'Col widths
        If pageTitle = ConstantDataForOMContentIndex.OMPage Then
            ' Widths are looked up by name, so each branch only works with the dictionary for its
            ' own page; a mismatched pair throws KeyNotFoundException.
            worksheet.Column(subheadings("Clause Number")).Width = 18
            worksheet.Column(subheadings("Clause Title")).Width = 60
            worksheet.Column(subheadings("Tags")).Width = 18
            worksheet.Column(subheadings("Used by")).Width = 18
            worksheet.Column(subheadings("Description")).Width = 33
            worksheet.Column(subheadings("Published")).Width = 13
            worksheet.Column(subheadings("Last Modified")).Width = 17
            worksheet.Column(subheadings("Modified by")).Width = 16
            worksheet.Column(subheadings("Updates")).Width = 14

            worksheet.Cells($"A{ConstantDataForOMContentIndex.subheadingsRow}:I{ConstantDataForOMContentIndex.subheadingsRow}").AutoFilter = True
        ElseIf pageTitle = ConstantDataForOMContentIndex.OfficeValuesPage Then
            worksheet.Column(subheadings("Clause Number")).Width = 20
            worksheet.Column(subheadings("Clause Title")).Width = 30
            worksheet.Column(subheadings("Clause Item")).Width = 20
            worksheet.Column(subheadings("Office Value")).Width = 18
            worksheet.Column(subheadings("Office Default")).Width = 18

            ' E matches the five office-value subheadings.
            worksheet.Cells($"A{ConstantDataForOMContentIndex.subheadingsRow}:E{ConstantDataForOMContentIndex.subheadingsRow}").AutoFilter = True
        ElseIf pageTitle = ConstantDataForOMContentIndex.UserNotesPage Then
            worksheet.Column(subheadings("Clause Number")).Width = 20
            worksheet.Column(subheadings("Clause Title")).Width = 55
            worksheet.Column(subheadings("Note Title")).Width = 20
            worksheet.Column(subheadings("Note")).Width = 70
            worksheet.Column(subheadings("Last Modified")).Width = 18
            worksheet.Column(subheadings("Modified by")).Width = 18
            worksheet.Column(subheadings("Flag")).Width = 10

            ' G matches the seven user-note subheadings.
            worksheet.Cells($"A{ConstantDataForOMContentIndex.subheadingsRow}:G{ConstantDataForOMContentIndex.subheadingsRow}").AutoFilter = True
        End If
        ' Freezes the rows above row 4 and no columns, so the title and subheadings stay in view
        ' while scrolling.
        worksheet.View.FreezePanes(ConstantDataForOMContentIndex.firstDataRow, 1)
    End Sub

End Class
