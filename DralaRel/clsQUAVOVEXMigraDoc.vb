' Builds a printable specification as a MigraDoc document, then turns it into a PDF, a printout or
' a document built for RTF output. A constructor turns the caller's XML pages into work-section,
' system, schedule and outline objects, filters and sorts them, and stores them in the fields.
' BuildDoc or BuildRtfDoc then walks those lists in a fixed chapter order. Before each item writes
' its own content into doc.LastSection, DefineContentSection or DefineRTFContentSection adds a
' page section with separator pages, margins, headers and cash columns. Layout numbers come from
' the shared PageManager and inclusion switches from the shared ContentManager, while
' AutosDictionary carries titles and codes to separator pages and headers. Calls must run in
' order: construct, InitaliseMigraDoc, PreparePDFDoc, then RenderPDFDoc with SaveDocToPDF, or
' PrintMigraDoc.
Imports DorvaBex
Imports MigraDocCore.Rendering
Imports MigraDocCore.RtfRendering
Imports MigraDocCore.DocumentObjectModel
Imports System.IO
Imports MigraDocCore.DocumentObjectModel.Tables

''' <summary>
''' Holds the content lists and the MigraDoc, PDF and renderer objects for one publish, and drives
''' them through the build, prepare and output calls.
''' </summary>
Friend Class clsQUAVOVEXMigraDoc

