' Two appendix classes build Word report tables from a specification, one listing user notes and
' the other special values. Each constructor gives the base class its appendix type, three column
' widths of 5000 and three sub-heading labels. BuildTable walks FirstLevelItems and writes a
' heading and the sub-headings for each. It then builds a row per second-level item from its
' parent system, its clause and a third column, and hands the row to AddRowIfNotNothing.
#Region " Imports "

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Welronor.Common.OpenXML.Helpers
Imports DorvaBex
Imports FenneTro.Controls
Imports SollaZa
Imports SollaZa.Reporting.ViewModels

#End Region

Public Class oxNotesAppendix
    Inherits oxAppendix

#Region " Constructors "

    Public Sub New(ByRef objSpec As Specification, Optional contentToShow As ReportContent = Nothing)
        ' Widths and labels are in column order, so BuildTable uses _tableWidths(2) for the
        ' note-snippet cells.
        MyBase.New(objSpec, AppendixType.UserNotes, New Integer() {5000, 5000, 5000}, {"Parent system", "Clause", "Note snippet"},
                   contentToShow)
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Notes report"
        End Get
    End Property

#End Region

    Public Overrides Sub BuildTable(ByRef table As Object)
        For Each firstLevelItem In FirstLevelItems
            CreateHeading(table, firstLevelItem.Title, _tableWidths, headingBackgroundColour)
            CreateSubHeadings(table, _subHeadings, _tableWidths)
            For Each secondLevelItem In firstLevelItem.SecondLevelItems
                Dim row As New WordTableRow
                ' Notes pass Tag.EntityObject, while the special values appendix passes Tag
                ' itself.
                ProcessEntities(row, secondLevelItem.Tag.EntityObject, _tableWidths, Nothing, secondLevelItem.Title)

                ProcessClause(row, secondLevelItem, _tableWidths, True)
                ' Each description appends another cell of width _tableWidths(2) to the same row,
                ' after the cells added by ProcessEntities and ProcessClause.
                For Each descriptionItem In secondLevelItem.Descriptions
                    Dim description As String = descriptionItem.DisplayName

                    row.AddCell(New WordParagraph().AppendText(description), _tableWidths(2))
                Next
                AddRowIfNotNothing(table, row)
            Next
        Next
    End Sub

End Class

Public Class oxSpecialValuesAppendix
    Inherits oxAppendix

#Region " Constructors "

    Public Sub New(ByRef objSpec As Specification, Optional contentToShow As ReportContent = Nothing)
        MyBase.New(objSpec, AppendixType.OtherSpecialValues, New Integer() {5000, 5000, 5000}, {"Parent system", "Clause", "Clause item"},
                   contentToShow)
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Special values report"
        End Get
    End Property

#End Region

    Public Overrides Sub BuildTable(ByRef table As Object)
        For Each firstLevelItem In FirstLevelItems
            CreateHeading(table, firstLevelItem.Title, _tableWidths, headingBackgroundColour)
            CreateSubHeadings(table, _subHeadings, _tableWidths)
            For Each secondLevelItem In firstLevelItem.SecondLevelItems
                Dim row As New WordTableRow
                ' Unlike the notes appendix, the whole Tag is passed rather than its EntityObject.
                ProcessEntities(row, secondLevelItem.Tag, _tableWidths, Nothing, secondLevelItem.Title)
                ProcessClause(row, secondLevelItem, _tableWidths, True)
                ' The third column is filled by AddBulletedColumn rather than one cell per
                ' description.
                AddBulletedColumn(row, secondLevelItem, _tableWidths)
                AddRowIfNotNothing(table, row)
            Next
        Next

    End Sub

End Class
