' Publishes an open specification as a preview, PDF, printout or one of several export formats,
' and ties the other shared report managers to that specification's lifetime. InitialiseWithSpec
' binds the managers and loads print settings, and SpecFileClosing saves them and resets
' everything. Publish confirms and saves, swaps in a temporary local copy for network
' specifications, checks broken links, and then calls a UI-side method that builds a progress
' dialog around this instance. The public overloads taking DoWorkEventArgs are shaped as
' BackgroundWorker DoWork handlers: they take the progress listener and inputs from e.Argument,
' prime the cache, gather XML through the SetUp functions and render or export it.
' DisposeLocalSpec in Publish's Finally puts the original specification back.
Imports DorvaBex
Imports JalriVik.Insights.Client
Imports ElteNex
Imports ElteNex.Enums
Imports QUAVOVEXLogging
Imports QuadaTix
Imports QUAVOVEXSpecificationUtil
Imports QuataLix
Imports Microsoft.ApplicationInsights.DataContracts

''' <summary>
''' Each New overwrites m_objSharedPublishManager, so SharedManager returns the most recently built
''' instance, and Shared members such as PersistPrintSettings act on that instance rather than on
''' any other one.
''' </summary>
Public Class PublishingManager

    Private Shared m_objSharedPublishManager As PublishingManager
    Private m_boolIsInitalised As Boolean
    Private m_boolReportNeedsSetup As Boolean
    ''' <summary>
    ''' Shared across instances and set only by SetupOwner. Most dialog paths dereference
    ''' m_owner.ParentForm without a check, so SetupOwner must run before publishing, exporting or
    ''' CreateOMContentIndexManager; only BrokenLinks tolerates Nothing here.
    ''' </summary>
    Private Shared m_owner As ucPublishBackstage
    ''' <summary>
    ''' Progress sink stored by each worker entry point from e.Argument(0) and overwritten on every
    ''' run. CheckFonts, SetUpSRFDoc, the SetUp functions and the export helpers report through it
    ''' and set its Cancel flag, so they must only run after an entry point has assigned it.
    ''' </summary>
    Private Shared _listener As ICacheProgress
    ''' <summary>
    ''' The specification opened by the user; set by InitialiseWithSpec and cleared by
    ''' SpecFileClosing.
    ''' </summary>
    Private m_objSpecification As Specification
    ''' <summary>
    ''' Exists only during Publish: either a temporary copy opened from a network file or the same
    ''' reference as m_objSpecification. DisposeLocalSpec always sets it back to Nothing.
    ''' </summary>
    Private m_localSpecification As Specification

    Public Delegate Sub CreateRevisionLabelEventHandler()
    ''' <summary>
    ''' Shared event raised only through RaiseCreateRevisionLabel; it carries no data, so handlers
    ''' must read what they need from the shared managers.
    ''' </summary>
    Public Shared Event CreateRevisionLabel As CreateRevisionLabelEventHandler

    ''' <summary>
    ''' Event fired when specification is being closed
    ''' </summary>
    ''' <remarks>Used to clear/nullify any top level classes holding references to spec</remarks>
    Public Delegate Sub SpecClosingEventHandler()
    Public Shared Event SpecClosing As SpecClosingEventHandler

    Public Delegate Sub FlushStylesEventHandler()
    ''' <summary>
    ''' Instance event, raised before print settings are saved. Because PersistPrintSettings raises
    ''' it through SharedManager, handlers only run if they are attached to that shared instance.
    ''' </summary>
    Public Event FlushStyles As FlushStylesEventHandler

    ''' <summary>
    ''' Event fired when a user wants to show the report of all missing links holding references to spec
    ''' </summary>
    ''' <remarks>Used to show the external references grid for all missing references</remarks>
    Public Delegate Sub ShowMissingLinksReportEventEventHandler()
    Public Shared Event ShowMissingLinksReportEvent As ShowMissingLinksReportEventEventHandler

    ''' <summary>
    ''' Both fields hold the SharedManager instances of PageManager and ContentManager;
    ''' ResetAllManagers reassigns them after each Reset so they keep pointing at whatever
    ''' SharedManager returns afterwards.
    ''' </summary>
    Private m_PrintSettingsManager As PageManager
    Private m_PrintReportManager As ContentManager

    ''' <summary>
    ''' Registers this instance as SharedManager first, then builds the other managers.
    ''' m_PrintReportManager and m_PrintSettingsManager are read from SharedManager only after New
    ''' ContentManager and New PageManager have run, so that order must be kept.
    ''' </summary>
    Public Sub New()
        m_objSharedPublishManager = Me
        m_boolIsInitalised = False
        Dim objPersistance = New PersistanceManager
        Dim objFinancialSummaryManager = New FinancialSummaryManager
        Dim objContentManager = New ContentManager
        m_PrintReportManager = ContentManager.SharedManager
        Dim objPageManager = New PageManager()
        m_PrintSettingsManager = PageManager.SharedManager
        Dim objStylesManager = New StylesManager()
        Dim objTypographicManager = New TypographicManager()
        Dim objRevisonManager = New RevisonManager()
        Dim objAutos = New AutosDictionary()
    End Sub

    ''' <summary>
    ''' Returns Nothing until the first PublishingManager has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property SharedManager() As PublishingManager
        Get
            Return m_objSharedPublishManager
        End Get
    End Property

    ''' <summary>
    ''' DirectCast throws InvalidCastException unless the window is a ucPublishBackstage; the field
    ''' is Shared, so one owner serves every instance.
    ''' </summary>
    Friend Sub SetupOwner(ByVal ownr As IWin32Window)
        m_owner = DirectCast(ownr, ucPublishBackstage)
    End Sub

    Public ReadOnly Property IsInitalised() As Boolean
        Get
            Return m_boolIsInitalised
        End Get
    End Property

    ''' <summary>
    ''' InitialiseWithSpec and SpecFileClosing both set this True; no code in this class sets it
    ''' False.
    ''' </summary>
    Friend Property ReportNeedsSetup() As Boolean
        Get
            Return m_boolReportNeedsSetup
        End Get
        Set(ByVal value As Boolean)
            m_boolReportNeedsSetup = value
        End Set
    End Property

    ''' <summary>
    ''' While Publish runs this returns the local copy, otherwise the opened specification.
    ''' ExportToCobie reads clause notations and user-created clauses through it, so those come from
    ''' the copy.
    ''' </summary>
    Friend ReadOnly Property Spec() As Specification
        Get
            If Not m_localSpecification Is Nothing Then
                Return m_localSpecification
            Else
                Return m_objSpecification
            End If
        End Get
    End Property

    ''' <summary>
    ''' The revision and persistence managers are pointed at objSpec before the shared
    ''' LoadPrintSettings call runs, and the two flags are raised only after all of that has
    ''' succeeded; an exception on the way leaves IsInitalised False.
    ''' </summary>
    Public Sub InitialiseWithSpec(ByVal objSpec As Specification)

        m_objSpecification = objSpec
        FinancialSummaryManager.SharedManager.Init()
        RevisonManager.SharedManager.SetSpec(objSpec)
        PersistanceManager.SharedManager.SetSpec(objSpec)
        PersistanceManager.LoadPrintSettings()
        m_boolIsInitalised = True
        m_boolReportNeedsSetup = True

    End Sub

    ''' <summary>
    ''' Styles are flushed before print settings are saved, so handlers of FlushStyles get a chance
    ''' to push pending style changes into the managers first. With isErrorState True, or no
    ''' specification open, nothing is saved but the reset still happens.
    ''' </summary>
    Public Sub SpecFileClosing(Optional ByVal isErrorState As Boolean = False)

        If Not m_objSpecification Is Nothing AndAlso Not isErrorState Then
            RaiseEvent FlushStyles()
            PersistanceManager.SavePrintSettings()
        End If

        m_objSpecification = Nothing
        ' SpecClosing is raised after the managers are reset and the specification is cleared, so
        ' its handlers already see fresh managers and a Nothing specification.
        ResetAllManagers()

        RaiseEvent SpecClosing()

        m_boolIsInitalised = False
        m_boolReportNeedsSetup = True

    End Sub

    ''' <summary>
    ''' Resets every manager that the constructor creates, then refreshes the two cached fields from
    ''' the new SharedManager instances; calling it while a publish is running would swap managers
    ''' out from under the worker.
    ''' </summary>
    Public Sub ResetAllManagers()

        PersistanceManager.Reset()
        FinancialSummaryManager.Reset()
        ContentManager.Reset()
        m_PrintReportManager = ContentManager.SharedManager
        PageManager.Reset()
        m_PrintSettingsManager = PageManager.SharedManager
        StylesManager.Reset()
        TypographicManager.Reset()
        RevisonManager.Reset()
        AutosDictionary.Reset()

    End Sub

    ''' <summary>
    ''' Shows the content selection dialog over the opened specification (not the local copy). Only
    ''' an OK answer changes anything; on Cancel the previous selection and mode stay as they were.
    ''' </summary>
    Friend Sub ShowSelectContents(ByVal contentType As frmSelectContent.SelectedContentType)

        'show this dialogue

        Dim frmSelectContents As New frmSelectContent(m_objSpecification, contentType)
        Dim diagresponse As DialogResult

        'deal with response set the list of GUIDs for the deletion from the report

        diagresponse = frmSelectContents.ShowDialog()

        If diagresponse = DialogResult.OK Then

            Select Case contentType
                ' The specification list may hold entity GUID strings or worksection notations;
                ' SetUpSpecificationDataBySystem tries a GUID parse first and falls back to a
                ' notation lookup, while the by-worksection path treats every entry as a notation.
                Case frmSelectContent.SelectedContentType.Spec
                    m_PrintReportManager.SpecifactionSelectedGUIDs = frmSelectContents.ListOfSelectedGUIDs

                    ' AllSelected False turns selection mode on; True turns it off, and the SetUp
                    ' functions then ignore the stored list and take all content.
                    Select Case frmSelectContents.AllSelected
                        Case False
                            m_PrintReportManager.SpecificationBySelection = True
                        Case True
                            m_PrintReportManager.SpecificationBySelection = False
                        Case Else
                            'this loop contradictory option selected - default to all selected
                            m_PrintReportManager.SpecificationBySelection = True
                            m_PrintReportManager.SpecifactionSelectedGUIDs.Clear()
                    End Select
                ' Outline entries are compared against the ID element of each Ent in the outline
                ' XML by SetUpOutlineSpec.
                Case frmSelectContent.SelectedContentType.Outline
                    m_PrintReportManager.OutlineSpecSelectedGUIDs = frmSelectContents.ListOfSelectedGUIDs

                    Select Case frmSelectContents.AllSelected
                        Case False
                            m_PrintReportManager.OutlineSpecBySelection = True
                        Case True
                            m_PrintReportManager.OutlineSpecBySelection = False
                        Case Else
                            'this loop contradictory option selected - default to all selected
                            m_PrintReportManager.OutlineSpecBySelection = True
                            m_PrintReportManager.OutlineSpecSelectedGUIDs.Clear()
                    End Select
                ' Project management entries are later looked up as classification notations by
                ' SetUpProjectManagement.
                Case frmSelectContent.SelectedContentType.ProjMan
                    m_PrintReportManager.ProjectManagementSelectedGUIDs = frmSelectContents.ListOfSelectedGUIDs

                    Select Case frmSelectContents.AllSelected
                        Case False
                            m_PrintReportManager.ProjectManagementBySelection = True
                        Case True
                            m_PrintReportManager.ProjectManagementBySelection = False
                        Case Else
                            'this loop contradictory option selected - default to all selected
                            m_PrintReportManager.ProjectManagementBySelection = True
                            m_PrintReportManager.ProjectManagementSelectedGUIDs.Clear()
                    End Select
                ' Schedule entries are matched against ScheduleID.ToString in SetUpSchedules.
                Case frmSelectContent.SelectedContentType.Schedule

                    m_PrintReportManager.SchedulesSelectedGUIDs = frmSelectContents.ListOfSelectedGUIDs

                    Select Case frmSelectContents.AllSelected
                        Case False
                            m_PrintReportManager.SchedulesBySelection = True
                        Case True
                            m_PrintReportManager.SchedulesBySelection = False
                        Case Else
                            'this loop contradictory option selected - default to all selected
                            m_PrintReportManager.SchedulesBySelection = True
                            m_PrintReportManager.SchedulesSelectedGUIDs.Clear()
                    End Select
            End Select

        End If

    End Sub

    ''' <summary>
    ''' With no specification open this does nothing, leaving m_localSpecification as it was. A
    ''' network specification is copied to a temp file and opened separately, so the whole publish
    ''' reads from the copy; any other specification is used directly.
    ''' </summary>
    Private Sub InitialiseLocalSpec()

        If Not m_objSpecification Is Nothing Then
            Dim tmpFile As String = Nothing
            Try
                ' For MP spec, we need to use a local copy to prevent UI locking
                If m_objSpecification.IsNetworkSpec Then
                    Dim info As New System.IO.FileInfo(m_objSpecification.URL)
                    ' GetTempFileName creates an empty file under a unique name, and CopyTo with
                    ' overwrite True then replaces it with the specification's contents.
                    tmpFile = My.Computer.FileSystem.GetTempFileName()
                    info.CopyTo(tmpFile, True)
                    Dim man As New DorvaBex.QUAVOVEXSpecMan()
                    m_localSpecification = man.OpenSpecification(tmpFile)
                    ' MUst set reviosn manager to local specification, if not set publish preview will be disabled
                    ' We want to reset the spec after publishing to the outer spec otherwise the UI doesn't get disabled
                    RevisonManager.SharedManager.SetSpec(m_localSpecification)
                Else
                    ' Same reference as the original, so DisposeLocalSpec's Equals check later
                    ' skips closing and deleting anything.
                    m_localSpecification = m_objSpecification
                End If
            Catch ex As Exception
                ' Any failure while copying or opening falls back to the original specification;
                ' the temp file is deleted if it was created, and a failed delete is only logged.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                If tmpFile IsNot Nothing Then
                    Try
                        System.IO.File.Delete(tmpFile)
                    Catch exDelete As Exception
                        Logging.WriteLogEntry(exDelete)
                    End Try
                End If
                m_localSpecification = m_objSpecification
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Closes and deletes the copy only when it is a distinct object from the original, then points
    ''' RevisonManager back at the original. Whatever happens, Finally clears m_localSpecification,
    ''' so Spec returns the original again even if closing throws.
    ''' </summary>
    Private Sub DisposeLocalSpec()

        Try
            ' If we have a local specification we need to release all memory
            If Not m_localSpecification Is Nothing AndAlso Not m_objSpecification Is Nothing AndAlso Not m_localSpecification.Equals(m_objSpecification) Then
                ' Must remove active user first or exception will be raised in close
                Try
                    m_localSpecification.MultiplayerManager.RemoveActiveUser()
                    ' Failures of these two calls are swallowed so that the cache clear, Close and
                    ' file delete below still run.
                    m_localSpecification.MultiplayerManager.CloseSpecification()
                Catch ex As Exception
                End Try

                ' The temp file is deleted only after Close, and the delete uses the copy's own
                ' URL, which InitialiseLocalSpec set to the temp file.
                m_localSpecification.CacheAccessor.ClearCache()
                m_localSpecification.Close()
                ' Delete temp spec file
                System.IO.File.Delete(m_localSpecification.URL)
                RevisonManager.SharedManager.SetSpec(m_objSpecification)

            End If
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        Finally
            If Not m_localSpecification Is Nothing Then
                m_localSpecification = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Licence token handed to ExportToCobie; stays Nothing until SetLicenceToken is called.
    ''' </summary>
    Private _licenceToken As String

    Public Sub SetLicenceToken(ByVal objLicenceInfo As String)
        _licenceToken = objLicenceInfo
    End Sub


    ''' <summary>
    ''' Publish's Select has branches for Preview, PDF, Print and Export; the three Convert helpers
    ''' map any unlisted value through Case Else to their Print member.
    ''' </summary>
    Public Enum PublishType
        Print
        Export
        Preview
        PDF
        Docx
    End Enum

    ''' <summary>
    ''' Order matters: ConfirmPublish runs before the copy, so any SaveAll it triggers happens
    ''' before the network file is copied; BrokenLinks runs after, because it reads
    ''' m_localSpecification. A Return inside the Try still reaches Finally, and exceptions are
    ''' logged, not rethrown.
    ''' </summary>
    Friend Sub Publish(ByVal publishType As PublishType, Optional printSettings As System.Drawing.Printing.PrinterSettings = Nothing, Optional exportRoute As modCommon.ExportType = modCommon.ExportType.CSV)

        Try
            If ConfirmPublish(publishType) = False Then
                Return
            End If

            ' From here on the SetUp functions and dialog titles read m_localSpecification, which
            ' stays set until the Finally below.
            InitialiseLocalSpec()

            If BrokenLinks(publishType) = False Then
                Return
            End If

            Select Case publishType
                Case PublishType.Preview
                    ShowPreview()
                Case PublishType.PDF
                    CreatePDF()
                Case PublishType.Print
                    CreatePrintedVersion(printSettings)
                Case PublishType.Export
                    DoExport(exportRoute)
            End Select
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        Finally
            DisposeLocalSpec()
        End Try

    End Sub

