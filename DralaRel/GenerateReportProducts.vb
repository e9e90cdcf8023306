Imports DorvaBex
Imports NBSSpecificationUtil
Imports ElteNex.Constants
Imports ElteNex.Models
Imports ElteNex
Imports JalriVik.Insights
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Fields
Imports ElteNex.IO
Imports SollaZa
Imports SyvoNo
Imports FenviTo
Imports NBSLogging
Imports QuadaTix
Imports System.Windows.Forms

''' <summary>
''' Writes the product-clause part of the HTML report. Every method appends to the shared stream,
''' so the call order is the order on the page.
''' </summary>
Public Class GenerateReportProducts

  ''' <summary>
  ''' Get product clauses with exceptions from the spec, grouped by exception type, and write them to the HTML report.
  ''' </summary>
  ''' <param name="fileStream">Target HTML file.</param>
  ''' <param name="reportVariables">Report variables.</param>
  Public Shared Sub GetProductClausesSection(ByRef fileStream As FileStream, ByVal reportVariables As HtmlReportVariables, ByVal spec As Specification)


    ' The header is written before the early return, so the success and issue counts show even
    ' when nothing failed.
    ProductHeader(fileStream, reportVariables)

    ' OneToOne is left out because those clauses mapped successfully. The sub-sections below are
    ' written as no mapping, one to many, then unrecognised.
    Dim exceptionCount As Integer = reportVariables.productExportExceptions.OneToMany.Count + reportVariables.productExportExceptions.ValidQUAVOVEX.Count + reportVariables.productExportExceptions.Unrecognised.Count

    ' we don't want to show a panel for exceptions if we haven'r got any!
    If exceptionCount = 0 Then
      ' Returning here writes no accordion at all, so no OpenAccordion call is left without its
      ' CloseAccordion.
      Return
    End If

    ' open the accordion section for each mapping exception type
    GenerateReportHelper.OpenAccordion(fileStream)


    ' no mapping found
    If reportVariables.productExportExceptions.ValidQUAVOVEX.Count > 0 Then ProductValidNBSSection(fileStream, reportVariables, spec)

    ' one to many
    If reportVariables.productExportExceptions.OneToMany.Count > 0 Then ProductOneToManySection(fileStream, reportVariables, spec)

    ' unrecognised NBS code
    If reportVariables.productExportExceptions.Unrecognised.Count > 0 Then ProductUnrecognisedSection(fileStream, reportVariables, spec)


    ' close the accordion section for mapping exceptions
    GenerateReportHelper.CloseAccordion(fileStream)

  End Sub

  ''' <summary>
  ''' Write the one to many section for exceptions.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  ''' <param name="spec">The specification.</param>
  Private Shared Sub ProductOneToManySection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' one to many
    Dim oneToManyCount As Int16 = CType(variables.productExportExceptions.OneToMany.Count, Int16)
    Dim oneToManyStatement As String = String.Empty

    ' The cast to Int16 throws OverflowException above 32767 clauses while integer overflow
    ' checks are on. A count of 0 would take the plural branch, though the caller only comes
    ' here when the list is non-empty.
    If oneToManyCount = 1 Then
      ' This text closes the strong element opened in the template and opens the span element
      ' the template closes. For example, 3 gives "3 product clauses have 1 to many mappings" in
      ' bold, followed by "For these clauses, the Category ..." inside the span.
      oneToManyStatement = oneToManyCount.ToString & "</strong> product clause has a 1 to many mapping in Uniclass 2015" & "<span>For this clause,"
    Else
      oneToManyStatement = oneToManyCount.ToString & "</strong> product clauses have 1 to many mappings in Uniclass 2015" & "<span>For these clauses,"
    End If

    ' The list item and paragraph are left unclosed in this string, and the clause list written
    ' next follows inside the paragraph.
    Dim str As String = "
                        <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & oneToManyStatement & " the Category on the Type & Attribute worksheets will show every corresponding Uniclass 2015 classification.</span></h2>
                            <p>
                            "

    ' The True argument only sets the encoder's preamble. GetBytes never adds a byte order mark,
    ' so none appears mid-file.
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' do the list
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.productExportExceptions.OneToMany.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))
  End Sub

  ''' <summary>
  ''' Write the unrecognised table for exceptouns.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  ''' <param name="spec">The spec.</param>
  Private Shared Sub ProductUnrecognisedSection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' unrecognised nbs code
    Dim unrecognisedCount As Int16 = CType(variables.productExportExceptions.Unrecognised.Count, Int16)
    Dim unrecognisedStatement As String = String.Empty

    If unrecognisedCount = 1 Then
      ' Same strong-and-span pairing as the one-to-many text, and the template closes both.
      unrecognisedStatement = unrecognisedCount.ToString & "</strong> product clause has an unrecognised NBS code " & "<span>For this clause,"
    Else
      unrecognisedStatement = unrecognisedCount.ToString & "</strong> product clauses have unrecognised NBS codes " & "<span>For these clauses,"
    End If

    Dim str As String = "
                        <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & unrecognisedStatement & " the classification doesn’t match the current NBS code schema. This can happen if you have user created clauses, or when NBS delete a clause. The Category column will display <em>""No mapping found for this clause in Uniclass 2015""</em> on the Type & Attribute worksheets.</span></h2>
                            <p>
                             "

    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' Sorted by NBS code, then by title, so clauses sharing a code keep a fixed order.
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.productExportExceptions.Unrecognised.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))
  End Sub

  ''' <summary>
  ''' Write the valid nbs codes table for exceptions.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  ''' <param name="spec">The spec.</param>
  Private Shared Sub ProductValidNBSSection(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables, spec As Specification)
    ' no mapping found
    Dim validNbsCount As Int16 = CType(variables.productExportExceptions.ValidQUAVOVEX.Count, Int16)
    Dim validNbsStatement As String = String.Empty

    If validNbsCount = 1 Then
      validNbsStatement = validNbsCount.ToString & "</strong> product clause has no mapping in Uniclass 2015 " & "<span>For this clause,"
    Else
      validNbsStatement = validNbsCount.ToString & "</strong> product clauses have no mapping in Uniclass 2015 " & "<span>For these clauses,"
    End If

    Dim str As String = "
                                                            <li>
                            <input type=""checkbox"" checked>
                            <i></i>
                            <h2><strong>" & validNbsStatement & " the Category column will display <em>""No mapping found for this clause in Uniclass 2015""</em> on the Type & Attribute worksheets.</span></h2>
                            <p>
                            "

    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)

    ' do list
    GenerateReportHelper.PrintClauseList(fileStream, spec, variables.productExportExceptions.ValidQUAVOVEX.OrderBy(Function(x) x.QUAVOVEXCode).ThenBy(Function(x) x.Title))
  End Sub

  ''' <summary>
  ''' Write the product clauses header.
  ''' </summary>
  ''' <param name="fileStream">The file stream.</param>
  ''' <param name="variables">Variables from HtmlReportVariables class.</param>
  Private Shared Sub ProductHeader(ByRef fileStream As FileStream, ByVal variables As HtmlReportVariables)
    ' get the counts for the header
    Dim successfulCount As Int16 = CType(variables.productExportExceptions.OneToOne.Count, Int16)
    Dim successfulText As String = String.Empty
    Dim mappingIssuesText As String = String.Empty

    ' Zero also takes the plural branch, giving "0 clauses" when no product clause mapped.
    If successfulCount = 1 Then
      successfulText = successfulCount.ToString & " clause"
    Else
      successfulText = successfulCount.ToString & " clauses"
    End If

    ' This is the sum of the three exception lists, the same total that decides whether the
    ' accordion is written. Above 32767 the Int16 cast throws.
    Dim mappingIssuesCount As Int16 = CType(variables.productExportExceptions.OneToMany.Count + variables.productExportExceptions.Unrecognised.Count + variables.productExportExceptions.ValidQUAVOVEX.Count, Int16)

    If mappingIssuesCount = 1 Then
      mappingIssuesText = mappingIssuesCount.ToString & " clause"
    Else
      mappingIssuesText = mappingIssuesCount.ToString & " clauses"
    End If

    ' write the header
    Dim str As String = "
                <div class=""paragraph-clause"">
                    <div class=""product-outline"">
                        <h2>Product clauses</h2>
                        <p class=""show-mob"">These clauses are listed on the Type & Attribute worksheets. </p>
                        <p class=""right-side""><span class=""clauses-title"">Successful product clause export count:</span><span>" & successfulText & " </span></p>
                    </div>
                    <div>
                        <p class=""hide-mob"">These clauses are listed on the Type & Attribute worksheets. </p>
                        <p class=""right-side""><span class=""clauses-title"">Mapping issues count:</span><span>" & mappingIssuesText & " </span></p>
                    </div>
                </div>
"
    Dim info As Byte() = New UTF8Encoding(True).GetBytes(str)
    fileStream.Write(info, 0, info.Length)
  End Sub
End Class
