''' <summary>
''' Appends the report's Manufacturers HTML section, including the successful manufacturer export
''' count from the report variables, to an already-open stream at its current position.
''' </summary>
Public Class GenerateReportManufacturers
    Public Shared Sub GetManufacturersSection(ByRef fileStream As IO.FileStream, variables As HtmlReportVariables)
        Dim bytes As Byte()
        ' GetBytes never adds a byte-order mark, even with True here, so no mark lands mid-file.
        Dim encoding = New System.Text.UTF8Encoding(True)


        ' Doubled quotes become literal quotes in the HTML, and the count is converted to text as
        ' concatenated.
        bytes = encoding.GetBytes("
<div class=""clearfix""></div>
    <div class=""spec-table"">
        <div class=""page-row"">
            <div class=""full-content"">

                <h3>Manufacturers</h3>

                <div class=""paragraph-clause"">
                    <p>These manufacturers are listed on the Contacts sheet.</p>
                    <p class=""right-side""><span class=""clauses-title"">Successful manufacturers export count:</span> <span class=""manufacturer"">" & variables.manufacturersClauseCount & " </span></p>
                </div>
")
        ' The whole section goes out in one write, and the caller keeps the stream open.
        fileStream.Write(bytes, 0, bytes.Length)
    End Sub
End Class
