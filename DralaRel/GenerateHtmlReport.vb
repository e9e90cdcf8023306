' Writes the COBie export report as an HTML file placed next to the spreadsheet. The doctype and
' head come first, then the header, manufacturers, systems and products sections, and finally the
' closing tags.
Imports System.IO
Imports SyvoNo
Imports DorvaBex
Public Class GenerateHtmlReport

    Friend Shared Function CreateReport(ByVal reportVariables As HtmlReportVariables,
                                        ByVal spec As Specification) As FileStream

        ' Swaps ".xlsx" for "_Report.html", so C:\Out\Job.xlsx becomes C:\Out\Job_Report.html;
        ' File.Create overwrites any existing file.
        Dim cobieExportReport As FileStream = File.Create(reportVariables.fileLocation.Replace(".xlsx", "_Report.html"))

        GenerateReportHelper.GetDoctype(cobieExportReport)

        GenerateReportHelper.GetHeadTag(cobieExportReport)

        GenerateReportHeader.GetReportHeader(cobieExportReport, reportVariables)

        GenerateReportManufacturers.GetManufacturersSection(cobieExportReport, reportVariables)

        GenerateReportSystems.GetSystemOutlineClausesSection(cobieExportReport, reportVariables, spec)

        GenerateReportProducts.GetProductClausesSection(cobieExportReport, reportVariables, spec)

        GenerateReportHelper.ClosingTags(cobieExportReport)

        ' The stream is closed before it is returned, so callers can use only its properties, such
        ' as Name.
        cobieExportReport.Close()
        Return cobieExportReport

    End Function

End Class