#Region "Setup"
    ''' <summary>
    ''' UI-side half of PDF output; the worker half is the public overload below. The benchmark is
    ''' paused before the save dialog and resumed at the start of the worker, so time the user
    ''' spends choosing a file is left out.
    ''' </summary>
    Private Sub CreatePDF()

        ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.PDF

        Dim dlgSavePDF As New SaveFileDialog()
        Dim sFilePath As String = ""
        Dim sFileName As String = ""
        ' With the opened file at C:\Jobs\Hall.spex this suggests folder C:\Jobs and name
        ' Hall.pdf.
        SuggestSaveLoc(sFilePath, sFileName, ".pdf")
        With dlgSavePDF
            .InitialDirectory = sFilePath
            .FileName = sFileName
            .DefaultExt = "pdf"
            .Filter = "PDF files (*.pdf)|*.pdf"
            .OverwritePrompt = True
            .AddExtension = True
            .AutoUpgradeEnabled = True
        End With
        Benchmarker.BenchMark.Pause("Publish", "PDF")
        ' Nothing happens if the dialog is not confirmed; the progress dialog receives this
        ' instance and AfterPublish, so the worker overload and the LabelLinkInfo cache clear run
        ' through it.
        If (dlgSavePDF.ShowDialogAndBlock(m_objSpecification.SaveReminderManager) = DialogResult.OK) Then
            Dim dlgPublishProgress As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.PublishToPDF), Me, AddressOf AfterPublish)
            StatLogger.Log("ExportTo", "PDF", "Begin")
            dlgPublishProgress.CreatePDFSpecification(dlgSavePDF.FileName)
            ' CBool of a Nothing result gives False, so a run that never set a result is logged as
            ' a failure.
            If CBool(dlgPublishProgress.Result) = True Then
                StatLogger.Log("ExportTo", "PDF", "Success")
            Else
                StatLogger.Log("ExportTo", "PDF", "Failure")
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Worker half of PDF output: e.Argument(0) is the progress listener and e.Argument(1) the
    ''' chosen path. e.Result is set only when the file was saved; the font check, an empty document
    ''' or a failed PreparePDFDoc all return without setting it.
    ''' </summary>
    Public Sub CreatePDF(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Benchmarker.BenchMark.Resume("Publish", "PDF")
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        _listener = CType(e.Argument(0), ICacheProgress)
        Dim sFile As String = CStr(e.Argument(1))
        _listener.Worker.ReportProgress(0, New String() {GetDialogTitle(CacheProgressDialogType.Type.PublishToPDF), "Refreshing job…"})
        LoadJobContents(sender, e)

        Dim fd As New System.IO.FileInfo(sFile)

        ' The comparison is case-sensitive, so "Hall.PDF" is rewritten by ChangeExtension to
        ' "Hall.pdf"; a path with no extension also gains ".pdf".
        If fd.Extension <> ".pdf" Then
            sFile = System.IO.Path.ChangeExtension(sFile, ".pdf")
        End If

        ' CheckFonts has already set the listener's Cancel flag and shown the unsupported-font
        ' list when it returns False.
        If CheckFonts() = True Then ' That check should probably be in the Preview class - but the duplication of status code suggests a refactoring

            ' Revision inclusion is turned off when the job has no revisions; the change stays on
            ' the shared RevisonManager. LoadJobContents above has already run, so label priming
            ' used the earlier setting.
            If RevisonManager.SharedManager.AreRevisions = False Then
                RevisonManager.SharedManager.RevisionsIncluded = False
            End If

            _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing…"})
            Dim objSRFDoc As clsQUAVOVEXMigraDoc = SetUpSRFDoc()

            ' SetUpSRFDoc returns Nothing after setting Cancel and telling the user there is no
            ' content.
            If objSRFDoc Is Nothing Then
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Return
            End If

            _listener.Worker.ReportProgress(0, New String() {Nothing, "Creating PDF…"})

            objSRFDoc.InitaliseMigraDoc()

            If objSRFDoc.PreparePDFDoc() = True Then
                objSRFDoc.RenderPDFDoc()
                _listener.Worker.ReportProgress(0, New String() {Nothing, "Saving PDF…"})
                System.Windows.Forms.Cursor.Current = Cursors.Default
                'save and open
                If objSRFDoc.SaveDocToPDF(sFile) = True Then

                    'cleaN uP!!!
                    objSRFDoc = Nothing
                    ' Drops the only local reference to the document before forcing a collection,
                    ' so its memory can be reclaimed before the PDF viewer starts.
                    GC.Collect()


                    'open pdf file
                    Try
                        ' Process.Start opens the saved file with its associated application;
                        ' e.Result is True only when that launch succeeds, and a failed launch is
                        ' logged with the result False.
                        System.Diagnostics.Process.Start(sFile)
                        e.Result = True
                    Catch exOpen As Exception
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, exOpen.Message)
                        e.Result = False
                    End Try

                End If
                ' Telemetry is sent whenever PreparePDFDoc succeeded, even if saving failed, and
                ' it records the opened specification's print settings.
                Telemetry.AddEvent("Publish PDF", New Dictionary(Of String, String) From {
                                   {"Print options", m_objSpecification.PrintSettings}})
            End If
        End If
    End Sub

