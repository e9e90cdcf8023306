' Builds an HTML report of an SMO clause import and shows it in a form that hosts a web browser.
' The constructor navigates the browser to a boilerplate HTML file under the startup folder's
' Resources\SMO directory. Each shared builder creates a form, fills its text fields, builds table
' rows from the ImportReport and puts them into the browser's document text in place of
' placeholders such as #bodyText#. When a load completes, DocumentLoaded shows the form as a modal
' dialog if it is not already visible.
Imports System.Text
Imports System.Web

Partial Public Class frmSMOImportReport

    Sub New()

        InitializeComponent()
        Me.Text = Application.ProductName()
        ' The browser stays hidden until a builder has filled in the placeholders and sets it
        ' visible.
        resultsBrowser.Visible = False
        ' The handler is attached before Navigate so the completion of that load is handled.
        AddHandler resultsBrowser.DocumentCompleted, AddressOf DocumentLoaded

        ' The boilerplate must contain the placeholders the builders replace, or their Replace
        ' calls leave the text unchanged.
        Dim reportHtml = Application.StartupPath & "\Resources\SMO\SpecGenBoilerplate.html"
        resultsBrowser.Navigate("file:///" & reportHtml)
    End Sub

    ''' <summary>
    ''' Only #bodyText# is replaced here, so any #headerFigures# or #fullPath# in the boilerplate is
    ''' left as literal text.
    ''' </summary>
    Public Shared Sub InitialiseFailedClausesReport(report As Smo.SmoImporter.ImportReport)

        Dim smoReport As New frmSMOImportReport()
        smoReport.descriptionText.Text = report.ErrorMessage

        Dim sb As New StringBuilder("<table><tr><td>Title</td><td>Notation</td><td>Fail reason</td></tr>")

        For Each unsuccessfulClause In report.UnsuccessfulClauses
            ' The fail reason column shows the text from GetTextforFailReason.
            sb.AppendFormat("<tr><td>{0}</td><td>{1}</td><td>{2}</td></tr>", EncodeText(unsuccessfulClause.Title), EncodeText(unsuccessfulClause.Notation), smoReport.GetTextforFailReason(unsuccessfulClause.HasFailedReason))
        Next

        sb.Append("</table>")
        smoReport.resultsBrowser.DocumentText = smoReport.resultsBrowser.DocumentText.Replace("#bodyText#", sb.ToString())
        smoReport.resultsBrowser.Visible = True

    End Sub

    Public Shared Sub InitialiseSuccessReport(report As Smo.SmoImporter.ImportReport)

        Dim smoReport As New frmSMOImportReport()
        ' These values are HTML-decoded rather than encoded because they go into form controls,
        ' not into the HTML.
        smoReport.descriptionText.Text = HttpUtility.HtmlDecode(report.ProjectTitle)
        smoReport.referencetext.Text = HttpUtility.HtmlDecode(report.Reference)

        Dim sb As New StringBuilder()

        For Each successfulClause In report.SuccessfulClauses

            ' Rows are added in a fixed order: successes, then warnings, then failures, with
            ' classes _0, _1 and _2 respectively.
            sb.Append("<tr class=""_0"">")
            ' Without a ParentTitle, the reference cell reads "Notation UniclassTitle Suffix".
            ' With one, it adds a line above. For example, parent "A" with suffix "1" and clause
            ' "N", "U", "S" gives "A 1<br />N U S".
            sb.Append(String.Format("<td class=""tdName"">{0}</td><td class=""tdReference"">{1}</td><td class=""OK"" id=""imageCenter""><img width=""16"" height=""16"" src=""{2}\images\green_icon.png"" /></td>",
                                    EncodeText(successfulClause.Title), IIf(String.IsNullOrEmpty(successfulClause.ParentTitle), EncodeText(successfulClause.Notation & " " & successfulClause.UniclassTitle & " " & successfulClause.Suffix), EncodeText(successfulClause.ParentTitle & " " & successfulClause.ParentSuffix) & "<br />" & EncodeText(successfulClause.Notation & " " & successfulClause.UniclassTitle & " " & successfulClause.Suffix)), Application.StartupPath & "\Resources\SMO"))
            sb.Append("</tr>")

        Next


        ' Each warning is indexed at 0 and 1: the first is the reference text and the second is
        ' shown in italics beneath it.
        If (report.Warnings.Count > 0) Then
            For Each warning In report.Warnings

                sb.Append("<tr class=""_1"">")
                sb.Append(String.Format("<td class=""tdName"">&nbsp;</td><td class=""tdReference"">{0}<div><em>{1}</em></div></td><td class=""Warning"" id=""imageCenter""><img width=""16"" height=""16"" src=""{2}\images\amber_icon.png"" /></td>",
                                        EncodeText(warning(0)), EncodeText(warning(1)), Application.StartupPath & "\Resources\SMO"))
                sb.Append("</tr>")

            Next
        End If

        If report.UnsuccessfulClauses.Count > 0 Then
            For Each unsuccessfulClause In report.UnsuccessfulClauses
                sb.Append("<tr class=""_2"">")
                ' Failed rows leave out Suffix and ParentSuffix. The fail reason text is inserted
                ' without encoding, and it comes from GetTextforFailReason's fixed strings.
                sb.Append(String.Format("<td class=""tdName"">{0}<div>{1}</div></td><td class=""tdReference"">{2}</td><td class=""Error"" id=""imageCenter""><img width=""16"" height=""16"" src=""{3}\images\red_icon.png"" /></td>", EncodeText(unsuccessfulClause.Title), smoReport.GetTextforFailReason(unsuccessfulClause.HasFailedReason), IIf(String.IsNullOrEmpty(unsuccessfulClause.ParentTitle), EncodeText(unsuccessfulClause.Notation & " " & unsuccessfulClause.UniclassTitle), EncodeText(unsuccessfulClause.ParentTitle) & "<br />" & EncodeText(unsuccessfulClause.Notation & " " & unsuccessfulClause.UniclassTitle)), Application.StartupPath & "\Resources\SMO"))
                sb.Append("</tr>")
            Next
        End If

        ' The three summary cells hold the counts, so 12 successes, 2 warnings and 1 failure give
        ' "<td>12</td><td>2</td><td>1</td>".
        Dim strHeaderFigures = String.Format("<td>{0}</td><td>{1}</td><td>{2}</td>", report.SuccessfulClauses.Count, report.Warnings.Count, report.UnsuccessfulClauses.Count)
        Dim resultsBody = sb.ToString()

        Dim reportHtml = smoReport.resultsBrowser.DocumentText.Replace("#bodyText#", resultsBody)
        reportHtml = reportHtml.Replace("#headerFigures#", strHeaderFigures)
        ' This lets the boilerplate refer to files in the resources folder by absolute path.
        reportHtml = reportHtml.Replace("#fullPath#", Application.StartupPath & "\Resources\SMO")

        smoReport.resultsBrowser.DocumentText = reportHtml

        smoReport.resultsBrowser.Visible = True

    End Sub

    ''' <summary>
    ''' Both Success and any value not listed return an empty string, so the fail reason cell ends
    ''' up blank.
    ''' </summary>
    Public Function GetTextforFailReason(reason As Smo.SmoImporter.ImportReport.ClauseInfo.FailReason) As String
        Select Case reason
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.CouldntDownloadClause
                Return "The clause could not be downloaded"
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.NoChildren
                Return "The system/assembly had no child products"
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.NoParent
                Return "The clause had no parent system"
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.NoUniclassNotationProvided
                Return "There was no UniClass2 notation provided"
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.Delisted
                Return "This product has been delisted so could not be imported"
            Case Smo.SmoImporter.ImportReport.ClauseInfo.FailReason.Success
                Return String.Empty
        End Select

        Return String.Empty

    End Function

    Private Shared Function EncodeText(value As Object) As String
        ' Decoding before encoding keeps already-encoded input from being encoded twice: "A &amp;
        ' B" becomes "A & B" and then "A &amp; B" again.
        Return HttpUtility.HtmlEncode(HttpUtility.HtmlDecode(Convert.ToString(value)))
    End Function

    Private Sub DocumentLoaded(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        ' Later loads, such as those started by setting DocumentText, raise DocumentCompleted
        ' again. This check keeps ShowDialog from being called on a form that is already showing.
        If Not Me.Visible Then
            ShowDialog()
        End If
    End Sub
End Class
