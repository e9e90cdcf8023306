Imports DorvaBex
Imports Welronor.Common.OpenXML.Helpers

''' <summary>
''' Exports the job to a Word (.docx) document: cover page, contents, project management,
''' outline specification, the specification by system or by work section, financial summary and
''' appendices, as chosen in ContentManager, written by the ox* builders.
''' </summary>
Public Class ExportToWord
    Inherits WordExporter
    Implements IExporter

    Private _spec As Specification
    Private _contentManager As ContentManager
    Private _listener As ICacheProgress

    ''' <summary>
    ''' The contentManager argument is taken as Object and converted with CType, so an object that
    ''' is not a ContentManager throws InvalidCastException here. All three arguments are checked
    ''' for Nothing before anything is stored. SetDefaultLocation runs last because the override
    ''' reads _spec.
    ''' </summary>
    Public Sub New(ByVal spec As Specification, ByVal specURL As String, ByVal contentManager As Object, ByVal listener As ICacheProgress)
        MyBase.New(New OpenXMLExportType(OpenXMLExportType.Type.Docx))
        If spec Is Nothing Then Throw New ArgumentNullException("spec")
        If contentManager Is Nothing Then Throw New ArgumentNullException("contentManager")
        If listener Is Nothing Then Throw New ArgumentNullException("listener")
        _spec = spec
        _contentManager = CType(contentManager, ContentManager)
        _listener = listener
        SetDefaultLocation(specURL)
    End Sub

    ''' <summary>
    ''' Beside the job; a local job kept in Temp is exported to My Documents as "number title".
    ''' </summary>
    Protected Overrides Sub SetDefaultLocation(originalFilePath As String)
        ' The base class sets the location from the job path first. Only a local job whose
        ' directory came out as Temp is redirected to My Documents, named from project number and
        ' title, so number "J12" and title "Office" give "J12 Office".
        MyBase.SetDefaultFileLocation(originalFilePath)
        If Not _spec.IsNetworkSpec AndAlso DefaultDirectory = My.Computer.FileSystem.SpecialDirectories.Temp Then
            MyBase.SetDefaultFileLocation(String.Format("{0} {1}", _spec.JobDetails.ProjectNumber, _spec.JobDetails.Title), My.Computer.FileSystem.SpecialDirectories.MyDocuments)
        End If
    End Sub

    ''' <summary>
    ''' The style part must exist before any style is applied. Then every default Word style is
    ''' added, followed by the four table styles the ox builders use.
    ''' </summary>
    Protected Overrides Sub DefineDefaultStyles()
        CreateStylePart()
        For Each style In QUAVOVEXDefaultWordStyles.GetAllStyles()
            ApplyStyle(style)
        Next
        AddTableStyle(ExportToWordTableStyles.TableNormal)
        AddTableStyle(ExportToWordTableStyles.BorderedTable)
        AddTableStyle(ExportToWordTableStyles.UnborderedTable)
        AddTableStyle(ExportToWordTableStyles.FinancialSummaryTable)
    End Sub

    ''' <summary>Nothing is written unless a file is chosen.</summary>
    Public Sub Export()
        ' If the picker returns Nothing or the user does not confirm, Export returns before any
        ' content is read or any file path is set.
        Dim fileLocation As FilePickerResult = _listener.FilePicker(DefaultDirectory, DefaultFileName, ExportType.Extension, ExportType.Filter)
        If fileLocation Is Nothing OrElse fileLocation.Result <> DialogResult.OK Then Return
        SetFilePath(fileLocation.FileName)

        Progress("Getting content...")
        Dim provider As New QuavovexXmlProvider()
        Dim data As New ExportToWordDataInitialiser()
        Dim projectManagement As List(Of XDocument) = data.InitProjectManagementData(provider, _spec, _listener)
        Dim outlineSpec As XDocument = data.InitOutlineSpecData(provider, _spec, _listener)
        Dim specification As List(Of XDocument) = data.InitSystemData(provider, _spec, _listener)
        ' The appendices need the IDs gathered from the project management and specification data.
        ' That is why they are built only after both lists are initialised.
        Dim appendices As List(Of oxAppendix) = data.InitAppendix(_spec, ReportContentOf(projectManagement, specification))

        Progress("Writing document...")
        ' The document is initialised before the styles are defined and before any builder writes
        ' to it.
        InitialiseDocument()
        DefineDefaultStyles()

        If TypographicManager.SharedManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Cover) Then
            Call New oxSeparatorPage(TypographicManager.enSeperatorPages.Cover, _spec).Generate(Me)
        End If
        If _contentManager.ShowTableOfContents Then
            AddTableOfContents()
            AddPageBreak()
        End If

        If projectManagement IsNot Nothing Then
            Chapter("Project Management")
            For Each page As XDocument In projectManagement
                Call New oxWorksection(page.Root, _spec).Generate(Me)
            Next
        End If

        If outlineSpec IsNot Nothing Then
            Chapter("General Description")
            Call New oxOutlineSpecification(outlineSpec).Generate(Me)
        End If

        If specification IsNot Nothing Then
            Chapter("Specification")
            ' One compactedList is shared by every system page in the loop, so each
            ' oxSystem.Generate call sees the clauses collected by the earlier pages.
            Dim compactedList As New List(Of oxClause)
            For Each page As XDocument In specification
                ' Cancellation is checked once per page. Returning here skips CleanUpDocumentEnd
                ' and SaveAndClose, so the document is not saved.
                If _listener.Cancel Then Return
                If _contentManager.SpecificationOrderedBySystem Then
                    Call New oxSystem(page.Root, _spec).Generate(Me, compactedList)
                Else
                    Call New oxWorksection(page.Root, _spec).Generate(Me)
                End If
            Next
        End If

        If FinancialSummaryManager.SharedManager.IncludeFinancialSummary Then
            Chapter("Financial Summary")
            Call New oxFinancialSummary().Generate(Me)
        End If

        If appendices.Any Then
            ' AppendixTitle is set before Chapter so that the appendix separator page can use it.
            AutosDictionary.SetValue("AppendixTitle", "Appendices")
            Chapter("Appendices", TypographicManager.enSeperatorPages.Appendix)
            For Each appendix As oxAppendix In appendices
                appendix.Generate(Me)
            Next
        End If

        ' The end of the document is tidied before it is saved and closed.
        CleanUpDocumentEnd()
        Progress("Saving document...")
        SaveAndClose()
    End Sub

    ''' <summary>The chapter separator page, where the cover page editor includes it.</summary>
    Private Sub Chapter(title As String, Optional pageType As TypographicManager.enSeperatorPages = TypographicManager.enSeperatorPages.Chapter)
        If TypographicManager.SharedManager.IsSeparatorPageIncluded(pageType) Then
            ' ChapterTitle is set only when the separator page for this page type will actually be
            ' generated.
            AutosDictionary.SetValue("ChapterTitle", title)
            Call New oxSeparatorPage(pageType, _spec).Generate(Me)
        End If
    End Sub

    ''' <summary>What the document holds, for the appendices to report on.</summary>
    Private Function ReportContentOf(projectManagement As List(Of XDocument), specification As List(Of XDocument)) As Global.SollaZa.ReportContent
        ' AllContent is always set. The PM and system flags are set only for lists that are not
        ' Nothing, and their IDs are the text of every ID child of any Ent element at any depth in
        ' each page.
        Dim content As New Global.SollaZa.ReportContent() With {.AllContent = True}
        If projectManagement IsNot Nothing Then
            content.ShowPM = True
            content.PMIDs = projectManagement.SelectMany(Function(x) x.Descendants("Ent").Elements("ID").Select(Function(s) s.Value)).ToList()
        End If
        If specification IsNot Nothing Then
            content.ShowSystems = True
            content.SystemIDs = specification.SelectMany(Function(x) x.Descendants("Ent").Elements("ID").Select(Function(s) s.Value)).ToList()
        End If
        Return content
    End Function

    Private Sub Progress(message As String)
        ' The progress value is always 0. The message goes in the second slot of a two-item array
        ' whose first slot is Nothing.
        _listener.Worker.ReportProgress(0, New String() {Nothing, message})
    End Sub

    Public Sub Dispose() Implements IExporter.Dispose
        ' Dispose only drops the three references. It closes nothing itself.
        _spec = Nothing
        _contentManager = Nothing
        _listener = Nothing
    End Sub
End Class
