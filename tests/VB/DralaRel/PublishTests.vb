Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports DorvaBex
Imports DralaRel
Imports OfficeOpenXml

Namespace DralaRelTests

    ''' <summary>Publishing and exporting a job through the part's own exporters.</summary>
    <Collection("DorvaBex job files")>
    Public Class PublishTests
        Inherits JobTestBase
        Implements IClassFixture(Of StandInServer)

        ''' <summary>
        ''' COBie: the clauses become rows of the template that the server hands out, their codes are
        ''' mapped to Uniclass through the mapping service, and the HTML report lands beside the workbook.
        ''' </summary>
        <Fact>
        Public Sub CobieExportWritesTheWorkbookAndItsReport()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            spec.SaveListManager.SaveAll(Nothing)
            Dim target As String = Path.Combine(_folder, "cobie.xlsx")

            Dim exporter As New ExportToCobie(spec, spec.URL, New ContentManager(), New TestListener(target),
                                              spec.GetClauseNotationsForCobieExport(), "token", spec.GetUserCreatedClauses().ToList())
            Dim serverError As String = Nothing
            Dim failure As Exception
            Using answers As New FormAnswers()
                answers.Answer(Of ExportToCobieForm)(Sub(form)
                                                         form.CreatedByTxt.Text = "Tester"
                                                         form.OkBtn.PerformClick()
                                                     End Sub)
                ' A failed mapping call shows the server error box: close it, so the test fails instead of waiting on it.
                answers.Answer(Of ElteNex.QUAVOVEXGenericMessageBox)(Sub(box)
                                                                       serverError = box.Title
                                                                       box.Close()
                                                                   End Sub)
                failure = Record.Exception(Sub() RunExport(AddressOf exporter.Export))
            End Using
            Assert.True(serverError Is Nothing, serverError)
            Assert.Null(failure)

            Using package As New ExcelPackage(New FileInfo(target))
                Dim typeSheet = package.Workbook.Worksheets("Type")
                Dim cells = typeSheet.Cells(typeSheet.Dimension.Address).Select(Function(c) CStr(c.Value)).ToList()
                Assert.Contains(cells, Function(v) v IsNot Nothing AndAlso v.Contains(clause.Title))
            End Using
            Dim report = File.ReadAllText(Path.Combine(_folder, "cobie_Report.html"))
            Assert.Contains("Tester", report)
            spec.Close()
        End Sub

        ''' <summary>
        ''' COBie with Uniclass: a clause that two systems of one title name is reported under that
        ''' title, and the export goes on.
        ''' </summary>
        <Fact>
        Public Sub CobieExportReportsAClauseOfTwoSystemsOfOneTitle()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = SystemEntity.CreateNewEntity(spec)
            system.Title = "Roof system"
            system.GuidanceID = "A_B_C_06"
            system.PrimaryClassificationItemID = spec.GetClassificationItemByNotation("A_B_C").ClassificationItemID
            system.Add(True, Nothing, SaveListItemType.Structural)
            Dim systemItem = Keyword.CreateKeyword(spec)
            systemItem.ParentEntityID = system.EntityID
            systemItem.KeywordName = "Performance"
            systemItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
            systemItem.KeywordType = Keyword.KeywordTypes.Relational
            systemItem.SortOrder = 1
            systemItem.Add(False, Nothing, SaveListItemType.Structural)
            KeywordLinkInfo.CreateKeywordLinkInfo(systemItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
            Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)
            spec.SaveListManager.SaveAll(Nothing)
            Dim target As String = Path.Combine(_folder, "cobie.xlsx")

            Dim exporter As New ExportToCobie(spec, spec.URL, New ContentManager(), New TestListener(target),
                                              spec.GetClauseNotationsForCobieExport(), "token", spec.GetUserCreatedClauses().ToList())
            Dim failure As Exception
            Using answers As New FormAnswers()
                answers.Answer(Of ExportToCobieForm)(Sub(form)
                                                         form.UniclassSelected.Checked = True
                                                         form.OkBtn.PerformClick()
                                                     End Sub)
                failure = Record.Exception(Sub() RunExport(AddressOf exporter.Export))
            End Using
            Assert.Null(failure)
            Dim report = File.ReadAllText(Path.Combine(_folder, "cobie_Report.html"))
            Assert.Contains("Roof performance</br><span class=""used-by"">Used by:", report)
            Assert.Contains("Roof system", report.Substring(report.IndexOf("Used by:")))
            spec.Close()
        End Sub

        ''' <summary>PDF: the worker of "Create PDF" writes a PDF whose text holds the job's clauses.</summary>
        <Fact>
        Public Sub PdfHoldsTheJobsClauses()
            ' The PDF route reports to the telemetry, which takes its key from the program's configuration.
            Dim config = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            config.Root.Element("appSettings").Add(<add key="InstrumentationKey" value=<%= ElteNexTests.ConfiguredDomain.TELEMETRY_KEY %>/>)
            ' The search index's library starts in this domain first (see ClauseImportTests), indexing content.
            Dim first = NewJob("first.spex")
            AddSectionWithClause(first)
            first.Close()
            Dim text = ElteNexTests.ConfiguredDomain.Run(Of String)(config.ToString(), AddressOf PublishPdf)
            Assert.Contains("Roof performance", text)
            Assert.Contains("Item 2 : Value 2", text)
        End Sub

        Private Shared Function PublishPdf() As String
            Using test As New PublishTests()
                Dim spec = test.NewJob()
                AddSectionWithClause(spec)
                Dim target As String = Path.Combine(test._folder, "job.pdf")
                Dim boxes = test.Publish(spec, Sub(m, l) m.CreatePDF(l.Worker, New DoWorkEventArgs(New Object() {l, target})), target)
                spec.Close()
                Return String.Join(vbLf, boxes) & PdfText(target)
            End Using
        End Function

        ''' <summary>The words the PDF's pages show, read through each font's map from glyphs to characters.</summary>
        Private Shared Function PdfText(file As String) As String
            Dim text As New Text.StringBuilder
            Using pdf = PdfSharpCore.Pdf.IO.PdfReader.Open(file, PdfSharpCore.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
                For Each page In pdf.Pages
                    Dim fonts = page.Resources.Elements.GetDictionary("/Font")
                    Dim glyphs As Dictionary(Of String, Char) = Nothing
                    Dim content = Encoding.ASCII.GetString(page.Contents.CreateSingleContent().Stream.UnfilteredValue)
                    For Each op As Match In Regex.Matches(content, "(/\w+) [\d.]+ Tf|<(\w+)> Tj")
                        If op.Groups(1).Success Then
                            Dim cmap = Encoding.ASCII.GetString(fonts.Elements.GetDictionary(op.Groups(1).Value).Elements.GetDictionary("/ToUnicode").Stream.UnfilteredValue)
                            glyphs = Regex.Matches(cmap, "<(\w{4})><\w{4}><(\w{4})>").Cast(Of Match).ToDictionary(Function(m) m.Groups(1).Value, Function(m) ChrW(Convert.ToInt32(m.Groups(2).Value, 16)))
                        Else
                            For i = 0 To op.Groups(2).Length - 4 Step 4
                                text.Append(glyphs(op.Groups(2).Value.Substring(i, 4)))
                            Next
                            text.Append(" "c)
                        End If
                    Next
                Next
            End Using
            Return text.ToString()
        End Function

        ''' <summary>RTF and the text formats: each writes the job's sections and clauses in its own layout.</summary>
        <Theory>
        <InlineData(modCommon.ExportType.RTF, "job.rtf", "{ 310 } { Roof performance }")>
        <InlineData(modCommon.ExportType.CSV, "job.csv", """A-B-C/310/"",""A-B-C/310"","""",""Item 2"",""Value 2""")>
        <InlineData(modCommon.ExportType.AutoDeskRevit, "job.txt", "A-B-C/310" & vbTab & "Roof performance" & vbTab & "A-B-C")>
        <InlineData(modCommon.ExportType.Bentley, "job.spc", "A-B-C/310*Roof performance")>
        <InlineData(modCommon.ExportType.Nemetschek, "job.txt", vbTab & "A-B-C Roofs" & vbTab & "A-B-C/310 Roof performance")>
        <InlineData(modCommon.ExportType.CostTracking, "job.sdlx", "visKey=""A-B-C"" title=""310 Roof performance""")>
        Public Sub ExportWritesTheJobInItsFormat(type As modCommon.ExportType, name As String, expected As String)
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            Dim target As String = Path.Combine(_folder, name)
            Dim boxes = Export(spec, type, target)
            Assert.All(boxes, Sub(b) Assert.StartsWith("Specification succesfully exported", b))
            Assert.Contains(expected, File.ReadAllText(target))
        End Sub

        ''' <summary>The keynote formats: a clause parked in the work section editor is left out, as the other formats leave it.</summary>
        <Theory>
        <InlineData(modCommon.ExportType.AutoDeskRevit, "job.txt")>
        <InlineData(modCommon.ExportType.Bentley, "job.spc")>
        Public Sub KeynoteExportLeavesOutAParkedClause(type As modCommon.ExportType, name As String)
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            AddClauseWithoutItems(spec) ' left shown, so the work section is written
            Dim om As New QuataLix.clsOMManger(spec, Nothing)
            om.InitForWorkSection(spec.GetClassificationItemByNotation("A_B_C"))
            Assert.True(om.SetEntityStatus(spec.CacheAccessor.Read(Of SystemPerformanceEntity)().Single(Function(c) c.Title = "Roof performance").EntityID.ToString(), Entity.EntityStatus.Parked))
            spec.SaveListManager.SaveAll(Nothing)
            Dim target As String = Path.Combine(_folder, name)
            Dim boxes = Export(spec, type, target)
            Assert.All(boxes, Sub(b) Assert.StartsWith("Specification succesfully exported", b))
            Dim text = File.ReadAllText(target)
            Assert.Contains("Roof drainage", text)
            Assert.DoesNotContain("Roof performance", text)
        End Sub

        ''' <summary>Schedules: each of the job's schedules becomes a CSV file in the chosen folder.</summary>
        <Fact>
        Public Sub ScheduleExportWritesEachScheduleAsCsv()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            ' A schedule's columns are its clauses' items by their content ids.
            For Each kw In clause.GetKeywords().Where(Function(k) k.QUAVOVEXKeywordID Is Nothing) : kw.QUAVOVEXKeywordID = "KW_" & kw.KeywordName : Next
            Dim schedule = DorvaBex.Schedule.CreateSchedule(spec, DorvaBex.Schedule.ScheduleTypes.Product)
            schedule.Title = "Roof schedule"
            schedule.Add(False, Nothing, SaveListItemType.Structural)
            ScheduleLinkInfo.CreateScheduleLinkInfo(clause, schedule).Add(False, Nothing, SaveListItemType.Structural)
            spec.SaveListManager.SaveAll(Nothing)
            ' The folder is then opened in the desktop's file manager, which is not found here (a box says so).
            Export(spec, modCommon.ExportType.ScheduleCSV, Path.Combine(_folder, "x"))
            Assert.Contains("Item 2,Value 2", File.ReadAllText(Path.Combine(_folder, "jobRoof_schedule.csv")))
        End Sub

        ''' <summary>
        ''' Print: a horizontal schedule of the job heads an item's sub-items with one band, and a
        ''' sub-item's own sub-items with a band in the row below.
        ''' </summary>
        <Fact>
        Public Sub PrintedHorizontalScheduleBandsEachHeadingOverItsSubItems()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim parent = clause.GetKeywords().Single(Function(k) k.KeywordName = "Item 1")
            For Each name In {"Colour", "Red", "Blue"}
                Dim kw = Keyword.CreateKeyword(spec)
                kw.ParentEntityID = clause.EntityID
                kw.ParentKeywordID = parent.KeywordID
                kw.KeywordName = name
                kw.KeywordValue = "<Txt>" & name & "</Txt>"
                kw.KeywordType = Keyword.KeywordTypes.UserAuthored
                kw.Add(False, Nothing, SaveListItemType.Structural)
                If name = "Colour" Then parent = kw
            Next
            For Each kw In clause.GetKeywords().Where(Function(k) k.QUAVOVEXKeywordID Is Nothing) : kw.QUAVOVEXKeywordID = "KW_" & kw.KeywordName : Next
            Dim schedule = DorvaBex.Schedule.CreateSchedule(spec, DorvaBex.Schedule.ScheduleTypes.Product)
            schedule.Title = "Roof schedule"
            schedule.IsVertical = False
            schedule.Add(False, Nothing, SaveListItemType.Structural)
            ScheduleLinkInfo.CreateScheduleLinkInfo(clause, schedule).Add(False, Nothing, SaveListItemType.Structural)
            spec.SaveListManager.SaveAll(Nothing)
            Dim table As MigraDocCore.DocumentObjectModel.Tables.Table = Nothing
            Publish(spec, Sub(m, l)
                              ContentManager.SharedManager.SchedulesIncluded = True
                              AddHandler l.Worker.ProgressChanged, Sub(s, a)
                                                                       If CType(a.UserState, String())(1) = "Printing…" Then table = Application.OpenForms.OfType(Of frmPreview).Single().docPreview.Document.LastSection.Elements.OfType(Of MigraDocCore.DocumentObjectModel.Tables.Table)().Single()
                                                                   End Sub
                              m.CreatePrintedVersion(l.Worker, New DoWorkEventArgs(New Object() {l, New System.Drawing.Printing.PrinterSettings With {.PrintToFile = True, .PrintFileName = Path.Combine(_folder, "job.prn")}}))
                          End Sub)
            spec.Close()
            Dim merges = Function(row As Integer) Enumerable.Range(0, table.Columns.Count).Select(Function(c) table.Rows(row).Cells(c).MergeRight).Where(Function(n) n > 0)
            Assert.Equal({2}, merges(0))
            Assert.Equal({1}, merges(1))
        End Sub

        ''' <summary>Word: the export writes a .docx that Open XML reads back, holding the job's clauses, each bookmark with an id of its own.</summary>
        <Fact>
        Public Sub WordExportWritesADocumentOpenXmlReadsBack()
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            Dim target As String = Path.Combine(_folder, "job.docx")
            Assert.Empty(Export(spec, modCommon.ExportType.Docx, target))
            Using doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(target, False)
                Dim text = doc.MainDocumentPart.Document.InnerText
                Assert.Contains("310 Roof performance", text)
                Assert.Contains("Item 2: Value 2", text)
                Dim ids = doc.MainDocumentPart.Document.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.BookmarkStart)().Select(Function(b) b.Id.Value).ToList()
                Assert.Equal(ids.Distinct(), ids)
            End Using
        End Sub

        ''' <summary>
        ''' Print: the worker lays the job's pages out in the hidden preview and hands its renderer to
        ''' the printer; the preview goes once the pages are sent. No printer is installed here, so the
        ''' print system refuses, as the box says; where one is, the pages go to the file.
        ''' </summary>
        <Fact>
        Public Sub PrintLaysOutTheJobsPagesAndSendsThemToThePrinter()
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            Dim target As String = Path.Combine(_folder, "job.prn")
            Dim settings As New System.Drawing.Printing.PrinterSettings With {.PrintToFile = True, .PrintFileName = target}
            Dim pages As Integer = -1
            Dim boxes = Publish(spec, Sub(m, l)
                                          ' The pages the preview holds as the worker reports that it prints.
                                          AddHandler l.Worker.ProgressChanged, Sub(s, a)
                                                                                   If CType(a.UserState, String())(1) = "Printing…" Then pages = Application.OpenForms.OfType(Of frmPreview).Single().docPreview.PageCount
                                                                               End Sub
                                          m.CreatePrintedVersion(l.Worker, New DoWorkEventArgs(New Object() {l, settings}))
                                      End Sub)
            spec.Close()
            Dim previews = Application.OpenForms.OfType(Of frmPreview).ToList()
            previews.ForEach(Sub(p) p.Close())
            Assert.Equal(2, pages)
            Assert.Empty(previews)
            Assert.True(File.Exists(target) OrElse boxes.Single().Contains("No printers are installed"), String.Join(vbLf, boxes))
        End Sub

        ''' <summary>
        ''' The publish settings: set on the publish tab of the running program, they are in the job file
        ''' once the backstage's Save has run, and are read back when the job opens again.
        ''' </summary>
        <Fact>
        Public Sub PublishSettingsAreSavedWithTheJobAndReadBack()
            Dim spec = NewJob()
            Dim strSaved As String = Nothing
            Dim strResult = NavigatorJobTests.InMainWindow(spec,
                Function(frm, controller, answers)
                    frm.Office2007StartButton1.RaiseClick() ' File > Publish
                    frm.Backstage.SelectedTab = frm.stiBackstagePublish
                    With frm.UcPublishBackstage1
                        .UcMargin1.nudLeft.Value = 4.2
                        .UcMargin1.nudTop.Value = 3.3
                        .rbBlankInsertsShowOther.Checked = True
                        .tbBlankInsertsShowOther.Text = "[zephyr tbc]"
                        .cbIncCC.Checked = True
                        .tbCCt1.Text = "Zephyr cost"
                        .cbBFAppendFinanceSum.Checked = True
                        .tcPublish.SelectedTab = .tiFinancialSummary
                        .ucBSFS.tbTitle.Text = "Zephyr canopy"
                        .ucBSFS.tbCost.Text = "1234.50"
                        .ucBSFS.btnAddUser.PerformClick()
                    End With
                    frm.biBackstageSave.RaiseClick()
                    Using conn = Factories.ConnectionFactory.GetIDBConnection(spec.URL), cmd = conn.CreateCommand()
                        conn.Open()
                        cmd.CommandText = "SELECT PrintSettings FROM Document"
                        strSaved = Convert.ToString(cmd.ExecuteScalar())
                    End Using
                    Return "ok"
                End Function)
            Assert.True(strResult = "ok", strResult)
            For Each strSetting In {"<Left>4.2</Left>", "<Top>3.3</Top>", "[zephyr tbc]", "Zephyr cost", "<FinancialSummary checked=""true""", "Zephyr canopy"}
                Assert.Contains(strSetting, strSaved)
            Next
            spec = _specMan.OpenSpecification(spec.URL)
            Dim manager As New PublishingManager()
            manager.InitialiseWithSpec(spec)
            Assert.Equal((4.2, 3.3, "[zephyr tbc]", "Zephyr cost"), (PageManager.SharedManager.MarginInCM_Left, PageManager.SharedManager.MarginInCM_Top,
                                                                   ContentManager.SharedManager.BlankInsertsDisplayText, PageManager.SharedManager.GetCashColumnTitle(0)))
            Assert.True(FinancialSummaryManager.SharedManager.IncludeFinancialSummary)
            Assert.Equal(1234.5, FinancialSummaryManager.SharedManager.FSItems.Single(Function(i) i.DisplayTitle = "Zephyr canopy").Cost)
            manager.SpecFileClosing(True)
            spec.Close()
        End Sub

        ''' <summary>
        ''' Styles: a font size picked for the whole document, saved as the styles tab saves it when it
        ''' is left, is in the job file with the print settings; the headings keep their own sizes.
        ''' (The tab's preview page needs a web browser that is not here.)
        ''' </summary>
        <Fact>
        Public Sub DocumentFontSizeIsSavedAndTheHeadingsKeepTheirOwn()
            Dim spec = NewJob()
            Dim manager As New PublishingManager()
            manager.InitialiseWithSpec(spec)
            Dim wholeDocument = StylesManager.SharedManager.GetStyle("WD")
            wholeDocument.SetNamedSetting("fontSize", 12.0)
            StylesManager.SharedManager.SaveStyle(wholeDocument)
            PersistanceManager.SavePrintSettings()
            manager.SpecFileClosing(True)
            spec = Reopen(spec)
            Dim sizes = XElement.Parse(spec.PrintSettings).Descendants("Style").ToDictionary(Function(st) st.@migraName, Function(st) st.<Font>.<fontSize>.Value)
            spec.Close()
            Assert.Equal(("12", "14", "8"), (sizes("WD"), sizes("Heading1"), sizes("sysEnd")))
        End Sub

        ''' <summary>
        ''' The report menu of the publish tab: the preset chosen last is the one checked, also when another
        ''' preset was chosen before it.
        ''' </summary>
        <Fact>
        Public Sub ThePresetChosenIsCheckedInTheReportMenu()
            Dim spec = NewJob()
            Dim strResult = NavigatorJobTests.InMainWindow(spec,
                Function(frm, controller, answers)
                    frm.Office2007StartButton1.RaiseClick() ' File > Publish
                    frm.Backstage.SelectedTab = frm.stiBackstagePublish
                    With frm.UcPublishBackstage1
                        .btnReportQUAVOVEXProjMan.RaiseClick()
                        .btnReportQUAVOVEXFullSpec.RaiseClick()
                        Return String.Join(" ", .btnReportCurrent.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().Where(Function(b) b.Checked).Select(Function(b) b.Name))
                    End With
                End Function)
            Assert.Equal("btnReportQUAVOVEXFullSpec", strResult)
        End Sub

        ''' <summary>
        ''' Word: the financial summary shows each cost whole, without the currency symbol, also in a culture
        ''' whose symbol follows the number.
        ''' </summary>
        <Fact>
        Public Sub WordFinancialSummaryShowsTheWholeCostWhereTheSymbolFollowsTheNumber()
            Dim culture = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Try
                Dim spec = NewJob()
                AddSectionWithClause(spec)
                Dim target As String = Path.Combine(_folder, "job.docx")
                Dim model As New clsExportObject With {.FilePathSuggest = _folder, .FileNameSuggest = "job", .Specification = spec}
                Publish(spec, Sub(m, l)
                                  ' What the financial summary tab holds once a user item is added with its cost.
                                  FinancialSummaryManager.SharedManager.IncludeFinancialSummary = True
                                  FinancialSummaryManager.SharedManager.AddFSItem(clsFSItem.Create(clsFSItem.fsItemType.User, "Zephyr canopy", 1234.5))
                                  m.DoExport(l.Worker, New DoWorkEventArgs(New Object() {l, model, modCommon.ExportType.Docx}))
                              End Sub, target)
                spec.Close()
                Using doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(target, False)
                    Dim text = doc.MainDocumentPart.Document.InnerText
                    Assert.Contains("Zephyr canopy", text)
                    Assert.Contains("1.234,50", text)
                End Using
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Sub

        ''' <summary>
        ''' Word: the documents and drawings appendix names, beside each clause a drawing is linked from, the
        ''' systems that clause stands in.
        ''' </summary>
        <Fact>
        Public Sub WordDrawingsAppendixNamesTheParentSystemsOfEachClause()
            Dim spec = NewJob()
            AddSectionWithClauseAndDrawing(spec)
            Dim target As String = Path.Combine(_folder, "job.docx")
            Dim model As New clsExportObject With {.FilePathSuggest = _folder, .FileNameSuggest = "job", .Specification = spec}
            Publish(spec, Sub(m, l)
                              ContentManager.SharedManager.IncludeDocsAndDrawingsReport = True ' the publish tab's appendix option
                              m.DoExport(l.Worker, New DoWorkEventArgs(New Object() {l, model, modCommon.ExportType.Docx}))
                          End Sub, target)
            spec.Close()
            Using doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(target, False)
                Dim text = doc.MainDocumentPart.Document.InnerText
                Dim appendix = text.Substring(text.LastIndexOf("DWG-01 Roof plan"))
                Assert.Contains("Roof system", appendix)
            End Using
        End Sub

        ''' <summary>PDF: the documents and drawings appendix names the parent systems of each clause a drawing is linked from.</summary>
        <Fact>
        Public Sub PdfDrawingsAppendixNamesTheParentSystemsOfEachClause()
            ' As in PdfHoldsTheJobsClauses: the telemetry's key, and the search index's library started first.
            Dim config = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            config.Root.Element("appSettings").Add(<add key="InstrumentationKey" value=<%= ElteNexTests.ConfiguredDomain.TELEMETRY_KEY %>/>)
            Dim first = NewJob("first.spex")
            AddSectionWithClause(first)
            first.Close()
            Dim text = ElteNexTests.ConfiguredDomain.Run(Of String)(config.ToString(), AddressOf PublishPdfWithDrawing)
            Assert.Contains("Roof system", text.Substring(text.LastIndexOf("Roof plan")))
        End Sub

        Private Shared Function PublishPdfWithDrawing() As String
            Using test As New PublishTests()
                Dim spec = test.NewJob()
                AddSectionWithClauseAndDrawing(spec)
                Dim target As String = Path.Combine(test._folder, "job.pdf")
                Dim boxes = test.Publish(spec, Sub(m, l)
                                                   ContentManager.SharedManager.IncludeDocsAndDrawingsReport = True ' the publish tab's appendix option
                                                   m.CreatePDF(l.Worker, New DoWorkEventArgs(New Object() {l, target}))
                                               End Sub, target)
                spec.Close()
                Return String.Join(vbLf, boxes) & PdfText(target)
            End Using
        End Function

        ''' <summary>
        ''' CSV by system and by work section: the library's system, duplicated from the job navigator, each copy
        ''' given its own Bricks in its editor, is written with its own values.
        ''' </summary>
        <Fact>
        Public Sub CsvHoldsEachSystemWithItsOwnValues()
            Dim spec = NewJob()
            Dim strResult = NavigatorJobTests.InMainWindow(spec,
                Function(frm, controller, answers)
                    NavigatorJobTests.AddMasonrySystem(frm)
                    NavigatorJobTests.SelectInJob(frm, "Clay facing brickwork")
                    NavigatorJobTests.RunCommand(frm.biInsertUserCreatedContentDuplicate)
                    Dim systems = spec.CacheAccessor.Read(Of SystemEntity)().OrderBy(Function(e) e.DisplaySuffix).ToList()
                    For i = 0 To 1
                        controller.ShowSystemEditor(New DevComponents.DotNetBar.ButtonItem() With {.CommandParameter = systems(i)}, EventArgs.Empty)
                        Dim bricks = systems(i).GetKeywords().Single(Function(k) k.KeywordName = "Bricks")
                        Dim data = New Xml.XmlDocument().CreateDocumentFragment()
                        data.InnerXml = "<Txt>" & {"Otter red stock", "Heron buff wirecut"}(i) & "</Txt>"
                        ' What the page hands on when the item's value is typed.
                        GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_EditorItemUpdated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(QuataLix.ActiveEditors.GetInstance().SpecificationEditors.Last(),
                            {"KeywordValue", New Hashtable From {{"GUID", bricks.KeywordID.ToString()}, {"EntID", systems(i).EntityID.ToString()}, {"data", data}, {"innerText", data.InnerText}}})
                    Next
                    frm.biBackstageSave.RaiseClick()
                    Return "ok"
                End Function)
            Assert.True(strResult = "ok", strResult)
            For Each bBySystem In {True, False}
                Dim target = Path.Combine(_folder, bBySystem & ".csv")
                Export(_specMan.OpenSpecification(spec.URL), modCommon.ExportType.CSV, target, bBySystem)
                Dim csv = File.ReadAllText(target)
                Assert.Contains("""25-10-30/110/1A"",""25-10-30/110A"",""type A"",""Bricks"",""Otter red stock""", csv)
                Assert.Contains("""25-10-30/110/1B"",""25-10-30/110B"",""type B"",""Bricks"",""Heron buff wirecut""", csv)
            Next
        End Sub

        ''' <summary>The export menu's route: the worker of "Export" with the export's model and type.</summary>
        Private Function Export(spec As DorvaBex.Specification, type As modCommon.ExportType, target As String, Optional bBySystem As Boolean = False) As List(Of String)
            Dim model As New clsExportObject With {.FilePathSuggest = _folder, .FileNameSuggest = "job", .Specification = spec}
            Dim boxes = Publish(spec, Sub(m, l) m.DoExport(l.Worker, New DoWorkEventArgs(New Object() {l, model, type})), target, bBySystem)
            spec.Close()
            Return boxes
        End Function

        ''' <summary>
        ''' A job whose work section stands under its group and subgroup in the job's CAWS
        ''' classification, as the clause importer puts it, with the system and clause in it; saved.
        ''' </summary>
        Private Shared Sub AddSectionWithClause(spec As DorvaBex.Specification)
            AddSystemWithClause(spec)
            Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Walls")
            Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "External walls")
            subGroup.ParentClassificationItemID = group.ClassificationItemID
            spec.GetClassificationItemByNotation("A_B_C").ParentClassificationItemID = subGroup.ClassificationItemID
            spec.GetClassificationItemByNotation("A_B_C_10").Notation = "A_B_C_310" ' a product clause, which the keynote formats list
            group.Add(False, Nothing, SaveListItemType.Structural)
            subGroup.Add(False, Nothing, SaveListItemType.Structural)
            Dim caws = Classification.GetCAWSClassification(spec)
            For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
            spec.SaveListManager.SaveAll(Nothing)
        End Sub

        ''' <summary>The job of AddSectionWithClause, with a drawing linked from one of the clause's items, as the editor's document link leaves it; saved.</summary>
        Private Shared Sub AddSectionWithClauseAndDrawing(spec As DorvaBex.Specification)
            AddSectionWithClause(spec)
            Dim clause = spec.CacheAccessor.Read(Of SystemPerformanceEntity)().Single()
            Dim drawing = DrawingAndDocument.CreateDrawingAndDocument(spec)
            drawing.Reference = "DWG-01"
            drawing.Title = "Roof plan"
            drawing.Add()
            DrawingAndDocumentLinkInfo.CreateDrawingAndDocumentLinkInfo(clause.GetKeywords().Single(Function(k) k.KeywordName = "Item 1"), drawing).Add(False, Nothing, SaveListItemType.Structural)
            spec.SaveListManager.SaveAll(Nothing)
        End Sub

        ''' <summary>
        ''' Opens the publishing manager on the job as the program does when the job opens, takes the
        ''' publish's copy of the job (the job itself, as it is not shared), structures the
        ''' specification by section (or by system), runs one worker step of a publish on this thread and lets the copy
        ''' go as the publish does. The message boxes it shows are closed and their texts returned.
        ''' </summary>
        Private Function Publish(spec As DorvaBex.Specification, work As Action(Of PublishingManager, TestListener), Optional target As String = Nothing, Optional bBySystem As Boolean = False) As List(Of String)
            Dim manager As New PublishingManager()
            manager.InitialiseWithSpec(spec)
            GetType(PublishingManager).GetMethod("InitialiseLocalSpec", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(manager, Nothing)
            ContentManager.SharedManager.SpecificationOrderedBySystem = bBySystem
            Dim texts As New List(Of String)
            Using timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                                               texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                               box.Close()
                                           Next
                                       End Sub
                timer.Start()
                RunExport(Sub() work(manager, New TestListener(If(target, Path.Combine(_folder, "out")))))
            End Using
            GetType(PublishingManager).GetMethod("DisposeLocalSpec", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(manager, Nothing)
            manager.SpecFileClosing(True)
            Return texts
        End Function

        ''' <summary>
        ''' Runs an export as the progress dialog's worker thread does, with no synchronization context
        ''' for the services' replies to wait on. Opening the written files in the desktop's programs
        ''' (the last step) finds no such program here.
        ''' </summary>
        Private Shared Sub RunExport(work As Action)
            Dim context = Threading.SynchronizationContext.Current
            Dim autoInstall = WindowsFormsSynchronizationContext.AutoInstall
            WindowsFormsSynchronizationContext.AutoInstall = False
            Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            Try
                work()
            Catch ex As Win32Exception
            Finally
                WindowsFormsSynchronizationContext.AutoInstall = autoInstall
                Threading.SynchronizationContext.SetSynchronizationContext(context)
            End Try
        End Sub

        ''' <summary>The progress dialog's part: picks the given file and counts the progress reports.</summary>
        Private NotInheritable Class TestListener
            Implements ICacheProgress

            Private ReadOnly _fileName As String
            Private ReadOnly _worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

            Public Sub New(fileName As String)
                _fileName = fileName
            End Sub

            Public ReadOnly Property Worker As BackgroundWorker Implements ICacheProgress.Worker
                Get
                    Return _worker
                End Get
            End Property
            Public Property Cancel As Boolean Implements ICacheProgress.Cancel
            Public ReadOnly Property IsMarquee As Boolean Implements ICacheProgress.IsMarquee
            Public Sub ReportProgress(percentProgress As Integer, userState As Object) Implements ICacheProgress.ReportProgress
            End Sub
            Public Sub SetCancelEnabled(enabled As Boolean) Implements ICacheProgress.SetCancelEnabled
            End Sub
            Public Sub SetMarquee() Implements ICacheProgress.SetMarquee
            End Sub
            Public Sub SetBlock() Implements ICacheProgress.SetBlock
            End Sub
            Public Sub MakeHidden() Implements ICacheProgress.MakeHidden
            End Sub
            Public Sub ErrorHandler(ex As Exception) Implements ICacheProgress.ErrorHandler
                Throw ex
            End Sub
            Public Function FilePicker(defaultDirectory As String, defaultFileName As String, extension As String, filter As String) As FilePickerResult Implements ICacheProgress.FilePicker
                Return New FilePickerResult With {.FileName = _fileName, .Result = DialogResult.OK}
            End Function
            Public Function FolderPicker(defaultDirectory As String) As FolderPickerResult Implements ICacheProgress.FolderPicker
                Return New FolderPickerResult With {.ShowDialog = DialogResult.OK, .SelectedPath = Path.GetDirectoryName(_fileName)}
            End Function
        End Class

        ''' <summary>CSV: a clause with no items but its type is written all the same.</summary>
        <Fact>
        Public Sub CsvHoldsAClauseWithoutItems()
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            AddClauseWithoutItems(spec)
            Dim target As String = Path.Combine(_folder, "job.csv")
            Export(spec, modCommon.ExportType.CSV, target)
            Assert.Contains("""A-B-C/320"",""A-B-C"","""",""Roof drainage"",""""", File.ReadAllText(target))
        End Sub

        ''' <summary>A second product clause in the work section of AddSectionWithClause, with no items but its type, named by an item of the system as the first is; saved.</summary>
        Private Shared Sub AddClauseWithoutItems(spec As DorvaBex.Specification)
            Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "A", "B", "C", "320")
            clauseCI.ParentClassificationItemID = spec.GetClassificationItemByNotation("A_B_C").ClassificationItemID
            clauseCI.ClassificationID = Classification.GetCAWSClassification(spec).ClassificationID
            clauseCI.Add(False, Nothing, SaveListItemType.Structural)
            Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
            clause.Title = "Roof drainage"
            clause.GuidanceID = "A_B_C_320"
            clause.PrimaryClassificationItemID = clauseCI.ClassificationItemID
            clause.Add(True, Nothing, SaveListItemType.Structural)
            AddTypeKeyword(spec, clause)
            Dim systemItem = Keyword.CreateKeyword(spec)
            systemItem.ParentEntityID = spec.GetSystems().Single().EntityID
            systemItem.KeywordName = "Drainage"
            systemItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
            systemItem.KeywordType = Keyword.KeywordTypes.Relational
            systemItem.SortOrder = 2
            systemItem.Add(False, Nothing, SaveListItemType.Structural)
            KeywordLinkInfo.CreateKeywordLinkInfo(systemItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
            Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)
            spec.SaveListManager.SaveAll(Nothing)
        End Sub

        ''' <summary>
        ''' Word: the general description lists a system's type where the type is the system's identifier,
        ''' as giving the system its suffix makes it.
        ''' </summary>
        <Fact>
        Public Sub WordOutlineSpecificationListsTheIdentifierType()
            Dim spec = NewJob()
            AddSectionWithClause(spec)
            spec.CacheAccessor.Read(Of SystemEntity)().Single().SetSuffix(Nothing, "B", True, SaveListItemType.Structural)
            spec.SaveListManager.SaveAll(Nothing)
            OutlineSpecViewModel.RemoveInstance() ' as opening a job does
            Dim target As String = Path.Combine(_folder, "job.docx")
            Dim model As New clsExportObject With {.FilePathSuggest = _folder, .FileNameSuggest = "job", .Specification = spec}
            Publish(spec, Sub(m, l)
                              ContentManager.SharedManager.OutlineSpecIncluded = True ' the publish tab's general description option
                              m.DoExport(l.Worker, New DoWorkEventArgs(New Object() {l, model, modCommon.ExportType.Docx}))
                          End Sub, target)
            spec.Close()
            Using doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(target, False)
                Dim text = doc.MainDocumentPart.Document.InnerText
                Dim outline = text.Substring(0, text.IndexOf("System outline")).Substring(text.IndexOf("Outline Specification"))
                Assert.Contains("Type: B", outline)
            End Using
        End Sub

        ''' <summary>PDF: the general description lists a system's type where the type is the system's identifier.</summary>
        <Fact>
        Public Sub PdfOutlineSpecificationListsTheIdentifierType()
            ' As in PdfHoldsTheJobsClauses: the telemetry's key, and the search index's library started first.
            Dim config = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            config.Root.Element("appSettings").Add(<add key="InstrumentationKey" value=<%= ElteNexTests.ConfiguredDomain.TELEMETRY_KEY %>/>)
            Dim first = NewJob("first.spex")
            AddSectionWithClause(first)
            first.Close()
            Dim text = ElteNexTests.ConfiguredDomain.Run(Of String)(config.ToString(), AddressOf PublishPdfWithIdentifierType)
            Assert.Contains("Type : B", text.Substring(0, text.IndexOf("System outline")))
        End Sub

        Private Shared Function PublishPdfWithIdentifierType() As String
            Using test As New PublishTests()
                Dim spec = test.NewJob()
                AddSectionWithClause(spec)
                spec.CacheAccessor.Read(Of SystemEntity)().Single().SetSuffix(Nothing, "B", True, SaveListItemType.Structural)
                spec.SaveListManager.SaveAll(Nothing)
                Dim target As String = Path.Combine(test._folder, "job.pdf")
                test.Publish(spec, Sub(m, l)
                                       ContentManager.SharedManager.OutlineSpecIncluded = True ' the publish tab's general description option
                                       m.CreatePDF(l.Worker, New DoWorkEventArgs(New Object() {l, target}))
                                   End Sub, target)
                spec.Close()
                Return PdfText(target)
            End Using
        End Function
    End Class

End Namespace