#Region "Properties"

    ''' <summary>
    ''' The built document; set by InitaliseMigraDoc or InitaliseRTFMigraDoc and read by
    ''' PreparePDFDoc and by AddCashColumns.
    ''' </summary>
    Private m_migDoc As Document
    ''' <summary>
    ''' Receives one page per formatted page in RenderPDFDoc and is written out by SaveDocToPDF.
    ''' </summary>
    Private m_pdfDoc As PdfSharp.Pdf.PdfDocument
    ''' <summary>
    ''' Created over m_migDoc by PreparePDFDoc; RenderPDFDoc, SaveDocToPDF and the first
    ''' PrintMigraDoc overload all read it, so PreparePDFDoc must run first.
    ''' </summary>
    Private m_docRenderer As DocumentRenderer
    ''' <summary>
    ''' Marked Obsolete with the error flag set, so any code that refers to it fails to compile.
    ''' </summary>
    <Obsolete("", True)> Private tableWidth As Unit 'Width of Table for contents, must not exceed page width

    ''' <summary>
    ''' Width in cm between the page margins minus the cash columns; set by BuildDoc and used for
    ''' the text column of the cash column table, the header width and the appendix width.
    ''' </summary>
    Private m_dblSectionPrintWidth As Double
    ''' <summary>
    ''' Total width in cm of all cash columns, added to each non-suppressed section's right margin;
    ''' BuildRtfDoc sets it to 0.
    ''' </summary>
    Private m_dblSectionCCOffsetInCM As Double
    ''' <summary>
    ''' Outline specification content; stays Nothing unless OutlineSpecIncluded was true when the
    ''' instance was constructed.
    ''' </summary>
    Private m_scope As clsGeneralDescription
    ''' <summary>
    ''' Project management work sections sorted by SectionCode; the constructors only put
    ''' clsWorkSection items here, which the build loops rely on when they cast.
    ''' </summary>
    Private m_prlmLst As List(Of iSectionRootItem)
    ''' <summary>
    ''' Specification items in publish order, by code and then type; holds only clsWorkSection items
    ''' unless the specification is ordered by system.
    ''' </summary>
    Private m_sectLst As New List(Of iSectionRootItem)
    Private m_lstSchedules As List(Of clsPrintSchedule)
    Private m_lstAppendix As List(Of mdAppendix)
    ''' <summary>
    ''' Progress and cancellation channel; both constructors set it from their listener argument.
    ''' </summary>
    Private _listener As ICacheProgress
    ''' <summary>
    ''' Shared managers captured when the instance is created: page margins and cash column settings
    ''' come from the first, inclusion switches from the second.
    ''' </summary>
    Private m_printSettingsManager As PageManager = PageManager.SharedManager
    Private m_printReportManager As ContentManager = ContentManager.SharedManager
    ''' <summary>
    ''' Code of the last item that reached the separator logic; it starts as "--" so the first
    ''' two-character comparison always has two characters to read.
    ''' </summary>
    Private m_strLastSectionCode As String
#End Region

    ''' <summary>
    ''' Creates a new instance of Content for the MigraDoc object.
    ''' This object will build the content needed for the production of a PDF spec.
    ''' 
    ''' The parameters should be obtained from a Session class
    ''' </summary>
    ''' <param name="prlmContent">An XDocument array containing all relevant work sections requested for print</param>
    ''' <param name="scope">The Session XDocument containing the Outline Specification.</param>
    ''' <param name="specContent">XDocument container with all work sections and systems to be included in print</param>
    ''' <param name="lstAppendix">Array of appendix documents to be included in print</param>
    ''' <remarks></remarks>
    Friend Sub New(ByVal prlmContent As List(Of XDocument), ByVal scope As XDocument, ByVal specContent As List(Of XDocument), ByVal lstSchedules As List(Of XDocument), ByVal lstAppendix As List(Of mdAppendix), ByVal listener As ICacheProgress)
        ' These two lists start empty, so the build loops can run over them even when an inclusion
        ' switch leaves them unfilled.
        m_prlmLst = New List(Of iSectionRootItem)
        m_lstSchedules = New List(Of clsPrintSchedule)
        Dim sect As iSectionRootItem
        Dim systlst As New List(Of iSectionRootItem)
        Dim projlst As New List(Of iSectionRootItem)
        Dim ordersystlst As List(Of iSectionRootItem)
        m_strLastSectionCode = "--"
        Dim listOfSections As New List(Of String)
        Dim bShowCrossReferences As Boolean

        ' Decides whether cross-references appear. Show always turns them on. OnlyBySection does
        ' so only when the specification is not ordered by system, and OnlyBySystem only when it
        ' is. Any other status turns them off.
        Select Case ContentManager.SharedManager.PrintCrossReferences
            Case ContentManager.DisplayCrossReferenceStatus.Show
                bShowCrossReferences = True
            Case ContentManager.DisplayCrossReferenceStatus.OnlyBySection
                If Not m_printReportManager.SpecificationOrderedBySystem Then bShowCrossReferences = True
            Case ContentManager.DisplayCrossReferenceStatus.OnlyBySystem
                If m_printReportManager.SpecificationOrderedBySystem Then bShowCrossReferences = True
            Case Else
                bShowCrossReferences = False
        End Select

        ' The decision is written back to the shared ContentManager, where other code reading that
        ' manager during the publish can see it.
        ContentManager.SharedManager.ArePrintCrossReferencesShowInThisPublish = bShowCrossReferences

        'Save the appendices
        m_lstAppendix = lstAppendix

        'Update document header to allow setting dimensions
        If m_printReportManager.OutlineSpecIncluded = True Then
            'Add Scope of Work Section
            m_scope = New clsGeneralDescription(scope, m_printReportManager)
        End If

        'Populate Project Management Elements if Includement is switched on
        If m_printReportManager.ProjectManagementIncluded Then
            ' Each project management page becomes a work section, and sections that report
            ' nothing to publish are dropped before sorting.
            For Each prlm As XDocument In prlmContent
                Dim p As clsWorkSection
                ' Every item created in these constructors gets a new "pub_"-prefixed GUID string
                ' as its second argument, so no two items built here share that value.
                p = clsWorkSection.Create(prlm.Root, "pub_" & System.Guid.NewGuid.ToString)

                'Only add the section if it contains content
                If p.ContainsContentToPublish Then projlst.Add(p)

            Next
            ' Sorted by SectionCode alone, unlike m_sectLst, which is also sorted by SectionType.
            m_prlmLst = (From l As iSectionRootItem In projlst Order By l.SectionCode).ToList
        End If

        'Populate the Specifications to be Included Array and Also add Schedules
        If m_printReportManager.SchedulesIncluded Then
            Dim objSchedule As clsPrintSchedule
            ' A Nothing schedule list is accepted and just leaves m_lstSchedules empty.
            If lstSchedules IsNot Nothing Then
                For Each schpg As XDocument In lstSchedules
                    objSchedule = New clsPrintSchedule(schpg)
                    m_lstSchedules.Add(objSchedule)
                Next
            End If
        End If

        '---Sanitise pages before building the print array---
        If m_printReportManager.SpecificationOrderedBySystem Then
            'Populate the systems list with GUID references so they can be matched to their associated systems parents
            If System.Linq.Enumerable.Any(ContentManager.SharedManager.ListOfIncludedSubSections) Then

                ' Runs only when at least one subsection is selected; with none selected, systlst
                ' stays empty and no specification items are published in system order.
                For Each page As XDocument In specContent
                    ' Pages whose Tpe reads WORKSECTION become work sections. Any other page
                    ' becomes a system, including one with no Tpe element, because its Value is
                    ' then Nothing and never equals that text.
                    If page.<QUAVOVEXPage>.<PInf>.<Tpe>.Value = "WORKSECTION" Then
                        Dim s As clsWorkSection
                        s = clsWorkSection.Create(page.Root, "pub_" & System.Guid.NewGuid.ToString)

                        'Only add the section if it contains content
                        If s.ContainsContentToPublish Then systlst.Add(s)
                    Else
                        'Create fresh system from the xdoc
                        Dim s As clsSystem
                        s = clsSystem.Create(page.Root, "pub_" & System.Guid.NewGuid.ToString)

                        'Trim any unwanted subsections - ones that have been deselected by user will not have font color 3 (Manually Entered)
                        s.TrimUnwantedSubSections(m_printReportManager.ListOfIncludedSubSections)

                        ' Systems are added whatever their content, whereas work sections are
                        ' added only when ContainsContentToPublish is true.
                        systlst.Add(s)

                    End If
                Next
            End If

            ' Replaces m_sectLst with systlst sorted by code and then type.
            UpdatePublishOrder(systlst)
        Else
            For Each page As XDocument In specContent
                ' Pages whose ClsG value is "00" are skipped. A page with no ClsG element has
                ' Value Nothing, which VB compares as an empty string, so that page is kept.
                If page.<QUAVOVEXPage>.<PInf>.<ClsG>.Value <> "00" Then
                    Dim s As clsWorkSection
                    s = clsWorkSection.Create(page.Root, "pub_" & System.Guid.NewGuid.ToString)

                    'Only add the section if it contains content
                    If s.ContainsContentToPublish Then systlst.Add(s)
                End If
            Next
            UpdatePublishOrder(systlst)
        End If

        ' BuildRtfDoc reports progress through _listener, and PreparePDFDoc cancels through it on
        ' failure.
        _listener = listener

    End Sub

    ''' <summary>
    ''' Creates a new instance of Content for the MigraDoc object when cloning a project
    ''' </summary>
    Friend Sub New(ByVal content As List(Of XDocument), lstAppendix As List(Of mdAppendix), ByVal listener As ICacheProgress)
        ' Used when cloning. It takes no schedule or project management pages, so those lists stay
        ' empty, and it does not recompute the cross-reference decision.
        m_prlmLst = New List(Of iSectionRootItem)
        m_lstSchedules = New List(Of clsPrintSchedule)
        Dim sect As iSectionRootItem
        Dim systlst As New List(Of iSectionRootItem)
        m_strLastSectionCode = "--"
        _listener = listener

        'Save the appendices
        m_lstAppendix = lstAppendix


        'Update document header to allow setting dimensions

        m_scope = Nothing
        ' With the outline included, the first document in content must be the outline. It is
        ' removed from the caller's own list, so that list is one shorter afterwards and holds
        ' only specification pages.
        If m_printReportManager.OutlineSpecIncluded = True Then
            'Add Scope of Work Section
            m_scope = New clsGeneralDescription(content(0), m_printReportManager)
            content.RemoveAt(0)
        End If

        'Populate the Specifications to be Included Array
        If m_printReportManager.SpecificationOrderedBySystem Then
            'Populate the systems list with GUID references so they can be matched to their associated systems parents
            If System.Linq.Enumerable.Any(ContentManager.SharedManager.ListOfIncludedSubSections) Then

                ' Every page becomes a system here; unlike the first constructor, there is no
                ' WORKSECTION check.
                For Each page As XDocument In content
                    'Create fresh system from the xdoc
                    Dim s As clsSystem
                    s = clsSystem.Create(page.Root, "pub_" & System.Guid.NewGuid.ToString)

                    'Trim any unwanted subsections - ones that have been deselected by user will not have font color 3 (Manually Entered)
                    s.TrimUnwantedSubSections(m_printReportManager.ListOfIncludedSubSections)

                    systlst.Add(s)
                Next
            End If

            'Sort the systlist by syscode and systype
            UpdatePublishOrder(systlst)
        Else
            'Catch work sections here, no need to trim
            For Each page As XDocument In content
                If page.<QUAVOVEXPage>.<PInf>.<ClsG>.Value <> "00" Then
                    Dim s As clsWorkSection
                    s = clsWorkSection.Create(page.Root, "pub_" & System.Guid.NewGuid.ToString)

                    'Only add the section if it contains content
                    If s.ContainsContentToPublish Then systlst.Add(s)
                End If

            Next
            UpdatePublishOrder(systlst)
        End If
    End Sub

    ''' <summary>
    ''' Sorts ascending by SectionCode, then by SectionType for items sharing a code, and replaces
    ''' m_sectLst with the result. For example, codes F20, E10, F20 come out as E10, F20, F20, with
    ''' the two F20 items ordered by their type.
    ''' </summary>
    Private Sub UpdatePublishOrder(ByVal sectionList As List(Of iSectionRootItem))
        m_sectLst = (From l As iSectionRootItem In sectionList Order By l.SectionCode, l.SectionType).ToList
    End Sub

    ''' <summary>
    ''' Checks the outline, specification, schedules, appendices and project management lists in
    ''' that order and returns True at the first with content. m_lstAppendix must not be Nothing
    ''' once the earlier checks are all false, since Enumerable.Any throws ArgumentNullException on
    ''' a null source.
    ''' </summary>
    Friend Function HasContentToOutput() As Boolean
        If m_scope IsNot Nothing Then
            Return True
        ElseIf System.Linq.Enumerable.Any(m_sectLst) Then
            Return True
        ElseIf System.Linq.Enumerable.Any(m_lstSchedules) Then
            Return True
        ElseIf System.Linq.Enumerable.Any(m_lstAppendix) Then
            Return True
        ElseIf System.Linq.Enumerable.Any(m_prlmLst) Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "Preview Methods"

    'return my private property to the various document views
    Friend ReadOnly Property MigraDoc As Document
        Get
            ' Nothing until one of the Initalise methods has run.
            Return m_migDoc
        End Get
    End Property

    Friend Sub InitaliseMigraDoc()
        ' The placeholder is needed because BuildDoc runs AddCashColumns, which reads the page
        ' height from m_migDoc while the new document is still being built. Without it, m_migDoc
        ' would be Nothing on a first build with cash columns shown.
        m_migDoc = New Document
        m_migDoc = BuildDoc()
        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Publish", "Document built")

    End Sub

    Friend Sub InitaliseRTFMigraDoc()
        m_migDoc = New Document
        ' BuildRtfDoc reports progress through _listener, so the instance must have been given a
        ' listener.
        m_migDoc = BuildRtfDoc()

    End Sub

