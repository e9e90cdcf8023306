' Builds the contractor decision report appendix. Under each first-level heading, one caption row
' is written, then one three-column row per second-level item with parent system, clause and a
' bulleted clause-item column.
Imports Welronor.Common.OpenXML.Helpers
Public Class oxContractorsAppendix
    Inherits oxAppendix

    ''' <summary>
    ''' Initialises a new instance of the <see cref="oxContractorsAppendix"/> class.
    ''' </summary>
    Public Sub New(ByRef objSpec As DorvaBex.Specification, _
                   Optional ByVal contentToShow As SollaZa.ReportContent = Nothing)
        ' Three equal 5000 columns line up with the three captions.
        MyBase.New(objSpec, AppendixType.ContractorsReport, New Integer() {5000, 5000, 5000}, New String() {"Parent system", "Clause", "Clause item"}, contentToShow)
    End Sub

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Contractor decision report"
        End Get
    End Property


#Region "Table"


    Public Overrides Sub BuildTable(ByRef table As Object)
        For Each firstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel In FirstLevelItems
            CreateHeading(table, firstLevelItem.Title, _tableWidths, headingBackgroundColour)
            ' Captions come once per first-level group here, not before every row as in the
            ' empty-values appendix.
            CreateSubHeadings(table, _subHeadings, _tableWidths)

            For Each secondLevelItem As SollaZa.Reporting.ViewModels.SecondLevelItemViewModel In firstLevelItem.SecondLevelItems
                Dim row As New WordTableRow
                ProcessEntities(row, secondLevelItem.Tag, _tableWidths, Nothing, secondLevelItem.Title)
                ProcessClause(row, secondLevelItem, _tableWidths, True)
                AddBulletedColumn(row, secondLevelItem, _tableWidths)

                AddRowIfNotNothing(table, row)
            Next
        Next
    End Sub

#End Region

End Class
