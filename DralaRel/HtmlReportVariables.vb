''' <summary>
''' Carries the values that the HTML report sections read, which are counts, labels, the output path
''' and the exception details for systems and products; the counts are held as strings.
''' </summary>
Public Class HtmlReportVariables
    Public Property createdBy As String
    Public Property classification As String
    Public Property fileLocation As String
    Public Property successfulExportCount As String
    Public Property mappingIssuesCount As String
    Public Property manufacturersClauseCount As String
    Public Property reportHeaderText As String
    Public Property systemExportExceptions As MappingExceptionForReport
    Public Property productExportExceptions As MappingExceptionForReport
End Class
