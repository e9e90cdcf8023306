' Writes the system outline clause part of the HTML export report into the caller's open
' FileStream. It first writes a header with the one-to-one (successful) count and the mapping
' issues count. Only if there are any issues does it open an accordion and write one item per
' non-empty exception list: no mapping, one to many, then unrecognised code. Each item is followed
' by its clause list, sorted by code and then title. Every method reads the same
' reportVariables.systemExportExceptions, and bytes are appended in call order, so the header must
' come first and OpenAccordion must precede CloseAccordion.
Imports JalriVik.Insights
Imports ElteNex.Constants
Imports DorvaBex
Imports NBSSpecificationUtil
Imports ElteNex
Imports System.IO
Imports System.Text
Imports ElteNex.IO
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports FenviTo
Imports NBSLogging
Imports ElteNex.Models
Imports QuadaTix

''' <summary>
''' Only GetSystemOutlineClausesSection is public; every other method is a private step that it
''' calls.
''' </summary>
Public Class GenerateReportSystems

  ''' <summary>
  ''' Get system outline clauses with exceptions from the spec, grouped by exception type, and write them to the HTML report.
  ''' </summary>
  ''' <param name="fileStream">Target HTML file.</param>
  ''' <param name="reportVariables">Report variables.</param>
  Public Shared Sub GetSystemOutlineClausesSection(ByRef fileStream As FileStream, ByVal reportVariables As HtmlReportVariables, ByVal spec As Specification)


    ' The header is written even when there are no exceptions, so the report still shows both
    ' counts, for example "0 clauses".
    SystemHeader(fileStream, reportVariables)

    ' OneToOne clauses are left out of this sum because they exported without a mapping issue.
    Dim exceptionCount As Integer = reportVariables.systemExportExceptions.OneToMany.Count + reportVariables.systemExportExceptions.ValidQUAVOVEX.Count + reportVariables.systemExportExceptions.Unrecognised.Count

    ' we don't want to show a panel for exceptions if we haven'r got any!
    If exceptionCount = 0 Then
      ' Returning here also skips the closing paragraph-clause div at the end, so with no
      ' exceptions the section ends straight after the header.
      Return
    End If

    ' open the accordion section for each mapping exception type
    GenerateReportHelper.OpenAccordion(fileStream)

    ' no mapping found
    If reportVariables.systemExportExceptions.ValidQUAVOVEX.Count > 0 Then SystemValidNBSSection(fileStream, reportVariables, spec)

    ' one to many
    If reportVariables.systemExportExceptions.OneToMany.Count > 0 Then SystemOneToManySection(fileStream, reportVariables, spec)

    ' unrecognised nbs code
    If reportVariables.systemExportExceptions.Unrecognised.Count > 0 Then SystemUnrecognisedSection(fileStream, reportVariables, spec)

    ' close the accordion section for mapping exceptions
    GenerateReportHelper.CloseAccordion(fileStream)

    'close out section
    Dim Str As String = "
                <div class=""paragraph-clause""></div>
"
    ' GetBytes never emits the byte-order mark (only GetPreamble returns it), so appending
    ' mid-file adds no stray BOM bytes.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(Str)

    ' Written after CloseAccordion, so the empty paragraph-clause div follows the accordion.
    fileStream.Write(info, 0, info.Length)

  End Sub

  ''' <summary>
  ''' Write the system outline clauses header.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  Private Shared Sub SystemHeader(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables)
    'get counts
    Dim successfulCount As Int16 = CType(variables.systemExportExceptions.OneToOne.Count, Int16)
    ' The count becomes text with a plural suffix: 1 gives "1 clause", while 0 or 2 give "0
    ' clauses" and "2 clauses".
    Dim successfulText As String = String.Empty
    If successfulCount = 1 Then
      successfulText = successfulCount.ToString & " clause"
    Else
      successfulText = successfulCount.ToString & " clauses"
    End If

    ' The issues count is the same three-list total as exceptionCount. CType to Int16 is checked,
    ' so a total above 32767 raises an OverflowException.
    Dim mappingIssuesCount As Int16 = CType(variables.systemExportExceptions.OneToMany.Count + variables.systemExportExceptions.Unrecognised.Count + variables.systemExportExceptions.ValidQUAVOVEX.Count, Int16)
    ' Follows the same singular/plural rule as successfulText.
    Dim mappingIssuesText As String = String.Empty
    If mappingIssuesCount = 1 Then
      mappingIssuesText = mappingIssuesCount.ToString & " clause"
    Else
      mappingIssuesText = mappingIssuesCount.ToString & " clauses"
    End If

    'write the header
    Dim str As String = "
                <div class=""paragraph-clause"">
                    <div class=""system-outline"">
                        <h2>System outline clauses</h2>
                        <p class=""show-mob"">These clauses are listed on the Type, System & Attribute worksheets. </p>
                        <p class=""right-side""><span class=""clauses-title"">Successful system outline clause export count:</span><span>" & successfulText & "</span> </p>
                    </div>
                    <div>
                        <p class=""hide-mob"">These clauses are listed on the Type, System & Attribute worksheets. </p>

                        <p class=""right-side""><span class=""clauses-title"">Mapping issues count:</span><span>" & mappingIssuesText & " </span></p>
                    </div>
                </div>
"
    ' The whole header goes out in one write, with both counts inserted as plain text.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)
  End Sub

  ''' <summary>
  ''' Write the valid nbs codes table for exceptions.
  ''' </summary>
  ''' <param name="fileStream">File stream for report.</param>
  ''' <param name="variables">Variable class.</param>
  ''' <param name="spec">The specification.</param>
  Private Shared Sub SystemValidNBSSection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' no mapping found
    Dim validNbsCount As Int16 = CType(variables.systemExportExceptions.ValidQUAVOVEX.Count, Int16)
    ' The statement is spliced into the template below, so its markup must match that template.
    Dim validNbsStatement As String = String.Empty

    ' A count of exactly 1 picks singular wording, and anything else picks plural.
    If validNbsCount = 1 Then
      ' The leading "</strong>" closes the strong tag the template opens before the count, and the
      ' "<span>" it opens is closed by the template's "</span>".
      validNbsStatement = validNbsCount.ToString & "</strong> system outline clause has no mapping in Uniclass 2015 " & "<span>For this clause,"
    Else
      validNbsStatement = validNbsCount.ToString & "</strong> system outline clauses have no mapping in Uniclass 2015 " & "<span>For these clauses,"
    End If

    ' The li and p opened here are not closed in this method; the clause list is written next,
    ' inside the p.
    Dim str As String = "
                                                            <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & validNbsStatement & " the Category column will display <em>""No mapping found for this clause in Uniclass 2015""</em> on the Type, System & Attribute worksheets.</span></h2>
                            <p>
                            "

    ' Encodes the fragment as UTF-8 bytes and appends it at the stream's current position.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' do the list
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.systemExportExceptions.ValidQUAVOVEX.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))

  End Sub

  ''' <summary>
  ''' Write the one to many section for exceptions.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  ''' <param name="spec">The specification.</param>
  Private Shared Sub SystemOneToManySection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' one to many
    Dim oneToManyCount As Int16 = CType(variables.systemExportExceptions.OneToMany.Count, Int16)
    ' The statement fills the gap between the template's opening strong tag and its closing span.
    Dim oneToManyStatement As String = String.Empty

    ' Singular wording applies only when exactly one clause has a one-to-many mapping.
    If oneToManyCount = 1 Then
      oneToManyStatement = oneToManyCount.ToString & "</strong> system outline clause has a 1 to many mapping in Uniclass 2015" & "<span>For this clause,"
    Else
      oneToManyStatement = oneToManyCount.ToString & "</strong> system outline clauses have 1 to many mappings in Uniclass 2015" & "<span>For these clauses,"
    End If

    ' Same accordion item layout as the no-mapping section; only the explanatory sentence differs.
    Dim str As String = "
                        <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & oneToManyStatement & " the Category on the Type, System & Attribute worksheets will show every corresponding Uniclass 2015 classification.</span></h2>
                            <p>
                            "

    ' The header bytes must be written before PrintClauseList so the list lands inside the open p.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' The list is passed as a deferred LINQ query, so sorting happens when PrintClauseList
    ' enumerates it. Clauses sharing a QUAVOVEXCode come out ordered by Title.
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.systemExportExceptions.OneToMany.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))
  End Sub

  ''' <summary>
  ''' Write the unrecognised table for exceptouns.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  ''' <param name="spec">The spec.</param>
  Private Shared Sub SystemUnrecognisedSection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' unrecognised nbs code
    Dim unrecognisedCount As Int16 = CType(variables.systemExportExceptions.Unrecognised.Count, Int16)
    ' Built like the other statements: the count, "</strong>", the reason, then an opening span.
    Dim unrecognisedStatement As String = String.Empty

    ' Exactly one clause gives "1 ... clause has an unrecognised NBS code", and 3 gives "3 ...
    ' clauses have unrecognised NBS codes".
    If unrecognisedCount = 1 Then
      unrecognisedStatement = unrecognisedCount.ToString & "</strong> system outline clause has an unrecognised NBS code " & "<span>For this clause,"
    Else
      unrecognisedStatement = unrecognisedCount.ToString & "</strong> system outline clauses have unrecognised NBS codes " & "<span>For these clauses,"
    End If

    ' Unlike the no-mapping item, this text also says why a code may not match the current schema.
    Dim str As String = "
                        <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & unrecognisedStatement & " the classification doesn’t match the current NBS code schema. This can happen if you have user created clauses, or when NBS delete a clause. The Category column will display <em>""No mapping found for this clause in Uniclass 2015""</em> on the Type, System & Attribute worksheets.</span></h2>
                            <p>
                             "

    ' Appended after any earlier accordion items, because sections write in the order the entry
    ' method calls them.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' Uses the same ordering as the other two lists, so all three accordion items read
    ' consistently.
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.systemExportExceptions.Unrecognised.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))
  End Sub
End Class
