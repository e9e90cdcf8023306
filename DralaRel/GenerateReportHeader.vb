' Writes the opening HTML of the COBie export report: the body tag, a logo header, the report
' title with caller-supplied text, and a user-info block with the creator, classification, file
' location and the two export counts. Values from HtmlReportVariables are joined straight into the
' markup. Each image path joins the COBie resources setting with a fixed relative path. The bytes
' go in at the stream's current position, so anything that must come before the body has to be
' written first.
Imports ElteNex
Imports System.Text

Public Class GenerateReportHeader

    Public Shared Sub GetReportHeader(ByRef fileStream As IO.FileStream, variables As HtmlReportVariables)

        ' Passing True to UTF8Encoding only affects GetPreamble; GetBytes emits no byte order
        ' mark, so none appears partway through the report.
        Dim info As Byte() = New UTF8Encoding(True).GetBytes(
            "
<body>
    <div class=""colour-strip""></div>
    <div class=""header"">
        <div class=""page-row"">
            <div class=""header-logo"">
                <img src= """ + IO.Path.Combine(Settings.OnlineResourceSettings.COBieResources, "ReportResources\quavovex-create-logo.svg") + """> 
            </div>
        </div>
    </div>
    <div class=""page-row"">
        <div class=""intro"">
            <div class=""spec-title"">
                <h3>COBie Export Report</h3>
                <p>" + variables.reportHeaderText + " </p>
                <a href=""http://www.specsupport.example/support/product/create/help/ExportToCobieReport.aspx"" target=""_blank"">Understanding this report</a>
                <hr>
            </div>
        </div>
    </div>
    <div class=""page-row"">
        <div class=""user-info"">
            <ul>
                <li><span>Created by:</span> " + variables.createdBy + "</li>
                <li><span>Classification:</span> " + variables.classification + "</li>
                <li><span>File location:</span>
                    <a href=""""><img src=""" + IO.Path.Combine(Settings.OnlineResourceSettings.COBieResources, "ReportResources\Excel-icon.png") + """>" + variables.fileLocation + "</a>
                </li>
            </ul>
            <ul class=""right"">
                <li><span class=""clauses-title"">Successful export count:</span><span>" + variables.successfulExportCount + "</span></li>
                <li><span class=""clauses-title"">Mapping issues count:</span><span>" + variables.mappingIssuesCount + " </span></li>

            </ul>
        </div>
    </div>
")
        ' The whole fragment is written in one call.
        fileStream.Write(info, 0, info.Length)

    End Sub

End Class