#End Region

#Region "Print Methods"

    Friend Function PreparePDFDoc() As Boolean
        ' A fresh PdfDocument is started on each preparation, so pages rendered from an earlier
        ' preparation are not kept.
        m_pdfDoc = New PdfSharp.Pdf.PdfDocument
        m_docRenderer = New DocumentRenderer(m_migDoc)
        Try
            ' Lays out the whole document into pages; RenderPDFDoc, SaveDocToPDF and printing all
            ' read FormattedDocument afterwards.
            m_docRenderer.PrepareDocument()

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
            ' Cancel is set on the listener, and DoEvents processes pending window messages before
            ' the modal box appears. The False return lets callers stop before rendering.
            _listener.Cancel = True
            System.Windows.Forms.Application.DoEvents()
            ' An OpenType font parse failure gets a plain message; any other error shows its own
            ' text.
            If ex.Message = "Error while parsing an OpenType font." Then
                MsgBox("Unable to render one of the fonts in this document", MsgBoxStyle.Information, "QUAVOVEX Create")
            Else
                MsgBox(ex.Message, MsgBoxStyle.Information, "QUAVOVEX Create")
            End If
            Return False
        End Try


        Return True
    End Function


    Friend Sub RenderPDFDoc()

        ' Needs PreparePDFDoc first. Formatted pages are numbered from 1, so the loop runs from 1
        ' to PageCount. Each new PDF page copies that formatted page's height, width and
        ' orientation before the renderer draws onto it. Each call appends another full set of
        ' pages to m_pdfDoc.
        If m_docRenderer.FormattedDocument.PageCount > 0 Then
            For pageIndex As Integer = 1 To m_docRenderer.FormattedDocument.PageCount

                Dim page As PdfSharp.Pdf.PdfPage = m_pdfDoc.AddPage
                page.Height = m_docRenderer.FormattedDocument.GetPageInfo(pageIndex).Height
                page.Width = m_docRenderer.FormattedDocument.GetPageInfo(pageIndex).Width
                page.Orientation = m_docRenderer.FormattedDocument.GetPageInfo(pageIndex).Orientation
                Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                gfx.MUH = PdfSharp.Pdf.PdfFontEncoding.Unicode
                m_docRenderer.RenderPage(gfx, pageIndex)
            Next
        End If

    End Sub

    Friend Function SaveDocToPDF(ByVal strFileName As String) As Boolean
        ' Returns False without writing anything when layout produced no pages. A save failure is
        ' logged, reported to the user, and also returns False. Expects RenderPDFDoc to have
        ' filled m_pdfDoc.
        If m_docRenderer.FormattedDocument.PageCount > 0 Then
            Try
                m_pdfDoc.Save(strFileName)
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
                MessageBox.Show("Unable to create PDF")
                Return False
            End Try
            Return True
        Else
            Return False
        End If

    End Function

    Friend Sub PrintMigraDoc(ByVal pSets As System.Drawing.Printing.PrinterSettings)
        Try
            Dim mdPrint As New MigraDocCore.Rendering.Printing.MigraDocPrintDocument
            mdPrint.PrinterSettings = pSets
            ' Printing also renders the PDF pages, so m_pdfDoc gains a set of pages here. The
            ' printout itself is drawn by MigraDocPrintDocument from the same renderer.
            RenderPDFDoc()
            mdPrint.Renderer = m_docRenderer
            mdPrint.Print()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
            MessageBox.Show("Unable to print because: " & vbCrLf & ex.ToString)
        End Try
    End Sub

    Friend Sub PrintMigraDoc(ByVal pSets As System.Drawing.Printing.PrinterSettings, rend As DocumentRenderer)
        ' Prints with a renderer supplied by the caller instead of m_docRenderer, so this overload
        ' does not need PreparePDFDoc on this instance. Start, success and failure are each logged
        ' to StatLogger.
        QuadaTix.StatLogger.Log("PrintTo", "Paper", "Begin", False)
        Try
            Dim mdPrint As New MigraDocCore.Rendering.Printing.MigraDocPrintDocument
            mdPrint.PrinterSettings = pSets
            mdPrint.Renderer = rend
            mdPrint.Print()
            QuadaTix.StatLogger.Log("PrintTo", "Paper", "Success", False)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
            MessageBox.Show("Unable to print because: " & vbCrLf & ex.ToString)
            QuadaTix.StatLogger.Log("PrintTo", "Paper", "Failure", False)
        End Try
    End Sub

