''' <summary>
''' Runs a COBie spreadsheet export for one specification, together with an HTML report. Export
''' first shows the preferences dialog and a file picker; either one can end the run. It then takes
''' a snapshot of the supplied codes and either builds the Uniclass 2015 mappings or falls back to
''' empty exception lists. After that it fills the worksheet stores and loads them into a downloaded
''' Excel template, builds the report from those same stores, and saves and opens both files. The
''' listener and the progress title are Shared, so ReportProgress can be called without an instance,
''' but every instance reports to the same listener.
''' </summary>
Public Class ExportToCobie
    Inherits Welronor.Common.OpenXML.Helpers.ExcelExporter
    Implements Welronor.Common.OpenXML.Helpers.IExporter


    Private _usingUniclass As Boolean
    ''' <summary>
    ''' Array copy of the supplied codes, taken at the start of Export and passed to the mapper, the
    ''' worksheet logic and the report.
    ''' </summary>
    Private _quavovexCodesFromSpec As String()
    ''' <summary>
    ''' Mapped items, replaced either by the mapper's result or by an empty list when Uniclass is
    ''' not selected.
    ''' </summary>
    Private _uniclassManager As List(Of Uniclass2015MappedItem)
    Private _exceptionDetails As MappingExceptionDetails
    Private _createdBy As String
    Private _exportToCobieForm As ExportToCobieForm
    Private _worksheets As WorksheetStore
    ''' <summary>
    ''' Filled template, kept open until SaveAndShowFiles saves and disposes it.
    ''' </summary>
    Private _completedExcelFile As OfficeOpenXml.ExcelPackage
    Private _completedExportReport As System.IO.FileStream
    Private _quavovexCodes As IEnumerable(Of String)
    Private _licenceToken As String
    Private _userCreatedClauses As List(Of DorvaBex.Entity)

    Public Sub New(ByVal spec As DorvaBex.Specification, ByVal specURL As String, ByVal contentManager As Object, ByVal listener As DorvaBex.ICacheProgress, ByVal quavovexCodes As IEnumerable(Of String), ByVal licenseToken As String, ByVal userCreatedClauses As List(Of DorvaBex.Entity))
        MyBase.New(New Welronor.Common.OpenXML.Helpers.OpenXMLExportType(Welronor.Common.OpenXML.Helpers.OpenXMLExportType.Type.COBieExport))
        ' Checks the arguments before any field is set, so a Nothing argument throws before any
        ' state is stored; specURL is not checked.
        CheckForNullArguements(spec, contentManager, listener, quavovexCodes, licenseToken, userCreatedClauses)
        _listener = listener
        _spec = spec
        ' CType throws InvalidCastException unless contentManager is a ContentManager.
        _contentManager = CType(contentManager, ContentManager)
        _quavovexCodes = quavovexCodes
        _licenceToken = licenseToken
        _userCreatedClauses = userCreatedClauses
        SetDefaultFileLocation(specURL)
    End Sub

    Private Sub CheckForNullArguements(ByVal spec As DorvaBex.Specification, ByVal contentManager As Object, ByVal listener As DorvaBex.ICacheProgress, ByVal quavovexCodes As IEnumerable(Of String), ByVal licenseToken As String, ByVal userCreatedClauses As List(Of DorvaBex.Entity))
        If spec Is Nothing Then
            Throw New ArgumentNullException("spec")
        End If
        If contentManager Is Nothing Then
            Throw New ArgumentNullException("contentManager")
        End If
        If listener Is Nothing Then
            Throw New ArgumentNullException("listener")
        End If
        If quavovexCodes Is Nothing Then
            Throw New ArgumentNullException("quavovexCodes")
        End If
        If licenseToken Is Nothing Then
            Throw New ArgumentNullException("licenseToken")
        End If
        If userCreatedClauses Is Nothing Then
            Throw New ArgumentNullException("userCreatedClauses")
        End If
    End Sub

    Protected Overrides Sub SetDefaultLocation(originalFilePath As String)
        MyBase.SetDefaultFileLocation(originalFilePath)
        ' Applies only to non-network specs whose base default landed in the Temp folder; for
        ' project number 1234 with title "Office Fit-out", the default becomes "1234 Office
        ' Fit-out" in My Documents.
        If Not _spec.IsNetworkSpec Then
            If DefaultDirectory = My.Computer.FileSystem.SpecialDirectories.Temp Then
                Dim defaultFileName As String = String.Format("{0} {1}", _spec.JobDetails.ProjectNumber, _spec.JobDetails.Title)
                Dim defaultFileLocation As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                MyBase.SetDefaultFileLocation(defaultFileName, defaultFileLocation)
            End If
        End If
    End Sub

    Public Sub Export()
        _exportString = CType(GetSpecTitle(), String)
        ReportProgress(0, "Getting your Preferences...", New TimeSpan)
        ' AndAlso means the file picker appears only if the dialog was not cancelled; a cancel at
        ' either step ends Export without writing anything.
        If GetDataFromCobieForm() AndAlso InitialiseFilepath() Then
            ReportProgress(0, "Getting QUAVOVEX codes...", New TimeSpan)
            _quavovexCodesFromSpec = _quavovexCodes.ToArray

            ' Uniclass is used when the Uniclass or Both option was checked; the mapper's results
            ' replace both the item list and the exception details.
            If _usingUniclass Then
                ReportProgress(1, "Getting mappings for QUAVOVEX to Uniclass 2015 codes...", New TimeSpan)
                Dim uniclassMapper As New Uniclass2015MappingManager(_uniclassManager, _exceptionDetails, _quavovexCodesFromSpec, _spec)
                _uniclassManager = uniclassMapper.GetUniclassMappings(_licenceToken)
                _exceptionDetails = uniclassMapper.GetExceptionMappings()
            Else
                ' Exception lists are still created so the report step receives empty lists rather
                ' than Nothing.
                UpdateExceptionDetails()
                _uniclassManager = New List(Of Uniclass2015MappedItem)
            End If

            ReportProgress(2, "Exporting data to Excel...", New TimeSpan)
            ' Must run before GenerateReport, because it sets _worksheets, which the report
            ' manager reads.
            ExportToExcel()

            ReportProgress(96, "Generating COBie export report...", New TimeSpan)
            GenerateReport()

            ReportProgress(98, "Saving Files...", New TimeSpan)
            SaveAndShowFiles()
        End If
    End Sub

    Private Sub UpdateExceptionDetails()
        'Set as not empty so report prints it ok.
        _exceptionDetails = New MappingExceptionDetails()
        _exceptionDetails.OneToOne = New List(Of Uniclass2015MappedItem)
        _exceptionDetails.OneToMany = New List(Of Uniclass2015MappedItem)
        _exceptionDetails.ValidQUAVOVEX = New List(Of Uniclass2015MappedItem)
        _exceptionDetails.Unrecognised = New List(Of Uniclass2015MappedItem)
    End Sub

    ''' <summary>
    ''' Public, but relies on state that Export sets earlier, such as _worksheets, _createdBy and
    ''' the form.
    ''' </summary>
    Public Sub GenerateReport()
        Dim cobieReportManager As New CobieReportManager(_spec, _createdBy, _exceptionDetails, _worksheets, _usingUniclass, FilePath, _quavovexCodesFromSpec, _exportToCobieForm)
        _completedExportReport = cobieReportManager.CreateReport()
    End Sub

    ''' <summary>
    ''' The result is stored in the Shared _exportString and sent as the first element of every
    ''' progress payload.
    ''' </summary>
    Private Function GetSpecTitle() As Object
        If Not _spec.Title Is Nothing Then
            Return String.Format("Export {0}", _spec.Title)
        Else
            Return "Export 001 BlankSpec"
        End If
    End Function

    Private Sub SaveAndShowFiles()
        ' The package is disposed after it is saved, so it cannot be saved a second time; both
        ' files are then opened with their associated programs.
        _completedExcelFile.SaveAs(New System.IO.FileInfo(FilePath))
        _completedExcelFile.Dispose()
        System.Diagnostics.Process.Start(FilePath)
        System.Diagnostics.Process.Start(_completedExportReport.Name)
    End Sub

    Private Sub ExportToExcel()
        Dim typeWorksheet As New List(Of TypeWorksheetStore)
        Dim contactWorksheet As New List(Of ContactWorksheetStore)
        Dim systemWorksheet As New List(Of SystemWorksheetStore)
        Dim attributeWorksheet As New List(Of AttributeWorksheetStore)

        ' Gives the worksheet logic one of three option strings, or Nothing when no option is
        ' checked.
        Dim classification As String = GetFormSelection()

        Dim workSheetProcessor As New WorkSheetBusinessLogic(_spec, _contentManager, _quavovexCodesFromSpec, _uniclassManager, _createdBy, classification, _exceptionDetails)
        ' The four lists start empty and are handed to the processor, which returns the store that
        ' both the loader and the report use.
        _worksheets = workSheetProcessor.ProcessWorkSheets(typeWorksheet, contactWorksheet, systemWorksheet, attributeWorksheet)

        Dim excelTemplate As OfficeOpenXml.ExcelPackage = GetExcelTemplate(FilePath)
        Dim workbook As OfficeOpenXml.ExcelWorkbook = excelTemplate.Workbook
        Dim loader As New LoadWorkSheets(_worksheets)
        workbook = loader.LoadSheets(workbook)

        _completedExcelFile = excelTemplate
    End Sub

    Private Function GetExcelTemplate(saveFilePath As String) As OfficeOpenXml.ExcelPackage
        ' Turns a temp name such as tmpAB12.tmp into tmpAB12.xlsx, and the template is downloaded
        ' to that path.
        Dim filepath As String = System.IO.Path.GetTempFileName().Replace(".tmp", ".xlsx")
        Dim downloadResource As String = System.IO.Path.Combine(ElteNex.Settings.OnlineResourceSettings.COBieResources, "template.xlsx")
        DownloadTemplate(downloadResource, filepath)

        Dim pck As OfficeOpenXml.ExcelPackage
        ' The package reads from the stream while the Using block is open, and it is returned
        ' after the file handle closes.
        Using templateStream As System.IO.FileStream = System.IO.File.OpenRead(filepath)
            pck = New OfficeOpenXml.ExcelPackage(templateStream)
        End Using
        Return pck
    End Function

    Public Sub DownloadTemplate(ByVal url As String, ByVal filepath As String)
        Using client As New System.Net.WebClient()
            client.DownloadFile(url, filepath)
        End Using

    End Sub

    Private Function GetFormSelection() As String
        If _exportToCobieForm.QUAVOVEXSelected.Checked Then
            Return "QUAVOVEXCodeSelected"
        ElseIf _exportToCobieForm.UniclassSelected.Checked Then
            Return "UniClassSelected"
        ElseIf _exportToCobieForm.BothSelected.Checked Then
            Return "BothSelected"
        Else
            Return Nothing
        End If
    End Function

    Private Function GetDataFromCobieForm() As Boolean
        _exportToCobieForm = New ExportToCobieForm
        _exportToCobieForm.StartPosition = FormStartPosition.CenterScreen
        _exportToCobieForm.ShowDialog()
        ' Reads the dialog fields before the cancel check, so these fields are set even when the
        ' method returns False.
        _createdBy = _exportToCobieForm.CreatedByTxt.Text
        If _exportToCobieForm.UniclassSelected.Checked = True Or _
           _exportToCobieForm.BothSelected.Checked = True Then

            _usingUniclass = True
        Else
            _usingUniclass = False
        End If
        If _exportToCobieForm.DialogResult = DialogResult.Cancel Then
            Return False
        End If
        Return True
    End Function

    Protected Shared _listener As DorvaBex.ICacheProgress
    Private Shared _exportString As String = String.Empty
    Protected _spec As DorvaBex.Specification
    Private _contentManager As ContentManager
    ''' <summary>
    ''' Builds a time hint only for a non-zero length, and every call in Export passes a zero
    ''' TimeSpan. Only the Minutes component is read, so hours are ignored. For example, 0:00:25
    ''' gives "30 seconds." and 0:02:15 gives "3 minutes."
    ''' </summary>
    Friend Shared Sub ReportProgress(percentage As Decimal, subMessage As String, length As TimeSpan)
        Dim timeMessage As String = String.Empty
        If length <> TimeSpan.Zero Then
            timeMessage = "- Estimated time remaining "
            If length.Minutes.ToString = 0 Then
                'Need to report in seconds
                If length.Seconds < 10 Then
                    timeMessage = timeMessage + "10 seconds."
                ElseIf length.Seconds < 20 Then
                    timeMessage = timeMessage + "20 seconds."
                ElseIf length.Seconds < 30 Then
                    timeMessage = timeMessage + "30 seconds."
                ElseIf length.Seconds < 40 Then
                    timeMessage = timeMessage + "40 seconds."
                ElseIf length.Seconds < 50 Then
                    timeMessage = timeMessage + "50 seconds."
                ElseIf length.Seconds < 60 Then
                    timeMessage = timeMessage + "60 seconds."
                End If
            Else
                timeMessage = timeMessage + (length.Minutes + 1).ToString + " minutes."
            End If
        End If
        If _listener IsNot Nothing Then
            ' Rounds the percentage to an Int32; for 96 the third payload element reads "96%
            ' complete " followed by any time hint.
            Dim percentMessage As String = Convert.ToInt32(percentage).ToString()
            _listener.SetBlock()
            _listener.Worker.ReportProgress(CType(percentMessage, Int32), New String() {_exportString, subMessage, String.Format("{0}% complete {1}", percentMessage, timeMessage)})
        End If
    End Sub

    Private Function InitialiseFilepath() As Boolean
        ' Uses the default directory and name from SetDefaultLocation; any result other than OK
        ' aborts the export.
        Dim fileLocation As DorvaBex.FilePickerResult = _listener.FilePicker(DefaultDirectory, DefaultFileName, ExportType.Extension, ExportType.Filter)
        If fileLocation.Result <> DialogResult.OK Then
            Return False
        End If
        SetFilePath(fileLocation.FileName)
        Return True
    End Function

    ''' <summary>
    ''' Clears references only. Because _listener is Shared, clearing it stops progress reporting
    ''' for every instance.
    ''' </summary>
    Public Sub Dispose() Implements Welronor.Common.OpenXML.Helpers.IExporter.Dispose
        _usingUniclass = Nothing
        _quavovexCodesFromSpec = Nothing
        _uniclassManager = Nothing
        _exceptionDetails = Nothing
        _createdBy = Nothing
        _exportToCobieForm = Nothing
        _worksheets = Nothing
        _completedExcelFile = Nothing
        _listener = Nothing
        _spec = Nothing
        _contentManager = Nothing
    End Sub
End Class
