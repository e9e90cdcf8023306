''' <summary>
''' Supplies the sheet titles, the fixed row and column positions, and a map per sheet from
''' subheading text to a 1-based column number. Together they lay out the exported workbook. The
''' title is in row 1, the subheadings in row 3 and the data from row 4, so row 2 stays blank. The
''' header writer places subheading labels by their position in the dictionary, while data cells use
''' the stored numbers. Each map must therefore list its keys in ascending number order with no
''' gaps, or headings and data will not line up.
''' </summary>
Public Class ConstantDataForOMContentIndex

    Public Const OMPage As String = "Office Master Content Index"
    Public Const OfficeValuesPage As String = "Office Values"
    Public Const UserNotesPage As String = "User Notes: Visible to everyone"

    Public Const TitleRow As Integer = 1
    Public Const subheadingsRow As Integer = 3
    Public Const firstDataRow As Integer = 4

    Public Const titleColumn As Integer = 1
    Public Const exportedDateTextColumn As Integer = 3
    Public Const DateColumn As Integer = 4

    Public Shared userNotesSubheadings As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer) From {
            {"Clause Number", 1},
            {"Clause Title", 2},
            {"Note Title", 3},
            {"Note", 4},
            {"Last Modified", 5},
            {"Modified by", 6},
            {"Flag", 7}
        }
    Public Shared officeValuesSubheadings As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer) From {
            {"Clause Number", 1},
            {"Clause Title", 2},
            {"Clause Item", 3},
            {"Office Value", 4},
            {"Office Default", 5}
        }
    Public Shared OMContentSubheadings As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer) From {
            {"Clause Number", 1},
            {"Clause Title", 2},
            {"Tags", 3},
            {"Used by", 4},
            {"Description", 5},
            {"Published", 6},
            {"Last Modified", 7},
            {"Modified by", 8},
            {"Updates", 9}
        }
End Class