#End Region

#Region "Content Methods"

    Friend Function BuildRtfDoc() As Document

        ' Builds the RTF-output document in the chapter order cover, contents, project management,
        ' outline, specification and financial summary; this method adds no schedule or appendix
        ' sections. Section margins stay at the plain settings, because DefineRTFContentSection
        ' never adds cash column space.
        Dim doc As New Document


        doc.DefaultPageSetup.TopMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top)
        doc.DefaultPageSetup.LeftMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Left)
        doc.DefaultPageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right)
        doc.DefaultPageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
        doc.DefaultPageSetup.PageFormat = PageFormat.A4
        doc.DefaultPageSetup.Orientation = Orientation.Portrait

        ' Zero, so any section that adds this offset to its right margin adds nothing.
        m_dblSectionCCOffsetInCM = 0

        ' Styles are applied before any section is added, so every paragraph created afterwards
        ' can use them.
        ApplyStyles(doc)

        'Add the Cover Page Separator Page
        If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Cover) Then
            TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Cover, False)
        End If

        'New section for the various Contents Lists
        If m_printReportManager.ShowTableOfContents Then
            StandardTOC(doc, True)
        End If

        ' The chapter separator and the project management sections are added only when there is
        ' at least one such section.
        If System.Linq.Enumerable.Any(m_prlmLst) Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                ' Each chapter writes its own ChapterTitle immediately before
                ' GenerateSeparatorPage, so the value present at that call is this chapter's.
                AutosDictionary.SetValue("ChapterTitle", "Project Management")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            ' Each item first gets its own section, then writes its content into doc.LastSection,
            ' which is the section just added.
            For Each prlm As clsWorkSection In m_prlmLst
                DefineRTFContentSection(doc, prlm)
                ' Progress is reported as 0 percent, with the message in the second slot of the
                ' string array.
                _listener.Worker.ReportProgress(0, New String() {Nothing, $"Rendering {prlm.SectionName}"})

                'Generate the Work Section Content. 
                prlm.GenerateRTFMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)

            Next
        End If

        'Add outline specification to doc
        If m_scope IsNot Nothing Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Outline Specification")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            ' The outline gets a section marked GD with no item attached.
            DefineRTFContentSection(doc, Nothing, , "GD")
            m_scope.GenerateRTFMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
        End If

        If m_printReportManager.SpecificationIncluded Then

            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Specification")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            'Check if we have ordering option set to systems
            If m_printReportManager.SpecificationOrderedBySystem Then
                ' In system order, m_sectLst mixes systems and work sections, so each item's type
                ' is tested before its content is generated.
                For Each sect As iSectionRootItem In m_sectLst
                    Dim psys As clsSystem
                    Dim pwrk As clsWorkSection
                    'Set the autos dictionary with the generic headers and footer data

                    DefineRTFContentSection(doc, sect)
                    _listener.Worker.ReportProgress(0, New String() {Nothing, $"Rendering {sect.SectionName}"})

                    'Generate the Work Section Content. 
                    If TypeOf sect Is clsSystem Then
                        psys = sect
                        ' Systems are trimmed to the selected subsections again here, just before
                        ' their content is generated.
                        psys.TrimUnwantedSubSections(m_printReportManager.ListOfIncludedSubSections)
                        psys.GenerateRTFMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
                    Else
                        pwrk = sect
                        pwrk.GenerateRTFMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
                    End If
                Next
            Else
                ' Only work sections are put in m_sectLst when the specification is not ordered by
                ' system, so the cast in this loop holds.
                For Each sect As clsWorkSection In m_sectLst
                    DefineRTFContentSection(doc, sect)
                    _listener.Worker.ReportProgress(0, New String() {Nothing, $"Rendering {sect.SectionName}"})

                    'Generate the Work Section Content. 
                    sect.GenerateRTFMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
                Next
            End If
        End If

        If FinancialSummaryManager.SharedManager.IncludeFinancialSummary Then
            _listener.Worker.ReportProgress(0, New String() {Nothing, "Rendering Financial Summary"})

            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Financial Summary")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            ' The financial summary goes through DefineContentSection rather than the RTF variant,
            ' so it gets headers, footers, a watermark and the extra top and bottom margins. Its
            ' header width comes from m_dblSectionPrintWidth, which this method does not set.
            DefineContentSection(doc, Nothing, True, "FS")
            FinancialSummaryManager.SharedManager.GenerateDoc(doc.LastSection)
        End If

        Return doc
    End Function

    Friend Function BuildDoc() As Document

        ' Builds the full document for PDF and printing. Optional chapters follow in a fixed
        ' order: cover, contents, project management, outline, specification, schedules, financial
        ' summary and appendices.
        Dim doc As New Document
        'Setup the migradoc Document
        doc.DefaultPageSetup.TopMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top)
        doc.DefaultPageSetup.LeftMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Left)
        doc.DefaultPageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right)
        doc.DefaultPageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
        doc.DefaultPageSetup.PageFormat = PageFormat.A4
        doc.DefaultPageSetup.Orientation = Orientation.Portrait

        ' Works out the text and cash column widths in cm. For example, a 21 cm page with 2 cm
        ' side margins and two 1.5 cm cash columns gives dblTotalWidth 17, dblCashColWidth 3,
        ' m_dblSectionPrintWidth 14 and a default right margin of 5 cm.
        Dim dblPageWidth As Double = doc.DefaultPageSetup.PageWidth.Centimeter
        Dim dblPageMarginWidth As Double = m_printSettingsManager.MarginInCM_Left + _
                    m_printSettingsManager.MarginInCM_Right

        Dim dblTotalWidth As Double = dblPageWidth - dblPageMarginWidth
        Dim dblCashColWidth As Double
        If m_printSettingsManager.ShowCashColumns Then
            dblCashColWidth = m_printSettingsManager.NumberOfCashColumns * m_printSettingsManager.WidthOfCashColumnInCM
        Else
            dblCashColWidth = 0
        End If

        ' Stored for DefineContentSection, which adds it to each non-suppressed section's right
        ' margin.
        m_dblSectionCCOffsetInCM = dblCashColWidth

        m_dblSectionPrintWidth = dblTotalWidth - dblCashColWidth 'This is the page width less cash columns

        'If cash columns are included, then add cash columns to the right margin
        doc.DefaultPageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right + dblCashColWidth)

        'Define the styles
        ApplyStyles(doc)

        'Add the Cover Page Separator Page
        If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Cover) Then
            TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Cover, False)
        End If

        'New section for the various Contents Lists
        If m_printReportManager.ShowTableOfContents Then
            ' The contents section is added before any content section, and its entries come from
            ' the lists the constructor filled.
            StandardTOC(doc, False)
        End If

        If System.Linq.Enumerable.Any(m_prlmLst) Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Project Management")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            For Each prlm As clsWorkSection In m_prlmLst
                DefineContentSection(doc, prlm)
                'Generate the Work Section Content. 
                prlm.GenerateMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)

            Next
        End If

        'Add outline specification to doc
        If m_scope IsNot Nothing Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Outline Specification")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            DefineContentSection(doc, Nothing, , "GD")
            ' The outline is built with BuildMigraDoc, which takes no empty-subsection flag.
            m_scope.BuildMigraDoc(doc.LastSection, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
        End If

        If m_printReportManager.SpecificationIncluded Then

            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Specification")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If
            ' Starts empty and is threaded through each system in turn: the list one system
            ' returns is passed into the next system's GenerateMigraDoc. Work sections neither
            ' read nor change it.
            Dim repeatsharedclauses As New List(Of clsClause)
            'Check if we have ordering option set to systems
            If m_printReportManager.SpecificationOrderedBySystem Then
                For Each sect As iSectionRootItem In m_sectLst
                    Dim psys As clsSystem
                    Dim pwrk As clsWorkSection
                    'Set the autos dictionary with the generic headers and footer data

                    DefineContentSection(doc, sect)

                    'Generate the Work Section Content. 
                    If TypeOf sect Is clsSystem Then
                        psys = sect
                        psys.TrimUnwantedSubSections(m_printReportManager.ListOfIncludedSubSections)
                        'If This system is part of a clause repetition then add it to the list
                        repeatsharedclauses = psys.GenerateMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText, ContentManager.SharedManager.RepeatSharedClauses, repeatsharedclauses)
                    Else
                        pwrk = sect
                        pwrk.GenerateMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
                    End If
                Next
            Else
                For Each sect As clsWorkSection In m_sectLst
                    DefineContentSection(doc, sect)

                    'Generate the Work Section Content. 
                    sect.GenerateMigraDoc(doc.LastSection, m_printReportManager.EmptySubsectionsAreHidden, m_printReportManager.ShowBlankInsertsMigra, m_printReportManager.BlankInsertsDisplayText)
                Next
            End If
        End If 'include Specification

        'New section for the Schedules
        If m_printReportManager.SchedulesIncluded Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Schedules")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If
            For Each item As clsPrintSchedule In m_lstSchedules
                ' Each schedule gets its own section marked Sched, which DefineContentSection
                ' turns to landscape, with cash columns suppressed.
                DefineContentSection(doc, Nothing, True, "Sched")

                item.GenerateMigraDoc(doc.LastSection)
            Next
        End If 'include Schedules

        If FinancialSummaryManager.SharedManager.IncludeFinancialSummary Then
            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter) Then
                AutosDictionary.SetValue("ChapterTitle", "Financial Summary")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Chapter, False)
            End If

            ' The financial summary is a single section marked FS, without cash columns.
            DefineContentSection(doc, Nothing, True, "FS")
            FinancialSummaryManager.SharedManager.GenerateDoc(doc.LastSection)
        End If

        'New section for the Appendices
        If m_printReportManager.IncludeAppendices Then


            'Add the Chapter Separator Page
            If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Appendix) Then
                AutosDictionary.SetValue("ChapterTitle", "Appendices")
                AutosDictionary.SetValue("AppendixTitle", "Appendices")
                TypographicManager.SharedManager.GenerateSeparatorPage(doc, TypographicManager.enSeperatorPages.Appendix, False)
            End If

            ' Each appendix gets its own section marked Appx, and m_lstAppendix must not be
            ' Nothing here. The width passed is m_dblSectionPrintWidth plus the cash width, which
            ' equals dblTotalWidth, the full width between the page margins.
            For Each item As mdAppendix In m_lstAppendix
                DefineContentSection(doc, Nothing, True, "Appx")
                item.GenerateMigraDoc(doc.LastSection, CType(m_dblSectionPrintWidth + dblCashColWidth, Unit))
            Next
        End If

        Return doc

    End Function

    Private Sub DefineContentSection(ByVal document As Document, ByVal objQUAVOVEXSect As iSectionRootItem, Optional ByVal bSuppresCC As Boolean = False, Optional ByVal strComment As String = "")
        ' Starts a page section for one item or chapter. It may first insert group and system or
        ' section separator pages and record the item's code. It then adds a section with margins,
        ' comment, headers, footers, watermark and any cash column header.
        Dim sect As MigraDocCore.DocumentObjectModel.Section
        ' When sections need not start on a new page, a specification item following another
        ' SpecData section continues in that section. The early return sets no separators, headers
        ' or margins and leaves m_strLastSectionCode unchanged, and the caller writes into the
        ' existing doc.LastSection.
        If m_printSettingsManager.StartSectionsOnNewPage = False Then
            If document.LastSection IsNot Nothing Then
                If objQUAVOVEXSect IsNot Nothing Then
                    If document.LastSection.Comment = "SpecData" Then
                        sect = document.LastSection
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Calls without an item, or with an item whose code is empty, get no group or system
        ' separator and do not update m_strLastSectionCode.
        If objQUAVOVEXSect Is Nothing OrElse objQUAVOVEXSect.SectionCode = "" Then
            If strComment = "appx" Then
                'Add the Appendix Separator Page
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Appendix) Then
                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.Appendix, False)
                End If
            End If
        Else
            ' A group separator is added only when the code differs from the last one and its
            ' first two characters differ too. For example, after F10, section F15 shares F1 and
            ' gets none, while G20 gets one. Both codes need at least two characters, or Substring
            ' throws.
            If m_strLastSectionCode <> objQUAVOVEXSect.SectionCode AndAlso m_strLastSectionCode.Substring(0, 2) <> objQUAVOVEXSect.SectionCode.Substring(0, 2) Then
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Group) Then
                    Dim strGroupTitle As String
                    Try
                        ' The notation looked up is the part before the first hyphen. If that part
                        ' is longer than two characters, the part before the first underscore is
                        ' used instead, so XY-5 gives XY and XY_10_20 gives XY.
                        Dim ItemClass As String = objQUAVOVEXSect.SectionCode.Split("-"c)(0)
                        If ItemClass.Length > 2 Then ItemClass = objQUAVOVEXSect.SectionCode.Split("_"c)(0)
                        Dim gpCI As ClassificationItem = PublishingManager.SharedManager.Spec.GetClassificationItemByNotation(ItemClass)
                        strGroupTitle = gpCI.Notation & " "
                        strGroupTitle &= gpCI.Title
                        gpCI = Nothing

                    Catch ex As Exception
                        ' Any failure in the lookup is logged and leaves the group title empty,
                        ' and the group separator is still generated.
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
                        strGroupTitle = ""
                    End Try

                    AutosDictionary.SetValue("GroupTitle", strGroupTitle)
                    AutosDictionary.SetValue("ChapterTitle", "Group")
                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.Group, False)
                End If
            End If
            ' Systems and work sections both use the System separator page type and differ only in
            ' ChapterTitle, System or Section. The item's ID, title, code, type and suffix are
            ' written to AutosDictionary first.
            If TypeOf objQUAVOVEXSect Is clsSystem Then
                'Add the System Separator Page
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.System) Then
                    AutosDictionary.SetValue("SectID", objQUAVOVEXSect.SectionID)
                    AutosDictionary.SetValue("SectionTitle", objQUAVOVEXSect.SectionName)

                    AutosDictionary.SetValue("ChapterTitle", "System")
                    AutosDictionary.SetValue("SectionCode", objQUAVOVEXSect.SectionCode)
                    AutosDictionary.SetValue("SectionType", objQUAVOVEXSect.SectionType)
                    AutosDictionary.SetValue("SectionSuffix", objQUAVOVEXSect.SectionSuffix)

                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.System, False)
                End If
            Else
                If TypeOf objQUAVOVEXSect Is clsWorkSection Then

                    'Add the System Separator Page
                    If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.System) Then
                        AutosDictionary.SetValue("SectID", objQUAVOVEXSect.SectionID)
                        AutosDictionary.SetValue("SectionTitle", objQUAVOVEXSect.SectionName)

                        AutosDictionary.SetValue("ChapterTitle", "Section")
                        AutosDictionary.SetValue("SectionCode", objQUAVOVEXSect.SectionCode)
                        AutosDictionary.SetValue("SectionType", objQUAVOVEXSect.SectionType)
                        AutosDictionary.SetValue("SectionSuffix", objQUAVOVEXSect.SectionSuffix)

                        TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.System, False)
                    End If
                End If
            End If
            ' Recorded only for items with a code that reached this point, so the next group
            ' comparison uses this code.
            m_strLastSectionCode = objQUAVOVEXSect.SectionCode
        End If

        sect = document.AddSection()

        'Seems like margin clash between append docs and orginal document, so needed to set margins after each new section has been created.
        sect.PageSetup.TopMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top)
        sect.PageSetup.LeftMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Left)
        ' The right margin always gets 0.5 cm extra. Non-suppressed sections also get the whole
        ' cash width, so a 2 cm margin with 3 cm of cash columns gives 5.5 cm.
        If bSuppresCC Then
            sect.PageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right + 0.5)
        Else
            sect.PageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right + m_dblSectionCCOffsetInCM + 0.5)
        End If
        sect.PageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
        sect.PageSetup.PageFormat = PageFormat.A4
        sect.PageSetup.Orientation = Orientation.Portrait

        ' Schedule sections are turned to landscape; all other sections stay portrait.
        If strComment = "Sched" Then
            sect.PageSetup.PageFormat = PageFormat.A4
            sect.PageSetup.Orientation = Orientation.Landscape
        End If

        ' A given comment wins; otherwise a section for an item is marked SpecData, which is what
        ' the reuse check at the top looks for. The comment must be set before AddHeaderFooters,
        ' because that method checks for GD.
        If strComment <> "" Then
            sect.Comment = strComment
        ElseIf objQUAVOVEXSect IsNot Nothing Then
            sect.Comment = "SpecData"
        End If


        'Account for special header and footers
        sect.PageSetup.TopMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top + Unit.FromPoint(TypographicManager.SharedManager.GetHeaderHeight).Centimeter + 0.5) 'A little added margin to allow smaller images

        'Add headers and footers
        sect.PageSetup.HeaderDistance = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top)
        ' By this point, the top margin has been raised by the header height plus 0.5 cm, and the
        ' header distance set to the plain top margin. A 2 cm margin with a 36 pt header gives 2 +
        ' 1.27 + 0.5 = 3.77 cm.
        AddHeaderFooters(sect, objQUAVOVEXSect)

        'Add Watermark to this section here
        TypographicManager.SharedManager.AddWatermark(sect.Headers.Primary)

        ' The bottom margin is the configured margin plus the footer height, plus 29 pt when cash
        ' columns are shown or 9 pt otherwise, converting through points. For example, 2 cm (about
        ' 56.7 pt) with a 20 pt footer gives about 105.7 pt with cash columns and 85.7 pt without.
        If m_printSettingsManager.ShowCashColumns = True Then
            sect.PageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
            sect.PageSetup.BottomMargin = Unit.FromPoint(sect.PageSetup.BottomMargin.Point + TypographicManager.SharedManager.GetFooterHeight)
            sect.PageSetup.BottomMargin = Unit.FromPoint(sect.PageSetup.BottomMargin.Point + 29) 'Additional bottom margin for cost blok
        Else
            sect.PageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
            sect.PageSetup.BottomMargin = Unit.FromPoint(sect.PageSetup.BottomMargin.Point + TypographicManager.SharedManager.GetFooterHeight)
            sect.PageSetup.BottomMargin = Unit.FromPoint(sect.PageSetup.BottomMargin.Point + 9) 'Additional bottom margin for standard footer
        End If

        ' The cash column header is added only when cash columns are not suppressed, at least one
        ' column is configured, and cash columns are shown.
        If bSuppresCC = False Then
            If (m_printSettingsManager.NumberOfCashColumns > 0) Then
                'Add in blank columns to header for cash cloumns; the number is contained in user settings and the width in page settings
                If m_printSettingsManager.ShowCashColumns Then
                    AddCashColumns(sect.Headers.Primary)
                End If
            End If
        End If

    End Sub

    Private Sub DefineRTFContentSection(ByVal document As Document, ByVal objQUAVOVEXSect As iSectionRootItem, Optional ByVal bSuppresCC As Boolean = False, Optional ByVal strComment As String = "")
        ' Uses the same separator logic as DefineContentSection but never reuses a section. Every
        ' call adds a new portrait A4 section with the plain margins, no comment, and no header,
        ' footer, watermark or cash columns. Only SectID, SectionTitle and ChapterTitle are set
        ' for separator pages.
        If objQUAVOVEXSect IsNot Nothing AndAlso objQUAVOVEXSect.SectionCode <> "" Then
            If m_strLastSectionCode <> objQUAVOVEXSect.SectionCode AndAlso m_strLastSectionCode.Substring(0, 2) <> objQUAVOVEXSect.SectionCode.Substring(0, 2) Then
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Group) Then
                    Dim strGroupTitle As String
                    Try
                        Dim ItemClass As String = objQUAVOVEXSect.SectionCode.Split("-"c)(0)
                        If ItemClass.Length > 2 Then ItemClass = objQUAVOVEXSect.SectionCode.Split("_"c)(0)
                        Dim gpCI As ClassificationItem = PublishingManager.SharedManager.Spec.GetClassificationItemByNotation(ItemClass)
                        strGroupTitle = gpCI.Notation & " "
                        strGroupTitle &= gpCI.Title
                        gpCI = Nothing

                    Catch ex As Exception
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Failure, ex.Message)
                        strGroupTitle = ""
                    End Try

                    AutosDictionary.SetValue("GroupTitle", strGroupTitle)
                    AutosDictionary.SetValue("ChapterTitle", "Group")
                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.Group, False)
                End If
            End If

            If TypeOf objQUAVOVEXSect Is clsSystem Then
                'Add the System Separator Page
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.System) Then
                    AutosDictionary.SetValue("SectID", objQUAVOVEXSect.SectionID)
                    AutosDictionary.SetValue("SectionTitle", objQUAVOVEXSect.SectionName)

                    AutosDictionary.SetValue("ChapterTitle", "System")
                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.System, False)
                End If
            Else
                If TypeOf objQUAVOVEXSect Is clsWorkSection Then

                    If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.System) Then
                        'Add the System Separator Page
                        AutosDictionary.SetValue("SectID", objQUAVOVEXSect.SectionID)
                        AutosDictionary.SetValue("SectionTitle", objQUAVOVEXSect.SectionName)

                        AutosDictionary.SetValue("ChapterTitle", "Section")
                        TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.System, False)
                    End If
                End If
            End If
            m_strLastSectionCode = objQUAVOVEXSect.SectionCode
        Else
            If strComment = "appx" Then
                'Add the Appendix Separator Page
                If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Appendix) Then
                    TypographicManager.SharedManager.GenerateSeparatorPage(document, TypographicManager.enSeperatorPages.Appendix, False)
                End If
            End If
        End If

        Dim sect As MigraDocCore.DocumentObjectModel.Section = document.AddSection()

        sect.PageSetup.TopMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Top)
        sect.PageSetup.LeftMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Left)
        sect.PageSetup.RightMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Right)
        sect.PageSetup.BottomMargin = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
        sect.PageSetup.PageFormat = PageFormat.A4
        sect.PageSetup.Orientation = Orientation.Portrait

    End Sub

    Private Sub ApplyStyles(ByVal doc As Document)

        Dim style As Style

        style = doc.Styles("Normal")
        ' Header gets a left tab at 1.5 cm and a right tab at 16 cm, and Footer a centred tab at 8
        ' cm. StylesManager's styles are applied last, so where they set the same properties
        ' theirs take effect.
        style = doc.Styles("Header")
        style.ParagraphFormat.AddTabStop("1.5cm", TabAlignment.Left)
        style.ParagraphFormat.AddTabStop("16cm", TabAlignment.Right)

        style = doc.Styles("Footer")
        style.ParagraphFormat.AddTabStop("8cm", TabAlignment.Center)

        StylesManager.SharedManager.ApplyMigraStyles(doc)

    End Sub

    Private Sub StandardTOC(ByVal doc As Document, bIsForRTF As Boolean)

        ' The contents go in their own section marked TOC with cash columns suppressed, made by
        ' whichever section method matches the output.
        If Not bIsForRTF Then
            DefineContentSection(doc, Nothing, True, "TOC")
        Else
            DefineRTFContentSection(doc, Nothing, True, "TOC")
        End If

        Dim sect As Section = doc.LastSection

        Dim para As Paragraph = sect.AddParagraph("Table of Contents")
        para.Style = "TOC"
        para.Format.Font.Size = 14
        para.Format.Font.Bold = True
        para.Format.SpaceAfter = 24

        ' Outline level 1 makes the heading a top-level entry in the document outline (bookmark)
        ' tree.
        para.Format.OutlineLevel = OutlineLevel.Level1

        ' Entries follow the chapter order of BuildDoc: project management, outline, specification
        ' items, schedules, financial summary and appendices. Each item writes its own entry into
        ' a TOC-styled paragraph.
        For Each item As iSectionRootItem In m_prlmLst
            para = sect.AddParagraph()
            para.Style = "TOC"
            item.CreateTOCEntry(para)
        Next

        ' Relies on m_scope existing, which the constructors ensure whenever OutlineSpecIncluded
        ' is true, so this switch must not be turned on after construction.
        If m_printReportManager.OutlineSpecIncluded Then
            para = sect.AddParagraph()
            para.Style = "TOC"
            m_scope.CreateTOCEntry(para)
        End If

        For Each item As iSectionRootItem In m_sectLst
            para = sect.AddParagraph()
            para.Style = "TOC"
            item.CreateTOCEntry(para)
        Next

        For Each item As clsPrintSchedule In m_lstSchedules
            para = sect.AddParagraph()
            para.Style = "TOC"
            item.CreateTOCEntry(para)
        Next

        If FinancialSummaryManager.SharedManager.IncludeFinancialSummary Then
            para = sect.AddParagraph()
            para.Style = "TOC"
            FinancialSummaryManager.SharedManager.CreateTOCEntry(para)
        End If

        ' m_lstAppendix must not be Nothing here, because this loop runs without checking
        ' IncludeAppendices.
        For Each item As mdAppendix In m_lstAppendix
            para = sect.AddParagraph()
            para.Style = "TOC"
            item.CreateTOCEntry(para)
        Next

    End Sub

    Private Sub AddHeaderFooters(ByVal sect As MigraDocCore.DocumentObjectModel.Section, ByVal objQUAVOVEXSect As iSectionRootItem)

        ' Sections without an item get an empty title and code, except the outline section marked
        ' GD, which is titled Outline Specification.
        If objQUAVOVEXSect Is Nothing Then
            If sect.Comment = "GD" Then
                AutosDictionary.SetValue("SectionTitle", "Outline Specification")
                AutosDictionary.SetValue("SectionCode", "")
            Else
                AutosDictionary.SetValue("SectionTitle", "")
                AutosDictionary.SetValue("SectionCode", "")
            End If
        Else
            AutosDictionary.SetValue("SectionTitle", objQUAVOVEXSect.SectionName)
            AutosDictionary.SetValue("SectionCode", objQUAVOVEXSect.SectionCode)
        End If

        ' All four revision keys are written in both branches, as empty strings when revisions are
        ' excluded, so every section sets the same keys.
        If RevisonManager.SharedManager.RevisionsIncluded Then
            AutosDictionary.SetValue("RevLabel", RevisonManager.SharedManager.GetRevisionLabel)

            AutosDictionary.SetValue("RevDate", RevisonManager.SharedManager.GetRevisionDate)

            AutosDictionary.SetValue("RevNo", RevisonManager.SharedManager.GetRevisionPrefix)
            AutosDictionary.SetValue("RevPurpose", RevisonManager.SharedManager.GetRevisionReason)
        Else
            AutosDictionary.SetValue("RevLabel", "")

            AutosDictionary.SetValue("RevDate", "")

            AutosDictionary.SetValue("RevNo", "")
            AutosDictionary.SetValue("RevPurpose", "")
        End If


        Dim dblActualPrintWidth As Double

        'If cash columns, then account for width here
        If m_printSettingsManager.ShowCashColumns Then
            dblActualPrintWidth = m_dblSectionPrintWidth + (m_printSettingsManager.NumberOfCashColumns * m_printSettingsManager.WidthOfCashColumnInCM)
        Else
            dblActualPrintWidth = m_dblSectionPrintWidth
        End If

        'Pass width of the title area type Migra.Unit in points
        TypographicManager.SharedManager.AddHeaderFooters(sect, dblActualPrintWidth)

    End Sub

    ''' <summary>
    ''' Draws the cash columns as a one-row header table whose tall cells and right borders form
    ''' vertical rules down the page.
    ''' </summary>
    Private Sub AddCashColumns(ByVal header As MigraDocCore.DocumentObjectModel.HeaderFooter)

        ' Nothing is drawn when no cash columns are configured.
        If m_printSettingsManager.NumberOfCashColumns = 0 Then Exit Sub

        Dim headerParagraph As Paragraph
        'Keep the content of the column to the top
        If Not TypographicManager.SharedManager.IncludeHeaders Then
            headerParagraph = header.AddParagraph
            headerParagraph.AddLineBreak()

            headerParagraph.AddLineBreak()

            headerParagraph.AddLineBreak()

        Else
            headerParagraph = header.AddParagraph
            headerParagraph.AddLineBreak()
        End If

        Dim objMDTbl As MigraDocCore.DocumentObjectModel.Tables.Table
        objMDTbl = header.AddTable

        With objMDTbl
            ' The first column spans the text width and each cash column follows at its configured
            ' width; the visible right border on every column draws the rules.
            .AddColumn(Unit.FromCentimeter(m_dblSectionPrintWidth)).Borders.Right.Visible = True
            For lngCol = 1 To m_printSettingsManager.NumberOfCashColumns
                .AddColumn(Unit.FromCentimeter(m_printSettingsManager.WidthOfCashColumnInCM)).Borders.Right.Visible = True
            Next
        End With

        Dim objRow As Row
        Dim dblCCHeight As Double
        objRow = objMDTbl.AddRow
        ' Row height is the page height minus the section's top margin, minus the bottom margin
        ' plus footer height plus 9 pt, minus another 1.2 cm. For example, a 29.7 cm page with a
        ' 3.77 cm top margin and a 3.02 cm bottom part gives 29.7 - (6.79 + 1.2) = 21.71 cm.
        Dim blankcolheight As Unit = Unit.FromCentimeter(m_printSettingsManager.MarginInCM_Bottom)
        blankcolheight = Unit.FromPoint(blankcolheight.Point + TypographicManager.SharedManager.GetFooterHeight)
        blankcolheight = Unit.FromPoint(blankcolheight.Point + 9)
        dblCCHeight = (header.Section.PageSetup.TopMargin.Centimeter + blankcolheight.Centimeter)

        ' The page height comes from m_migDoc's default page setup, which during BuildDoc is the
        ' placeholder from InitaliseMigraDoc, not the document being built. The result is
        ' converted to points for the row.
        dblCCHeight = m_migDoc.DefaultPageSetup.PageHeight.Centimeter - (dblCCHeight + 1.2)
        objRow.Height = PdfSharp.Drawing.XUnit.FromCentimeter(dblCCHeight).Point

        ' Column 0 is the text column and stays empty. Cash columns 1 to N take titles from
        ' GetCashColumnTitle, which counts from zero, hence lngCol - 1.
        For lngCol = 1 To objMDTbl.Columns.Count - 1
            objRow.Cells(lngCol).VerticalAlignment = VerticalAlignment.Top
            objRow.Cells(lngCol).Format.Alignment = ParagraphAlignment.Center
            objRow.Cells(lngCol).AddParagraph(m_printSettingsManager.GetCashColumnTitle(lngCol - 1))
        Next

        objRow = objMDTbl.AddRow

    End Sub

#End Region

End Class