#Region "Setup"

    ''' <summary>
    ''' UI-side half of printing. Exceptions are tracked and logged rather than rethrown; telemetry
    ''' and DoEvents in Finally run on every path, letting queued window messages process before
    ''' Publish continues.
    ''' </summary>
    Private Sub CreatePrintedVersion(pSets As System.Drawing.Printing.PrinterSettings)

        ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.Paper
        Try
            Dim dlgPublishProgress As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.Print), Me, AddressOf AfterPublish)
            dlgPublishProgress.PrintSpecification(pSets)
        Catch ex As Exception
            JalriVik.Insights.Client.Telemetry.TrackException(ex, "Publish Print", SeverityLevel.Error)
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            JalriVik.Insights.Client.Telemetry.AddEvent("Publish Print", New Dictionary(Of String, String) From {
                                                         {"Print options", m_objSpecification.PrintSettings}})
            Application.DoEvents()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Worker half of printing: e.Argument(1) carries the PrinterSettings. The font check is done
    ''' inline here and, unlike CheckFonts, shows its message without an owner and does not set the
    ''' listener's Cancel flag.
    ''' </summary>
    Public Sub CreatePrintedVersion(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        _listener = CType(e.Argument(0), ICacheProgress)
        Dim pSettings = CType(e.Argument(1), Drawing.Printing.PrinterSettings)

        _listener.Worker.ReportProgress(0, New String() {GetDialogTitle(CacheProgressDialogType.Type.Print), "Refreshing job…"})

        LoadJobContents(sender, e)

        Dim frmPreviewPage As frmPreview = Nothing

        If RevisonManager.SharedManager.AreRevisions = False Then
            RevisonManager.SharedManager.RevisionsIncluded = False
        End If

        Dim objFC As New FontChecker()
        Dim lstProblemFontCombos As New List(Of String)
        lstProblemFontCombos = objFC.checkFonts()

        If lstProblemFontCombos.Any() = True Then

            Dim sUnsupported As String = "The following font combinations are not supported in the published output: " & vbNewLine & vbNewLine

            For Each str As String In lstProblemFontCombos
                sUnsupported &= str & vbNewLine
            Next

            MessageBox.Show(sUnsupported, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return
        End If

        _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing…"})

        Dim objSRFDoc As clsQUAVOVEXMigraDoc = SetUpSRFDoc()

        If Not objSRFDoc Is Nothing Then


            _listener.Worker.ReportProgress(0, New String() {Nothing, "Creating document…"})
            objSRFDoc.InitaliseMigraDoc()

            ' The preview form is needed only for its renderer: it is shown at 30% opacity and
            ' sent behind other windows, then disposed in Finally whether or not printing throws.
            frmPreviewPage = New frmPreview(objSRFDoc.MigraDoc)
            frmPreviewPage.Opacity = 0.3
            frmPreviewPage.Show()
            frmPreviewPage.SendToBack()

            _listener.Worker.ReportProgress(0, New String() {Nothing, "Printing…"})
            'print
            Try
                objSRFDoc.PrintMigraDoc(pSettings, frmPreviewPage.docPreview.Renderer)
            Finally
                frmPreviewPage.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Created on the UI side in ShowPreview before the worker runs; the worker fills it through
    ''' CreatePreviewForm.
    ''' </summary>
    Private objPreview As frmPreview

    ''' <summary>
    ''' Runs the preview worker through the progress dialog, then shows the filled preview modally
    ''' unless the listener's Cancel flag was set, which CheckFonts and SetUpSRFDoc do when the font
    ''' check fails or there is nothing to publish.
    ''' </summary>
    Private Sub ShowPreview()

        Try

            objPreview = New frmPreview
            Dim dlgPublishProgress As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.Preview), Me, AddressOf AfterPublish)
            dlgPublishProgress.PreviewSpecification()
            If _listener.Cancel = False Then
                objPreview.ShowDialog(m_owner.ParentForm)
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Worker half of preview. Unlike PDF, the output destination is set here after the font check,
    ''' so a failed check leaves the previous destination on the shared ContentManager.
    ''' </summary>
    Public Sub ShowPreview(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        _listener = CType(e.Argument(0), ICacheProgress)
        _listener.Worker.ReportProgress(0, New String() {GetDialogTitle(CacheProgressDialogType.Type.Preview), "Refreshing job…"})
        LoadJobContents(sender, e)

        If CheckFonts() = True Then ' That check should probably be in the Preview class - but the duplication of status code suggests a refactoring

            If RevisonManager.SharedManager.AreRevisions = False Then
                RevisonManager.SharedManager.RevisionsIncluded = False
            End If

            ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.Screen
            _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing…"})
            Dim objSRFDoc As clsQUAVOVEXMigraDoc = SetUpSRFDoc()

            If Not objSRFDoc Is Nothing Then

                _listener.Worker.ReportProgress(0, New String() {Nothing, "Creating document…"})
                objSRFDoc.InitaliseMigraDoc()

                _listener.Worker.ReportProgress(0, New String() {Nothing, "Previewing…"})
                Dim mdDoc As MigraDocCore.DocumentObjectModel.Document = objSRFDoc.MigraDoc

                ' Handing the document to the preview form goes through CreatePreviewForm, which
                ' moves the call onto the UI thread when needed.
                CreatePreviewForm(mdDoc)

                Telemetry.AddEvent("Publish Preview", New Dictionary(Of String, String) From {
                                   {"Print options", m_objSpecification.PrintSettings}})

            End If

        End If

    End Sub

#Region "Preview"
    ''' <summary>
    ''' Passed to every progress dialog as its completion callback; it clears only the LabelLinkInfo
    ''' entries of the opened specification's cache and does nothing once the specification is
    ''' closed.
    ''' </summary>
    Private Sub AfterPublish()

        If m_objSpecification IsNot Nothing Then
            m_objSpecification.CacheAccessor.ClearCache(Of LabelLinkInfo)()
        End If

    End Sub

    ''' <summary>
    ''' Same signature as CreatePreviewForm, so that method can marshal a call to itself.
    ''' </summary>
    Public Delegate Sub PreviewForm(ByVal migraDoc As MigraDocCore.DocumentObjectModel.Document)

    ''' <summary>
    ''' From a worker thread InvokeRequired is True, so the call is re-sent synchronously through
    ''' the owner form's Invoke and re-enters here on the UI thread, where it takes the Else branch
    ''' and sets the document.
    ''' </summary>
    Private Sub CreatePreviewForm(ByVal migraDoc As MigraDocCore.DocumentObjectModel.Document)
        If objPreview.InvokeRequired() Then
            Dim pf As New PreviewForm(AddressOf CreatePreviewForm)
            m_owner.ParentForm.Invoke(pf, migraDoc)
        Else
            objPreview.SetDocument(migraDoc)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Uses the opened specification's URL, never the temp copy. For C:\Jobs\Hall.spex and ".pdf"
    ''' it gives C:\Jobs and Hall.pdf; with "" it gives Hall. Replace is ordinal and case-sensitive,
    ''' so "Hall.SPEX" keeps its name unchanged.
    ''' </summary>
    Private Sub SuggestSaveLoc(ByRef strFilePath As String, ByRef strFileName As String, ByVal strExtn As String)

        strFilePath = My.Computer.FileSystem.GetParentPath(m_objSpecification.URL)
        strFileName = My.Computer.FileSystem.GetName(m_objSpecification.URL).Replace(".spex", strExtn)

        'onle original spec holds url of publised spec
        'therefore if local spec is null then its the original
        'if original spec has url of ..\temp\.spex, then spec has
        'never been published - published from scratch
        'and so an 'empty' filename must be suggested to supress warning

        If strFilePath = My.Computer.FileSystem.SpecialDirectories.Temp Then
            strFileName = ""
            strFilePath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If

    End Sub

    ''' <summary>
    ''' Lets the Shared PersistPrintSettings raise this instance event through SharedManager.
    ''' </summary>
    Private Sub FlushStylesOut()
        RaiseEvent FlushStyles()
    End Sub

    ''' <summary>
    ''' Returns True when FontChecker reports no problem combinations. Otherwise it sets the
    ''' listener's Cancel flag, lists each combination on its own line in a message owned by m_owner
    ''' with a help link, and returns False, so _listener must already be assigned.
    ''' </summary>
    Private Function CheckFonts() As Boolean

        Dim objFC As New FontChecker()
        Dim lstProblemFontCombos As New List(Of String)
        lstProblemFontCombos = objFC.checkFonts()

        If lstProblemFontCombos.Any() = True Then

            _listener.Cancel = True

            Dim sUnsupported As String = "The following font variations are not supported in published output." &
                                         vbNewLine &
                                         vbNewLine

            For Each str As String In lstProblemFontCombos
                sUnsupported &= str & vbNewLine
            Next

            MessageBox.Show(m_owner, sUnsupported, "Font rendering error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0, ElteNex.Help.HelpManager.GetSupportWebsiteURL("Publishing_UnsupportedFonts"))

            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Gathers every enabled content stream from the local copy into XML, records the expected
    ''' entity IDs for the appendices, and wraps everything in one document object. It returns
    ''' Nothing, with Cancel set and a message shown, when nothing would be published; every caller
    ''' checks for Nothing before rendering.
    ''' </summary>
    Private Function SetUpSRFDoc() As clsQUAVOVEXMigraDoc

        Benchmarker.BenchMark.Note("Publish", "Start SetUpSRFDoc")

        ' SpecTitle is always written; JobRef and SubTitle are only written when present, so
        ' otherwise they keep whatever AutosDictionary already held.
        If String.IsNullOrEmpty(m_localSpecification.Title) Then
            AutosDictionary.SetValue("SpecTitle", String.Empty)
        Else
            AutosDictionary.SetValue("SpecTitle", m_localSpecification.Title)
        End If

        If Not m_localSpecification.ProjectNumber Is Nothing Then
            AutosDictionary.SetValue("JobRef", m_localSpecification.ProjectNumber)
        End If

        If Not m_localSpecification.SubTitle Is Nothing Then
            ' ToTitleCase turns "ground floor plan" into "Ground Floor Plan" but leaves
            ' all-capital words such as "HVAC" as they are.
            AutosDictionary.SetValue("SubTitle", My.Application.Culture.TextInfo.ToTitleCase(m_localSpecification.SubTitle))
        End If

        ' ===============================================================================================================
        'Check for option of auto numbering clauses. Form and retain the clause notation a lookup dictionary
        ' ===============================================================================================================
        QUAVOVEX_MigraHelper.dictClauseRefLookup = New Dictionary(Of String, String)

        Benchmarker.BenchMark.Note("Publish", "Generate Clase notation lookup")

        ' The lookup is rebuilt empty on every run and only filled when clause numbers are shown.
        ' Keys are EntityID strings, and Dictionary.Add throws on a repeated key, which would end
        ' this run through the callers' exception handling.
        If m_objSharedPublishManager.m_PrintReportManager.ShowClauseNumbers Then
            Dim clauseRef As String
            Dim ents() = m_localSpecification.GetAllEntities()
            For Each objent As Entity In ents
                clauseRef = objent.CAWSNotation
                'This used to be GUIDString. But because of breif entities having random GUIDs this method would crash due to keys being there already
                QUAVOVEX_MigraHelper.dictClauseRefLookup.Add(objent.EntityID.ToString, clauseRef)
            Next
        End If

        Dim xDocCentreJust As XDocument = Nothing

        Benchmarker.BenchMark.Note("Publish", "Comparison reset")

        ' Revision comparisons are reset before any content is read, so each run starts from clean
        ' comparison state.
        RevisonManager.SharedManager.ResetComparisons()

        Benchmarker.BenchMark.Note("Publish", "Get Proj Man content from db")

        ' SetUpProjectManagement checks ProjectManagementIncluded itself and returns an empty list
        ' when it is off, so xPrelimList is never Nothing.
        Dim xPrelimList As List(Of XDocument) = SetUpProjectManagement()

        Benchmarker.BenchMark.Note("Publish", "Get outline content from db")

        ' Left as Nothing when the outline is excluded; the emptiness check below tests it with Is
        ' Nothing rather than Any.
        If m_PrintReportManager.OutlineSpecIncluded Then
            xDocCentreJust = SetUpOutlineSpec()
        End If

        Dim xDocList As List(Of XDocument)
        Benchmarker.BenchMark.Note("Publish", "Get spec content from db")

        If m_PrintReportManager.SpecificationIncluded Then
            If m_PrintReportManager.SpecificationOrderedBySystem Then
                xDocList = SetUpSpecificationDataBySystem()
            Else 'by worksection
                xDocList = SetUpSpecificationDataByWorksection()
            End If
        Else
            xDocList = New List(Of XDocument)
        End If

        Dim xDocListSchedule As List(Of XDocument)
        Benchmarker.BenchMark.Note("Publish", "Get schedules content from db")

        ' SetUpSchedules applies the inclusion and selection settings itself and always returns a
        ' list.
        xDocListSchedule = SetUpSchedules()

        Benchmarker.BenchMark.Note("Publish", "Set up expected report content")

        ' Set up Report Content object of what should be in the document
        Dim rc As Global.SollaZa.ReportContent
        ' Collects the IDs of every Ent element (in no namespace) of each included stream. A page
        ' holding Ents with IDs "a" and "b" adds both to the matching list, and the finished
        ' object is passed to each appendix.
        rc = New Global.SollaZa.ReportContent()
        rc.AllContent = True
        If m_PrintReportManager.ProjectManagementIncluded Then
            rc.ShowPM = True
            rc.PMIDs = New List(Of String)
            If xPrelimList IsNot Nothing Then
                For Each x As XDocument In xPrelimList
                    rc.PMIDs.AddRange(x.Descendants(XName.Get("Ent", "")).Elements(XName.Get("ID", "")).Select(Function(s) s.Value))
                Next

            End If
        End If

        If m_PrintReportManager.SpecificationIncluded Then
            rc.ShowSystems = True
            rc.SystemIDs = New List(Of String)

            If xDocList IsNot Nothing Then
                For Each x As XDocument In xDocList
                    rc.SystemIDs.AddRange(x.Descendants(XName.Get("Ent", "")).Elements(XName.Get("ID", "")).Select(Function(s) s.Value))
                Next

            End If

        End If

        If m_PrintReportManager.SchedulesIncluded Then
            rc.ShowSchedules = True
            rc.ScheduleIDs = New List(Of String)
            For Each x As XDocument In xDocListSchedule
                rc.ScheduleIDs.AddRange(x.Descendants(XName.Get("Ent", "")).Elements(XName.Get("ID", "")).Select(Function(s) s.Value))
            Next
        End If

        Benchmarker.BenchMark.Note("Publish", "Generate Appendicies")

        ' Appendices are added in this fixed order, one per enabled report flag on ContentManager.
        Dim lstAppendix As New List(Of mdAppendix)
        If m_PrintReportManager.IncludeContractorsReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.ContractorsReport, rc))
        End If
        If m_PrintReportManager.IncludeExternalRefrencesReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.ExternalLinks, rc))
        End If
        If m_PrintReportManager.IncludeDocsAndDrawingsReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.DocumentAndDrawings, rc))
        End If
        If m_PrintReportManager.IncludeManufacturersReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.Manufacturers, rc))
        End If
        If m_PrintReportManager.IncludeUserNotesReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.UserNotes, rc))
        End If
        If m_PrintReportManager.IncludeSpecialValuesReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.OtherSpecialValues, rc))
        End If
        If m_PrintReportManager.IncludeEmptyValuesReport Then
            lstAppendix.Add(New mdAppendix(m_localSpecification, AppendixBase.AppendixType.EmptyValueReport, rc))
        End If

        ' IncludeAppendices is set True when any appendix was requested; this method never sets it
        ' False.
        If lstAppendix.Any Then m_PrintReportManager.IncludeAppendices = True

        'if nothing to publish just exit
        If Not xPrelimList.Any AndAlso
                Not xDocList.Any AndAlso
                Not FinancialSummaryManager.SharedManager.IncludeFinancialSummary AndAlso
                Not xDocListSchedule.Any AndAlso
                Not lstAppendix.Any AndAlso
                xDocCentreJust Is Nothing Then
            ' Reached only when all four XML lists and the appendix list are empty, there is no
            ' outline document and the financial summary is excluded.
            _listener.Cancel = True 'to stop gets on master class that takes longer time to cancel
            MessageBox.Show("This will create a document without any content", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return Nothing
        End If

        ' Format all empty values so they are displayed on reports
        xDocList = Me.FormatEmptyValues(xDocList, m_PrintReportManager.BlankInsertsDisplayText)

        ' FormatEmptyValues above touched only the specification list; project management and
        ' schedule XML keep their blank Txt elements.
        Benchmarker.BenchMark.Note("Publish", "Data retrieved from Object Model, about to commence document set up")

        Dim objMigraDoc = New clsQUAVOVEXMigraDoc(xPrelimList, xDocCentreJust, xDocList, xDocListSchedule, lstAppendix, _listener)
        ' A second check asks the built document whether it has anything to output, so a run can
        ' still end here even though some list was non-empty.
        If Not objMigraDoc.HasContentToOutput AndAlso Not FinancialSummaryManager.SharedManager.IncludeFinancialSummary Then
            _listener.Cancel = True 'to stop gets on master class that takes longer time to cancel
            MessageBox.Show("This will create a document without any content", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return Nothing
        End If
        GC.Collect()
        Benchmarker.BenchMark.Note("Publish", "Document set up")
        Return objMigraDoc

    End Function


    ''' <summary>
    ''' Mostly required for Cobie and doesn't return an outline spec doc
    ''' </summary>
    ''' <param name="bForceSystems">Does not obey the worksection order methods and defaults to system order</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetUpXMLForExporting(Optional bForceSystems As Boolean = False) As List(Of XDocument)

        ' Unlike SetUpSRFDoc, the title is title-cased here. bForceSystems skips the
        ' SpecificationIncluded check as well as the ordering choice.
        AutosDictionary.SetValue("SpecTitle", If(String.IsNullOrEmpty(m_localSpecification.Title), String.Empty, My.Application.Culture.TextInfo.ToTitleCase(m_localSpecification.Title)))

        Dim xDocList As New List(Of XDocument)

        ' Force the export to be done by systems 
        If (bForceSystems) Then
            xDocList = SetUpSpecificationDataBySystem()
            Return xDocList
        End If

        If m_PrintReportManager.SpecificationIncluded Then

            If m_PrintReportManager.SpecificationOrderedBySystem Then

                xDocList = SetUpSpecificationDataBySystem()
            Else

                Dim xlist As List(Of XDocument) = SetUpSpecificationDataByWorksection()

                ' Pages whose QUAVOVEXPage/PInf/ClsG value is "00" are dropped. A page without
                ' that path yields Nothing, which VB compares as an empty string, so such pages
                ' are kept.
                For Each x As XDocument In xlist

                    'exclude 00 sections
                    If x.Elements(XName.Get("QUAVOVEXPage")).Elements(XName.Get("PInf")).Elements(XName.Get("ClsG")).Value <> "00" Then

                        xDocList.Add(x)

                    End If
                Next

            End If
        Else

            xDocList = New List(Of XDocument)

        End If

        Return xDocList

    End Function

    ''' <summary>
    ''' Project management comes only from the group with notation "00" and is always in worksection
    ''' order. In selection mode each stored entry is looked up as a notation; an unknown notation,
    ''' whether it throws or returns Nothing, is logged and skipped.
    ''' </summary>
    Private Function SetUpProjectManagement() As List(Of XDocument)

        _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing project management content"})

        Dim xPMList As New List(Of XDocument)

        'this is the project management. i.e. the 00 Preliminaries
        'this is handled as a special case, in that it is always ordered by worksection

        If m_PrintReportManager.ProjectManagementIncluded Then

            If Not m_PrintReportManager.ProjectManagementBySelection Then

                'by default then all sections included

                For Each Group As ClassificationItem In m_localSpecification.GetGroups()

                    If Group.CAWSNotation = "00" Then

                        For Each subGroup As ClassificationItem In Group.GetSubGroups(True)

                            For Each workSection As ClassificationItem In subGroup.GetWorkSections(True)

                                ' In the all-content path progress is reported for every
                                ' worksection, including excluded ones that are then skipped.
                                _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1}", workSection.CAWSNotation, workSection.Title)})

                                If Not workSection.Excluded Then
                                    xPMList.Add(workSection.GetWorksectionXML)
                                End If

                            Next

                        Next

                    End If

                Next

            Else
                For Each sCAWSNotation As String In m_PrintReportManager.ProjectManagementSelectedGUIDs
                    Try
                        Dim objCI As ClassificationItem = m_localSpecification.GetClassificationItemByCawsNotation(sCAWSNotation)
                        If Not objCI.Excluded Then
                            _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1}", objCI.CAWSNotation, objCI.Title)})
                            xPMList.Add(objCI.GetWorksectionXML)
                        End If
                    Catch ex As Exception
                        'skip sections that dont exist in ObjectModel
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try
                Next
            End If

        End If

        Return xPMList

    End Function

    ''' <summary>
    ''' Same walk as SetUpProjectManagement's all-content path, but it ignores the inclusion
    ''' settings, keeps excluded worksections and reports no progress, so it does not need
    ''' _listener.
    ''' </summary>
    Private Function ForceReturnAllProjectManagement() As List(Of XDocument)

        Dim xPMList As New List(Of XDocument)

        'this is the project management. i.e. the 00 Preliminaries
        'this is handled as a special case, in that it is always ordered by worksection

        'Force the return of all project management sections
        For Each Group As ClassificationItem In m_localSpecification.GetGroups()

            If Group.CAWSNotation = "00" Then

                For Each subGroup As ClassificationItem In Group.GetSubGroups(True)

                    For Each workSection As ClassificationItem In subGroup.GetWorkSections(True)

                        xPMList.Add(workSection.GetWorksectionXML)

                    Next

                Next

            End If

        Next

        Return xPMList

    End Function

    ''' <summary>
    ''' Gets all outline spec elements and filters based on if selection or all content 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetUpOutlineSpec() As XDocument

        ' In selection mode Ent elements whose ID is not in the selected list are removed, then
        ' any Ents container left without an Ent descendant. With IDs "a" and "b" and selection
        ' {"a"}, "b" goes; an Ents holding only "c" is removed entirely.
        Dim xOutlineSpecDoc As New XDocument

        xOutlineSpecDoc = m_localSpecification.OutlineSpecViewModel.XML

        If Me.m_PrintReportManager.OutlineSpecBySelection Then

            ' Elements are collected first and removed afterwards, because removing nodes while
            ' Descendants is being enumerated would disturb that enumeration.
            Dim xEntsRemove As New List(Of XElement)

            For Each xEnt As XElement In xOutlineSpecDoc.Descendants(XName.Get("Ent", ""))
                'if current spec element does not exist in spec GUID list then remove
                If Not m_PrintReportManager.OutlineSpecSelectedGUIDs.Contains(xEnt.Elements(XName.Get("ID", "")).Value) Then
                    xEntsRemove.Add(xEnt)
                End If
            Next
            'remove all entities not in selection list
            For Each xEnt As XElement In xEntsRemove
                xEnt.Remove()
            Next
            xEntsRemove.Clear()
            'if any managers or groups have no elements 
            For Each xEnts As XElement In xOutlineSpecDoc.Descendants(XName.Get("Ents", ""))
                'if no entities remain within the managers, then remove it
                If xEnts.Descendants(XName.Get("Ent", "")).Any = False Then
                    xEntsRemove.Add(xEnts)
                End If
            Next
            For Each xEnt As XElement In xEntsRemove
                xEnt.Remove()
            Next
        End If

        Return xOutlineSpecDoc

    End Function

    ''' <summary>
    ''' Gets all specification content based on either worksection or system
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetUpSpecificationDataBySystem() As List(Of XDocument)

        ' Selection mode tries each entry as a GUID for an entity's system XML, otherwise as a
        ' notation for a worksection, kept only if editable and not a prelim. Each failing entry
        ' is logged and skipped. Otherwise every editable non-prelim worksection is added first,
        ' then every non-excluded system.
        _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim xList As New List(Of XDocument)

        Dim guidEnt As Guid
        Dim objEnt As Entity

        If Me.m_PrintReportManager.SpecificationBySelection Then

            Benchmarker.BenchMark.Note("Publish", "Start of get content by selection")

            For Each sGUID As String In m_PrintReportManager.SpecifactionSelectedGUIDs

                Try

                    ' A string such as "3f2504e0-4f89-11d3-9a0c-0305e82c3301" parses as a GUID and
                    ' is read as an entity; anything that does not parse falls through to the
                    ' notation lookup.
                    If Guid.TryParse(sGUID, guidEnt) = True Then

                        objEnt = m_localSpecification.GetEntityByID(guidEnt)

                        _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1}", objEnt.FormatedNotation, objEnt.ClauseTitleFull)})

                        xList.Add(objEnt.GetSystemXMLForPrinting)
                    Else
                        'could be worksection - commence with bespoke master class task
                        ' Should possibly move this into DorvaBex:Specification to return type containing XML
                        Dim objWS As ClassificationItem = m_localSpecification.GetClassificationItemByCawsNotation(sGUID)
                        If Not objWS Is Nothing AndAlso objWS.IsEditableWorksection AndAlso Not objWS.IsPrelim Then
                            xList.Add(objWS.GetWorksectionXML)
                        End If
                    End If

                Catch ex As Exception

                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

                End Try

            Next
        Else

            Benchmarker.BenchMark.Note("Publish", "Start of get all content ")

            'get all worksections in spec
            For Each Group As ClassificationItem In m_localSpecification.GetGroups()

                For Each subGroup As ClassificationItem In Group.GetSubGroups(True)

                    For Each workSection As ClassificationItem In subGroup.GetWorkSections(True)

                        _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1}", workSection.FormatedNotation, workSection.Title)})

                        If workSection.IsEditableWorksection AndAlso Not workSection.IsPrelim Then

                            xList.Add(workSection.GetWorksectionXML)
                        End If

                    Next

                Next

            Next

            Benchmarker.BenchMark.Note("Publish", "Got 05 now get systems all content ")

            'get all systems in spec
            For Each objEnt In m_localSpecification.GetSystems

                If objEnt.IsExcluded = False Then
                    _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1}", objEnt.FormatedNotation, objEnt.ClauseTitleFull)})
                    xList.Add(objEnt.GetSystemXMLForPrinting)
                End If
            Next

        End If

        Return xList

    End Function

    'this is for the spec editor - never gets the system structure or ordering
    Private Function SetUpSpecificationDataByWorksection() As List(Of XDocument)

        ' Every selected entry is treated as a notation, and a lookup that fails or returns
        ' Nothing is logged and skipped. Unlike the by-system path there is no editable or prelim
        ' filter, so the "00" worksections are included, which is why SetUpXMLForExporting filters
        ' them out.
        _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing specification content"})

        Dim xList As New List(Of XDocument)
        Dim oWs As ClassificationItem

        If Me.m_PrintReportManager.SpecificationBySelection Then

            For Each sCAWSNotation As String In m_PrintReportManager.SpecifactionSelectedGUIDs

                Try
                    oWs = m_localSpecification.GetClassificationItemByCawsNotation(sCAWSNotation)

                    _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0}", oWs.Title)})

                    xList.Add(oWs.GetWorksectionXML)
                Catch ex As Exception

                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

                End Try

            Next
        Else

            For Each Group As ClassificationItem In m_localSpecification.GetGroups()

                For Each subGroup As ClassificationItem In Group.GetSubGroups(True)

                    For Each workSection As ClassificationItem In subGroup.GetWorkSections(True)

                        If Not workSection.Excluded Then

                            _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0}", workSection.Title)})
                            xList.Add(workSection.GetWorksectionXML)

                        End If

                    Next

                Next

            Next

        End If

        Return xList

    End Function

    Private Function SetUpSchedules(Optional ByVal bForceAll As Boolean = False) As List(Of XDocument)
        Dim xDocListSchedules As List(Of XDocument)
        Dim xDocList As New List(Of XDocument)

        ' bForceAll ignores SchedulesIncluded and the selection and reports no progress;
        ' ExportSchedCSV relies on it. In every case excluded schedules are left out and the
        ' result is never Nothing, possibly an empty list.
        Dim oSchedules As Schedule() = m_localSpecification.GetSchedules()

        If bForceAll = True Then
            For Each oSchedule As Schedule In oSchedules

                If oSchedule.IsExcluded = False Then
                    xDocList.Add(oSchedule.ScheduleXML)
                End If
            Next

            xDocListSchedules = xDocList
        Else
            If m_PrintReportManager.SchedulesIncluded Then
                If Not m_PrintReportManager.SchedulesBySelection Then
                    For Each oSchedule As Schedule In oSchedules

                        If oSchedule.IsExcluded = False Then

                            _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1} schedule", oSchedule.CAWSNotation, oSchedule.Title)})
                            xDocList.Add(oSchedule.ScheduleXML)
                        End If
                    Next
                Else
                    For Each oSchedule As Schedule In oSchedules
                        If oSchedule.IsExcluded = False Then
                            ' Selection matches on ScheduleID.ToString, so stored entries must be
                            ' in exactly that text form to match.
                            If m_PrintReportManager.SchedulesSelectedGUIDs.Contains(oSchedule.ScheduleID.ToString) = True Then

                                _listener.Worker.ReportProgress(0, New String() {Nothing, String.Format("Processing {0} {1} schedule", oSchedule.CAWSNotation, oSchedule.Title)})
                                xDocList.Add(oSchedule.ScheduleXML)
                            End If

                        End If
                    Next
                End If
            End If

            xDocListSchedules = xDocList

        End If
        Return xDocListSchedules
    End Function


    ''' <summary>
    ''' Primes the cache on the copy, plus the two compared revision labels when revisions are
    ''' included. A failed prime of the job reaches the worker; a failed label prime is
    ''' swallowed, so publishing continues without that revision.
    ''' </summary>
    Private Sub LoadJobContents(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The sender and DoWorkEventArgs are passed straight through, so priming runs inside the
        ' worker against the local copy; an exception here is not caught and reaches the worker.
        m_localSpecification.CacheAccessor.PrimeCacheForPublishing(sender, e)

        Try
            If RevisonManager.SharedManager.RevisionsIncluded Then

                ' The label list is refreshed before the two compared revisions are read; either
                ' wrapper, or its label, may be Nothing and is then skipped on its own.
                RevisonManager.SharedManager.UpdateLabelWrapperList()
                Dim firstLabelWrapper As FenviTo.clsLabelWrapper = RevisonManager.SharedManager.FirstRevision
                Dim secondLabelWrapper As FenviTo.clsLabelWrapper = RevisonManager.SharedManager.SecondRevision
                If Not firstLabelWrapper Is Nothing AndAlso Not firstLabelWrapper.RevisionLabel Is Nothing Then
                    m_localSpecification.CacheAccessor.PrimeCacheForLabel(firstLabelWrapper.RevisionLabel)
                End If
                If Not secondLabelWrapper Is Nothing AndAlso Not secondLabelWrapper.RevisionLabel Is Nothing Then
                    m_localSpecification.CacheAccessor.PrimeCacheForLabel(secondLabelWrapper.RevisionLabel)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Formats all empty values so they get displayed on reports and exports 
    ''' </summary>
    ''' <param name="xDocL"></param>
    ''' <param name="BlankInsertText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FormatEmptyValues(xDocL As List(Of XDocument), BlankInsertText As String) As List(Of XDocument)

        ' Edits the documents in place and returns the same list. Matching uses the full element
        ' name, so only Txt elements in no namespace count. A Txt holding "  " with
        ' BlankInsertText "[blank]" becomes "[blank]"; setting Value also replaces any empty child
        ' elements.
        For Each xDoc As XDocument In xDocL

            For Each xText As XElement In xDoc.Descendants
                If xText.Name.ToString = "Txt" AndAlso String.IsNullOrWhiteSpace(xText.Value) Then
                    xText.Value = BlankInsertText
                End If
            Next
        Next

        Return xDocL

    End Function

    ''' <summary>
    ''' CBool of the enum is True for any member with a non-zero value, so this proceeds for every
    ''' such type, plus CSV whatever its value. The exporter model carries the opened specification
    ''' and the base name from SuggestSaveLoc, for example "Hall" without an extension.
    ''' </summary>
    Private Sub DoExport(ByVal exportType As modCommon.ExportType)

        If CBool(exportType) Or exportType = modCommon.ExportType.CSV Then

            'determine if either doc or pdf
            Dim sFilePath As String = ""
            Dim sFileName As String = ""
            SuggestSaveLoc(sFilePath, sFileName, "")

            Dim objExporter As New clsExportObject

            With objExporter
                .Type = CInt(exportType)
                .FilePathSuggest = sFilePath
                .FileNameSuggest = sFileName
                .Specification = m_objSpecification
            End With

            ' OrElse means the omissions prompt appears only for Docx, and the export runs only if
            ' it is answered Yes.
            If exportType <> modCommon.ExportType.Docx OrElse QUAVOVEXGenericMessageBox.ShowExportOmmissions(m_owner.ParentForm) = QUAVOVEXDialogResult.Yes Then

                Dim pubStatsKey As String = String.Empty

                'for specialised export open new thread to show progress
                Try
                    StatLogger.Log("ExportTo", [Enum].GetName(GetType(modCommon.ExportType), exportType), "Begin")
                    Dim objPublishProgress As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.Export), Me, AddressOf AfterPublish)
                    objPublishProgress.ExportSpecification(objExporter, exportType)
                    ' Integer results count exported items: 3 gives "Success 3 exported", 0 gives
                    ' "Success 0 exported", and -1 (for example a cancelled folder picker in
                    ' ExportSchedCSV) gives "Failure". Anything else goes through CBool, where
                    ' Nothing counts as failure.
                    If TypeOf objPublishProgress.Result Is Integer AndAlso objPublishProgress.Result > -1 Then
                        pubStatsKey = String.Format("Success {0} exported", objPublishProgress.Result)
                    ElseIf TypeOf objPublishProgress.Result Is Integer AndAlso objPublishProgress.Result = -1 Then
                        pubStatsKey = "Failure"
                    Else
                        If CBool(objPublishProgress.Result) = True Then
                            pubStatsKey = "Success"
                        Else
                            pubStatsKey = "Failure"
                        End If
                    End If

                Catch ex As Exception
                    pubStatsKey = "Failure"
                    JalriVik.Insights.Client.Telemetry.TrackException(ex, "Export failure", SeverityLevel.Error)
                End Try
                StatLogger.Log("ExportTo", [Enum].GetName(GetType(modCommon.ExportType), exportType), pubStatsKey)
                JalriVik.Insights.Client.Telemetry.AddEvent($"Export to {[Enum].GetName(GetType(modCommon.ExportType), exportType)}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Worker half of exporting: e.Argument holds the listener, the export model and the export
    ''' type, in that order. The structure check comes before cache priming, so a refused export
    ''' returns quickly with Result False.
    ''' </summary>
    Public Sub DoExport(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        _listener = CType(e.Argument(0), ICacheProgress)
        Dim model As clsExportObject = CType(e.Argument(1), clsExportObject)
        Dim exportType As modCommon.ExportType = CType(e.Argument(2), modCommon.ExportType)
        Dim objExportMan As New clsExportManager(model, _listener)

        If IsWorkSectionOnlyExportType(exportType) AndAlso m_PrintReportManager.SpecificationOrderedBySystem Then
            MessageBox.Show("You may only export this information in section format. Please modify the 'Structure specification by…' drop down in the publishing options.", "Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Result = False
            Return
        End If

        _listener.Worker.ReportProgress(0, New String() {GetDialogTitle(exportType), "Refreshing job…"})
        LoadJobContents(sender, e)

        ' RTF, COBie and Word have dedicated routines; all other types share ExportOtherFormats
        ' and its exporter manager.
        Select Case exportType
            Case modCommon.ExportType.RTF
                ExportRTF(model, e)
            Case modCommon.ExportType.COBIE
                ExportToCobie(model, e)
            Case modCommon.ExportType.Docx
                ExportToWord(model, e)
            Case Else
                ExportOtherFormats(exportType, objExportMan, model, e)
        End Select
    End Sub

    ''' <summary>
    ''' e.Result starts as True, so a type matching no case below keeps True. Project management XML
    ''' is prepared only for CSV and cost tracking. Any exception sets Result False and goes to
    ''' HandleExportError.
    ''' </summary>
    Private Sub ExportOtherFormats(ByVal type As modCommon.ExportType, ByVal objExporter As clsExportManager, ByVal model As clsExportObject, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            e.Result = True
            Select Case type
                Case modCommon.ExportType.CSV
                    'with msword doc generation no content is generated
                    SetUpForExport(objExporter, True)
                    e.Result = objExporter.DoCSV(m_PrintReportManager.SpecificationOrderedBySystem)
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.AutoDeskCAD
                    SetUpForExport(objExporter, False)
                    e.Result = objExporter.DoAutodeskMDB
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.AutoDeskRevit
                    SetUpForExport(objExporter, False)
                    e.Result = objExporter.DoRevit(m_PrintReportManager.SpecificationOrderedBySystem)
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.Bentley
                    SetUpForExport(objExporter, False)
                    e.Result = objExporter.DoBentley(m_PrintReportManager.SpecificationOrderedBySystem)
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.Nemetschek
                    SetUpForExport(objExporter, False)
                    e.Result = objExporter.DoVectorworks(m_PrintReportManager.SpecificationOrderedBySystem)
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.CostTracking
                    SetUpForExport(objExporter, True)
                    e.Result = objExporter.DoCostTracking(m_PrintReportManager.SpecificationOrderedBySystem)
                    OpenGeneratedFile(objExporter.FileOutput, "file")
                Case modCommon.ExportType.ScheduleCSV
                    ' Schedule CSV returns a count or -1 rather than a Boolean, which DoExport
                    ' interprets on the UI side.
                    e.Result = ExportSchedCSV(model)
            End Select
        Catch ex As Exception
            e.Result = False
            HandleExportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for a Nothing path. Otherwise it asks whether to open it, with fileOrFolder
    ''' naming what is opened, and starts it only on Yes.
    ''' </summary>
    Private Sub OpenGeneratedFile(ByVal fileOutput As String, ByVal fileOrFolder As String)
        If fileOutput Is Nothing Then
        ElseIf MessageBox.Show("Specification succesfully exported to:" & vbNewLine & vbNewLine &
                      "'" & fileOutput & "'." & vbNewLine & vbNewLine &
                      "Would you like to open the " & fileOrFolder & " now?", "Export Complete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            'open export file
            System.Diagnostics.Process.Start(fileOutput)
        End If

    End Sub

    ''' <summary>
    ''' Sets the listener's Cancel flag before showing the message, so the progress side can stop
    ''' while the user reads it.
    ''' </summary>
    Private Sub HandleExportError(ByVal ex As System.Exception)
        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        _listener.Cancel = True
        MessageBox.Show(ex.Message, "Error in exporting", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' These four types can only be exported in worksection structure; DoExport refuses them when
    ''' the specification is ordered by system.
    ''' </summary>
    Private Function IsWorkSectionOnlyExportType(ByVal type As modCommon.ExportType)
        Dim workSectionOnlyExportations = {modCommon.ExportType.AutoDeskCAD, modCommon.ExportType.AutoDeskRevit, modCommon.ExportType.Bentley, modCommon.ExportType.Nemetschek}
        Return workSectionOnlyExportations.Contains(type)
    End Function


    ''' <summary>
    ''' Fills the exporter's spec XML (and optionally its prelim XML) from the local copy, then sets
    ''' Cancel before the exporter runs, as the trailing comment explains.
    ''' </summary>
    Private Sub SetUpForExport(ByVal objExporter As clsExportManager, setUpPM As Boolean, Optional forceSystems As Boolean = False)

        _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing document"})
        objExporter.m_objExporter.XSpecDoc = SetUpXMLForExporting(forceSystems)

        If setUpPM Then
            objExporter.m_objExporter.XPrelimDoc = SetUpProjectManagement()
        End If

        _listener.Cancel = True 'to stop gets on master class that takes longer time to cancel

    End Sub


#Region "ExportRTF"

    ''' <summary>
    ''' Asks for a target through the listener's file picker and normalises the extension
    ''' case-sensitively as PDF output does. The document is built as for PDF but initialised for
    ''' RTF and written straight to the file; e.Result is True once the prompt is passed, whether or
    ''' not the user opens the file.
    ''' </summary>
    Private Sub ExportRTF(ByVal objExporter As clsExportObject, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.PDF
        'get save location
        Dim result As FilePickerResult = _listener.FilePicker(objExporter.FilePathSuggest, objExporter.FileNameSuggest, "rtf", "RTF files (*.rtf)|*.rtf")
        If (result.Result = DialogResult.OK) Then
            Dim sFileName As String = result.FileName
            Dim fd As New System.IO.FileInfo(sFileName)

            If fd.Extension <> ".rtf" Then
                sFileName = System.IO.Path.ChangeExtension(sFileName, ".rtf")
            End If

            If CheckFonts() = True Then

                If RevisonManager.SharedManager.AreRevisions = False Then
                    RevisonManager.SharedManager.RevisionsIncluded = False
                End If
                _listener.Worker.ReportProgress(0, New String() {Nothing, "Processing document"})
                Dim objSRFDoc As clsQUAVOVEXMigraDoc = SetUpSRFDoc()

                If objSRFDoc Is Nothing Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Return
                End If

                _listener.Worker.ReportProgress(0, New String() {Nothing, "Rendering document"})

                objSRFDoc.InitaliseRTFMigraDoc()

                Dim renderer As New MigraDocCore.RtfRendering.RtfDocumentRenderer
                ' The Nothing argument gives the renderer no working directory.
                renderer.Render(objSRFDoc.MigraDoc, sFileName, Nothing)
                System.Windows.Forms.Cursor.Current = Cursors.Default

                _listener.Worker.ReportProgress(0, New String() {Nothing, "Publishing document"})

                Try
                    _listener.Cancel = True 'to stop gets on master class that takes longer time to cancel
                    If MessageBox.Show("Specification succesfully exported to:" & vbNewLine & vbNewLine &
                                  "'" & sFileName & "'." & vbNewLine & vbNewLine &
                                  "Would you like to open the file now?", "Export Complete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        'open export file
                        System.Diagnostics.Process.Start(sFileName)

                    End If
                    e.Result = True
                Catch exOpen As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exOpen.Message)
                    e.Result = False
                End Try
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds the Word export from the local copy plus the opened file's URL. An IOException
    ''' cancels and hides the progress display, then shows which file is in use; other exceptions
    ''' are logged. Every failure sets Result False, and the exporter is always disposed.
    ''' </summary>
    Private Sub ExportToWord(ByVal objExporter As clsExportObject, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.Docx

        If RevisonManager.SharedManager.AreRevisions = False Then
            RevisonManager.SharedManager.RevisionsIncluded = False
        End If

        Dim objExport = New ExportToWord(m_localSpecification, m_objSpecification.URL, m_PrintReportManager, _listener)
        Try
            ' Builds the Word clause-reference lookup from all entities of the copy, following the
            ' same ShowClauseNumbers setting that SetUpSRFDoc uses for the MigraDoc lookup.
            QUAVOVEXOpenXmlHelper.BuildClauseRefDictionary(m_objSharedPublishManager.m_PrintReportManager.ShowClauseNumbers,
                                                      m_localSpecification.GetAllEntities)
            objExport.Export()
            e.Result = True
        Catch exIO As IO.IOException
            _listener.Cancel = True
            Dim filepath As String = Nothing
            If objExport IsNot Nothing Then
                filepath = objExport.FilePath
            Else
                filepath = "Cannot access file path"
            End If
            _listener.MakeHidden()

            QUAVOVEXMessageBoxDetailed.ShowFileInUseMessageExportToWord(filepath, exIO.Message)
            e.Result = False
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            e.Result = False
        Finally
            If objExport IsNot Nothing Then
                objExport.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The exporter is built outside the Try, so a constructor failure skips the Finally. When
    ''' HasContentToOutput is False nothing is exported and e.Result is not set here. Other
    ''' exceptions are logged, set Result False and are rethrown, after Finally disposes the
    ''' exporter.
    ''' </summary>
    Private Sub ExportToCobie(ByVal objExporter As clsExportObject, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ContentManager.SharedManager.ReportOutputDestination = ContentManager.OutputDestination.Excel
        Dim objExport = New ExportToCobie(m_localSpecification, m_objSpecification.URL, m_PrintReportManager, _listener, Spec.GetClauseNotationsForCobieExport, _licenceToken, Spec.GetUserCreatedClauses)
        Try
            If HasContentToOutput() Then
                objExport.Export()
            End If
        Catch exIO As IO.IOException
            _listener.Cancel = True
            _listener.MakeHidden()

            QUAVOVEXMessageBoxDetailed.ShowFileInUseMessageExportToCobie(GetFilePath(objExport), exIO.Message)
            e.Result = False
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            e.Result = False
            Throw ex
        Finally
            If objExport IsNot Nothing Then
                objExport.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to a fixed message when no exporter exists, so the in-use dialog always has text
    ''' to show.
    ''' </summary>
    Private Function GetFilePath(ByVal exportToCOBie As ExportToCobie) As String
        Dim filepath As String = Nothing
        If exportToCOBie IsNot Nothing Then
            filepath = exportToCOBie.FilePath
        Else
            filepath = "Cannot access file path"
        End If
        Return filepath
    End Function

    ''' <summary>
    ''' On an empty job it sets Cancel before the message, so the progress side stops while the user
    ''' reads it.
    ''' </summary>
    Private Function HasContentToOutput() As Boolean

        Const hasContent = True
        Const hasNoContentToOutput = False

        If Not CheckOutputContent() Then
            _listener.Cancel = True
            MessageBox.Show("This will create a document without any content", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return hasNoContentToOutput
        End If
        Return hasContent

    End Function

    ''' <summary>
    ''' True when the copy has entities or manufacturers; otherwise the answer is whether it has
    ''' manufacturer keywords. No entities, no manufacturers and two keywords gives True; all three
    ''' empty gives False. Each getter may run twice.
    ''' </summary>
    Private Function CheckOutputContent() As Boolean
        'Would be faster to just do any method instead of getting all each time
        Dim hasEntites = Not m_localSpecification.GetAllEntities Is Nothing AndAlso m_localSpecification.GetAllEntities.Any
        Dim hasManufacturers = Not m_localSpecification.GetManufacturers(True) Is Nothing AndAlso m_localSpecification.GetManufacturers(True).Any
        Dim hasKeywords = Not m_localSpecification.GetManufacturerKeywords Is Nothing AndAlso
                              m_localSpecification.GetManufacturerKeywords.Any

        If (Not hasEntites AndAlso Not hasManufacturers) Then

            Return hasKeywords

        End If
        Return True
    End Function

    ''' <summary>
    ''' Uses every non-excluded schedule regardless of inclusion settings. It returns 0 when there
    ''' are none, -1 when the folder pick is not confirmed or any file fails, stopping at that file,
    ''' and otherwise the number written. Folder C:\Out, name "Hall" and title "Door Schedule" give
    ''' C:\Out\HallDoor_Schedule.csv.
    ''' </summary>
    Private Function ExportSchedCSV(ByVal objExporter As clsExportObject) As Integer
        Dim xDocListSchedules As List(Of XDocument) = SetUpSchedules(True)
        Dim siCount As Integer = -1

        If Not xDocListSchedules.Any Then
            MessageBox.Show("This job contains no schedules to export.", "Export", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Return 0
        End If
        'get save location
        Dim result As FolderPickerResult = _listener.FolderPicker(objExporter.FilePathSuggest)

        If (result.ShowDialog = DialogResult.OK) Then

            Dim lstSchedules As New List(Of clsPrintSchedule)
            siCount = 0

            For Each xSchedule As XDocument In xDocListSchedules
                Dim objSchedule As New clsPrintSchedule(xSchedule)
                lstSchedules.Add(objSchedule)
            Next

            Dim sSuggFile As String = IO.Path.Combine(result.SelectedPath, objExporter.FileNameSuggest)

            For Each objSchedCsv As clsPrintSchedule In lstSchedules  ' export all schedules associated with project
                If objSchedCsv.ToCSV(sSuggFile & objSchedCsv.Title.Replace(" ", "_") & ".csv", False) Then
                    siCount += 1
                Else
                    Return -1
                End If
            Next

            'open export folder
            System.Diagnostics.Process.Start(result.SelectedPath)
        End If

        Return siCount

    End Function

    ''' <summary>
    ''' Runs outside Publish, so there is no save confirmation, local copy or link check. The
    ''' licence manager is disposed by Using whether Initialise fails or the export finishes.
    ''' </summary>
    Public Sub CreateOMContentIndexManager(ByVal licToken As String)
        Dim dlgPublishProgress As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.ExportDocumentList), Me, AddressOf AfterPublish)
        Using omtc As New OMContentIndexManager(licToken)

            If Not omtc.Initialise() Then
                Return
            End If
            dlgPublishProgress.ExportToOfficeMasterContentIndex(omtc)
        End Using

    End Sub

    ''' <summary>
    ''' Checks run in order: other editors, then a deleted-milestone check when revisions are
    ''' included, then the unsaved-changes prompt. Save triggers SaveAll on the opened
    ''' specification, Cancel aborts, and any other result continues without saving.
    ''' </summary>
    Private Function ConfirmPublish(publishType As PublishType) As Boolean

        'if others using spec then warn and exit
        If MultiUserSpecification(publishType) = False Then Return False

        If RevisonManager.SharedManager.AreRevisions AndAlso RevisonManager.SharedManager.RevisionsIncluded Then
            Dim fWLabel As DorvaBex.Label = If(RevisonManager.SharedManager.FirstRevision IsNot Nothing, RevisonManager.SharedManager.FirstRevision.RevisionLabel, Nothing)
            ' The first compared revision's label, or Nothing, is checked; a True answer stops the
            ' publish.
            If New IsMilestoneDeleted(m_objSpecification).CheckWithPrintMessage(fWLabel) Then Return False
        End If

        Dim result = SaveSpecification(publishType)
        If result = SaveDialogResult.Save Then
            'save everything then continue
            m_objSpecification.SaveListManager.SaveAll()
        ElseIf result = SaveDialogResult.Cancel Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns Nothing without a dialog when a non-quick job has no save items, when no editors are
    ''' active, or when those editors have nothing to save. Otherwise Cancel maps to Cancel and any
    ''' other answer uses the form's own result.
    ''' </summary>
    Private Function SaveSpecification(ByVal publishType As PublishType) As ElteNex.Enums.modEnum.SaveDialogResult

        Dim saveType = ConvertPublishTypeToSaveType(publishType)

        'leads to an error below if no save portfolio and no spex (when opened as a panmedia directly - conditional removes that
        If m_objSpecification.IsQuickJob = False AndAlso m_objSpecification.SaveListManager.HasSaveItems = False Then
            Return SaveDialogResult.Nothing
        End If

        Dim executionGUIDs As Guid() = ActiveEditors.GetInstance.ActiveEditorIDs.ToArray
        If executionGUIDs.Any = False Then Return SaveDialogResult.Nothing
        Dim saveDlgList As List(Of SaveDeleteDlgItems) = New SaveDeleteDlgDTO(executionGUIDs, m_objSpecification).GetAllSaveItems

        If saveDlgList.Any = False Then Return SaveDialogResult.Nothing

        Dim frmSave As frmSaveAll = New frmSaveAll(saveDlgList, saveType)
        Dim dr As DialogResult = frmSave.ShowDialog(m_owner.ParentForm)
        ' The page view is tracked after every display of the dialog, before the answer is
        ' examined.
        JalriVik.Insights.Client.Telemetry.TrackPageView("Deadstop: UnsavedChangesPrint")
        If dr = DialogResult.Cancel Then
            Return SaveDialogResult.Cancel
        End If
        Return frmSave.SaveDialogResult
    End Function


    ''' <summary>
    ''' Maps to the other-editors dialog type; any value without a case, such as Docx, falls back to
    ''' Print.
    ''' </summary>
    Private Shared Function ConvertPublishTypeToDialogType(publishType As PublishType) As frmOtherUsersEditingJob.OthersEditingJobType
        Select Case publishType
            Case PublishType.Preview
                Return frmOtherUsersEditingJob.OthersEditingJobType.Preview
            Case PublishType.PDF
                Return frmOtherUsersEditingJob.OthersEditingJobType.PDF
            Case PublishType.Print
                Return frmOtherUsersEditingJob.OthersEditingJobType.Print
            Case PublishType.Export
                Return frmOtherUsersEditingJob.OthersEditingJobType.Export
            Case Else
                Return frmOtherUsersEditingJob.OthersEditingJobType.Print
        End Select
    End Function


    ''' <summary>
    ''' Same mapping for the save dialog, with the same Print fallback.
    ''' </summary>
    Private Shared Function ConvertPublishTypeToSaveType(publishType As PublishType) As frmSaveAll.SaveAllType
        Select Case publishType
            Case PublishType.Preview
                Return frmSaveAll.SaveAllType.Preview
            Case PublishType.PDF
                Return frmSaveAll.SaveAllType.PDF
            Case PublishType.Print
                Return frmSaveAll.SaveAllType.Print
            Case PublishType.Export
                Return frmSaveAll.SaveAllType.Export
            Case Else
                Return frmSaveAll.SaveAllType.Print
        End Select
    End Function

    ''' <summary>
    ''' Same mapping for the progress dialog, which also chooses the title GetDialogTitle builds.
    ''' </summary>
    Private Shared Function ConvertPublishTypeToProgressType(publishType As PublishType) As CacheProgressDialogType.Type
        Select Case publishType
            Case PublishType.Preview
                Return CacheProgressDialogType.Type.Preview
            Case PublishType.PDF
                Return CacheProgressDialogType.Type.PublishToPDF
            Case PublishType.Print
                Return CacheProgressDialogType.Type.Print
            Case PublishType.Export
                Return CacheProgressDialogType.Type.Export
            Case Else
                Return CacheProgressDialogType.Type.Print
        End Select
    End Function


    ''' <summary>
    ''' True when no one else is editing, or when the warning dialog closes with anything but
    ''' Cancel.
    ''' </summary>
    Private Function MultiUserSpecification(ByVal publishType As PublishType) As Boolean


        Dim result As Boolean = True
        Dim usersEditing As List(Of SaveDeleteDlgItems) = OtherUsersEditingJobHelper.GetMultiUserEditors(m_objSpecification)

        If usersEditing.Any() Then

            Dim dialogType As frmOtherUsersEditingJob.OthersEditingJobType = ConvertPublishTypeToDialogType(publishType)
            Dim frmO As New frmOtherUsersEditingJob(usersEditing, dialogType, frmOtherUsersEditingJob.ItemType.Clause)

            If frmO.ShowDialog(m_owner.ParentForm) = DialogResult.Cancel Then
                result = False
            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Collects broken links on the local copy through a progress dialog, but looks up the affected
    ''' clauses on the opened specification. Only Cancel on the broken-links form stops the publish;
    ''' the form's missing-links request is forwarded through HandleShowMissingLinksReportEvent.
    ''' </summary>
    Private Function BrokenLinks(ByVal publishType As PublishType) As Boolean

        Dim progressType As CacheProgressDialogType.Type = ConvertPublishTypeToProgressType(publishType)
        Dim result As Boolean = True
        Dim dialog As frmPublishProgress = New frmPublishProgress(m_owner.ParentForm, New CacheProgressDialogType(progressType), Me, AddressOf AfterPublish)
        dialog.GetBrokenLinks(m_localSpecification, GetDialogTitle(progressType))
        Dim brokenLinkList As List(Of Keyword) = dialog.Result
        If brokenLinkList.Count > 0 Then
            Dim actions As List(Of SaveDeleteDlgItems) = (New SaveDeleteDlgDTO(Nothing, m_objSpecification)).GetAllClausesWithBrokenLinks(brokenLinkList)

            Dim dialogResult As DialogResult
            Dim brokenForm As frmBrokenLinks = New frmBrokenLinks(actions, brokenLinkList.Count, publishType)

            AddHandler brokenForm.ShowMissingLinksReportEvent, AddressOf HandleShowMissingLinksReportEvent

            Dim parentFrm As Form = Nothing
            ' Tolerates a missing owner, so the dialog can open with no parent.
            If Not m_owner Is Nothing Then parentFrm = m_owner.ParentForm
            dialogResult = brokenForm.ShowDialog(parentFrm)

            If dialogResult = DialogResult.Cancel Then
                result = False
            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Reads m_localSpecification, so it only works while that copy is set. Project "J-12" with
    ''' title "Library" gives "Print J-12 Library"; a type without a case gives an empty string.
    ''' </summary>
    Private Function GetDialogTitle(ByVal progressType As CacheProgressDialogType.Type) As String
        Dim result As String = String.Empty
        Select Case progressType
            Case CacheProgressDialogType.Type.Preview
                result = String.Format("Preview {0} {1}", m_localSpecification.ProjectNumber, m_localSpecification.Title)
            Case CacheProgressDialogType.Type.PublishToPDF
                result = String.Format("Create PDF from {0} {1}", m_localSpecification.ProjectNumber, m_localSpecification.Title)
            Case CacheProgressDialogType.Type.Print
                result = String.Format("Print {0} {1}", m_localSpecification.ProjectNumber, m_localSpecification.Title)
            Case CacheProgressDialogType.Type.Export
                result = String.Format("Exporting from {0} {1}", m_localSpecification.ProjectNumber, m_localSpecification.Title)
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Project "J-12", title "Library" and CSV give "Export J-12 Library as CSV"; an empty project
    ''' gives "Export Library as CSV". A type missing from the dictionary makes the indexer throw
    ''' KeyNotFoundException.
    ''' </summary>
    Private Function GetDialogTitle(ByVal exportType As modCommon.ExportType) As String
        Dim dict As New Dictionary(Of modCommon.ExportType, String) From {
            {modCommon.ExportType.AutoDeskCAD, "for Autodesk AutoCAD (MDB)"},
            {modCommon.ExportType.AutoDeskRevit, "for Autodesk Revit (TXT)"},
            {modCommon.ExportType.Bentley, "for Bentley Architecture (SPC)"},
            {modCommon.ExportType.COBIE, "as COBie/xlsx"},
            {modCommon.ExportType.CostTracking, "QUAVOVEX Cost Tracking (SDLX)"},
            {modCommon.ExportType.CSV, "as CSV"},
            {modCommon.ExportType.Docx, "for Microsoft Word (DOCX)"},
            {modCommon.ExportType.Nemetschek, "for Nemetschek Vectorworks (TXT)"},
            {modCommon.ExportType.RTF, "as RTF"},
            {modCommon.ExportType.ScheduleCSV, "as Schedule CSV"}
        }
        Return $"Export{If(String.IsNullOrEmpty(m_localSpecification.ProjectNumber), String.Empty, " " & m_localSpecification.ProjectNumber)}" &
               $"{If(String.IsNullOrEmpty(m_localSpecification.Title), String.Empty, " " & m_localSpecification.Title)}" &
               $"{" " & dict(exportType)}"
    End Function

#Region "External Application Helper Methods "

    ''' <summary>
    ''' Flush and save share one Try, so a failed flush also skips the save; with no shared instance
    ''' the resulting exception is only logged.
    ''' </summary>
    Public Shared Sub PersistPrintSettings()
        Try
            SharedManager.FlushStylesOut()
            PersistanceManager.SavePrintSettings()
        Catch exiTOA As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exiTOA.Message)
        End Try
    End Sub

    ' We raise the event here so that PublishBase can respond
    Friend Sub RaiseCreateRevisionLabel()
        ' Lets code outside this class raise the Shared CreateRevisionLabel event, which only this
        ' class can raise directly.
        RaiseEvent CreateRevisionLabel()
    End Sub
    ''' <summary>
    ''' Relays the broken-links form's request to whoever listens on the Shared
    ''' ShowMissingLinksReportEvent.
    ''' </summary>
    Private Sub HandleShowMissingLinksReportEvent()
        RaiseEvent ShowMissingLinksReportEvent()
    End Sub

#End Region

End Class
