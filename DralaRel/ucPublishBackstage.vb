' Mirrors the shared publishing, content, page, revision and financial-summary managers into a
' backstage panel of filter, style and output controls, and sends the user's choices on to
' preview, print, PDF or a saved settings file. The constructor binds to the shared
' PublishingManager and starts the panel disabled. Each visibility change enables the panel only
' once that manager is initialised. When the manager flags ReportNeedsSetup, the report-content
' and document-style tabs are rebuilt once and the flag is cleared. While controls are loaded from
' the managers, _suppressBackendUpdate is held true; every output button goes through
' DoPrintAction and then BeginPublish, and saved custom reports appear as menu items under
' btnReportCurrent.
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports DorvaBex.PromptSetExtensions
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports QuataLix.PluginConnector
Partial Public Class ucPublishBackstage
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so the FlushStyles and SpecClosing handlers below follow whatever
    ''' instance is assigned here; assigning Nothing detaches them.
    ''' </summary>
    Dim WithEvents _publishManager As PublishingManager

    ''' <summary>
    ''' True only while a saved user report is the checked entry in the report menu;
    ''' ReloadUserReports and SpecClosing reset it, and CheckAndRestore reads it to decide whether
    ''' to fall back to a built-in report.
    ''' </summary>
    Dim _isUserReport As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A manager is created only when none is shared yet; the local instance is not kept, and
        ' the field is read from SharedManager on the next lines instead.
        If PublishingManager.SharedManager Is Nothing Then
            dim nopMgr as new PublishingManager
        end if
        _publishManager = PublishingManager.SharedManager
        _pageManger = PageManager.SharedManager
        _contentManger = ContentManager.SharedManager


        ' The panel stays disabled until a visibility change finds the publishing manager
        ' initialised.
        _publishManager.SetupOwner(Me)
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Pushes the header/footer, cover page and font style edits out when the manager asks for
    ''' them. The calls share one Try, so if FlushHF throws, the cover page and font styles are not
    ''' flushed and only the message is logged.
    ''' </summary>
    Private Sub PublishManagerFlushStyles() Handles _publishManager.FlushStyles
        Try
            UcHeaderFooter1.FlushHF()
            UcCoverPage1.FlushCoverPage()
            UcFontStyles1.ForceStyleSave()
        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>A disposed tab no longer hears the shared publishing manager (a later window's job).</summary>
    Private Sub ucPublishBackstage_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        _publishManager = Nothing
    End Sub

    ''' <summary>
    ''' Resets the panel when a specification closes: financial-summary filters are cleared and
    ''' disabled, and the custom report selection is dropped. Calling the visibility handler with Me
    ''' re-evaluates Enabled against the manager's initialised state.
    ''' </summary>
    Private Sub PublishManagerSpecClosing() Handles _publishManager.SpecClosing
        ' Clear system filters
        ucBSFS.ClearAll()
        cbBFAppendFinanceSum.Checked = False
        ucBSFS.Enabled = False
        ucPublishBackstage_VisibleChanged(Me, EventArgs.Empty)
        UcRevisions1.UpdateRevisions()
        _checkedCustomReport = Nothing
        _isUserReport = False
        btnNoCustomReports.Visible = True
    End Sub

    ''' <summary>
    ''' Each time the tab strip is shown, it returns to the basic filters tab and reloads font
    ''' styles under suppression, so the reload is not sent back as an edit.
    ''' </summary>
    Private Sub tcPublish_VisibleChanged(sender As Object, e As EventArgs) Handles tcPublish.VisibleChanged
        tcPublish.SelectedTab = tiBasicFilters
        _suppressBackendUpdate = True
        UcFontStyles1.Init()
        _suppressBackendUpdate = False
    End Sub
    ''' <summary>
    ''' Enabled tracks IsInitalised on every show and hide. Hiding also saves font styles, so edits
    ''' survive the panel closing.
    ''' </summary>
    Private Sub ucPublishBackstage_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If _publishManager.IsInitalised Then
            Me.Enabled = True
        Else
            Me.Enabled = False
        End If
        If sender.visible = False Then
            UcFontStyles1.ForceStyleSave()
        End If
        If _publishManager.IsInitalised Then 'If the publishing manager is setup
            ' The tabs are built only once per setup request, because the flag is cleared right
            ' after. The shared page and content managers are re-read first, so the tabs load from
            ' the current ones rather than those cached at construction.
            If _publishManager.ReportNeedsSetup Then 'And the report needs setup
                _pageManger = PageManager.SharedManager
                _contentManger = ContentManager.SharedManager

                InitaliseReportContentTabs()
                InitaliseDocumentStyleTabs()

                _publishManager.ReportNeedsSetup = False
                UcMargin1.Init()
            End If
        End If
        UpdateQuickRefText()
    End Sub



    ''' <summary>
    ''' The action is chosen by the button's caption. For example, "Create PDF" raises
    ''' btnOutputPDF's click, which publishes through DoPrintAction exactly as if that button had
    ''' been pressed.
    ''' </summary>
    Private Sub btnPublish_Click(sender As Object, e As EventArgs) Handles btnPublish.Click
        AutosDictionary.SetValue("ReportTitle", lblReportTitle.Text)
        Select Case btnPublish.Text
            Case "Generate report"
            Case "Create PDF"
                btnOutputPDF.RaiseClick()
            Case "Print"
                btnOutputPrinter.RaiseClick()
        End Select
    End Sub

    ''' <summary>
    ''' Publish, preview and export are switched together, so no second output can start while one
    ''' runs.
    ''' </summary>
    Private Sub PublishButtonState(ByVal bOn As Boolean)
        btnPublish.Enabled = bOn
        btnPreview.Enabled = bOn
        btnExportButton.Enabled = bOn
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Dim previewAction As Action = Sub() BeginPublish(PublishingManager.PublishType.Preview)
        DoPrintAction(previewAction)
    End Sub

    ''' <summary>
    ''' The printer dialog is shown inside the action, so the output buttons stay disabled while it
    ''' is open. Cancelling publishes nothing.
    ''' </summary>
    Private Sub btnOutputPrinter_Click(sender As Object, e As EventArgs) Handles btnOutputPrinter.Click
        Dim printAction As Action =
                Sub()
                    If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        BeginPublish(PublishingManager.PublishType.Print, PrintDialog1.PrinterSettings)
                    End If
                End Sub
        DoPrintAction(printAction)
    End Sub

    Private Sub btnOutputPDF_Click(sender As Object, e As EventArgs) Handles btnOutputPDF.Click
        Dim printAction As Action = Sub() BeginPublish(PublishingManager.PublishType.PDF)
        DoPrintAction(printAction)
    End Sub

    ''' <summary>
    ''' The title, font styles and print settings are written before the action runs, so the output
    ''' reflects what is on screen. The buttons are re-enabled whether or not the action succeeds.
    ''' </summary>
    Private Sub DoPrintAction(printAction As Action)
        ' Disable the publish buttons
        PublishButtonState(False)
        Try
            AutosDictionary.SetValue("ReportTitle", lblReportTitle.Text)
            UcFontStyles1.ForceStyleSave()

            PersistanceManager.SavePrintSettings()
            ' Runs synchronously on the UI thread; the Finally re-enables the buttons only after
            ' the action, including any dialog it shows, has returned.
            printAction.Invoke()

        Finally
            PublishButtonState(True)
        End Try
    End Sub

    ''' <summary>
    ''' printerOptions is only supplied for Print; preview and PDF pass Nothing. The export type is
    ''' always CSV here, and the cursor is restored even if Publish throws.
    ''' </summary>
    Private Sub BeginPublish(type As PublishingManager.PublishType, Optional printerOptions As PrinterSettings = Nothing)
        Me.Cursor = Cursors.WaitCursor
        Try
            _publishManager.Publish(type, printerOptions, ExportType.CSV)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Before each report is removed, it is compared by ReportID with the Tag of the checked menu
    ''' item. If the checked report is being deleted, the reference is dropped so it does not point
    ''' at a removed report.
    ''' </summary>
    Private Sub RemoveCustomReports(itemsToRemove As List(Of PrintReport))
        ' Check active report is not being deleted
        For Each report As PrintReport In itemsToRemove
            If _checkedCustomReport IsNot Nothing AndAlso _
               report.ReportID = CType(_checkedCustomReport.Tag.ReportID, Guid) Then
                _checkedCustomReport = Nothing
            End If
            PersistanceManager.SharedManager.RemoveCustomReport(report)
        Next
    End Sub

    ''' <summary>
    ''' Deletions chosen in the dialog are applied whether it closes with OK or not. On OK, an
    ''' existing report is updated by ReportId or a new one is created by name. A failure is logged
    ''' and yields Nothing, the same result as a cancel.
    ''' </summary>
    Private Function ProcessCustomReportDialog() As PrintReport
        ' build form here
        Using dialog As New frmSaveReport(PersistanceManager.GetListOfUserReportsFromSpec)
        Dim result As DialogResult = dialog.ShowDialog
        If dialog.ItemsToRemove.Count > 0 Then
            RemoveCustomReports(dialog.ItemsToRemove)
        End If
        If result = Windows.Forms.DialogResult.OK Then
            Try
                'uncheck all of the report menus
                UncheckReportMenu()
                'save current report

                Dim printReport As PrintReport

                If dialog.IsUpdate Then
                    printReport = PersistanceManager.SharedManager.UpdateCustomReport(dialog.ReportId, True)
                Else
                    printReport = PersistanceManager.SharedManager.CreateCustomReport(dialog.ReportName)
                End If
                Return printReport
            Catch ex As Exception

                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try
        End If
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Serves both Save and Save As. The menu is reloaded even when nothing was saved, because the
    ''' dialog may still have deleted reports.
    ''' </summary>
    Private Sub btnReportSave_Click(sender As Object, e As EventArgs) Handles btnReportSave.Click, btnCustomReportSaveAs.Click
        Dim newReport = ProcessCustomReportDialog()

        If newReport IsNot Nothing Then
            SetTextToDropDown(newReport.Title)

            btnReportCurrent.Image = My.Resources.blank_button

            UpdateQuickRefText()
        End If

        'Refresh them
        ReloadUserReports()
    End Sub
    ''' <summary>
    ''' Offers PrintSettings.plib in My Documents as the default target and asks before overwriting.
    ''' The wait cursor covers only the time up to and including the dialog.
    ''' </summary>
    Private Sub btnSaveStylesheet_Click(sender As Object, e As EventArgs) Handles btnSaveStylesheet.Click
        Cursor.Current = Cursors.WaitCursor
        Dim dialog As New System.Windows.Forms.SaveFileDialog()
        Dim dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dim Name As String = "PrintSettings.plib" 'specifiy a default file name
        dialog.InitialDirectory = dir
        dialog.FileName = Name
        dialog.DefaultExt = "plib"
        dialog.Filter = "print setting files (*.plib)|*.plib"
        dialog.OverwritePrompt = True
        dialog.AddExtension = True
        dialog.AutoUpgradeEnabled = True
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            PersistanceManager.SavePrintSettingsToDisk(dialog.FileName)
        End If
        Cursor.Current = Cursors.Default


    End Sub

    Private Sub btnLoadStylesheet_Click(sender As Object, e As EventArgs) Handles btnLoadStylesheet.Click
        Cursor.Current = Cursors.WaitCursor
        Dim dialog As New System.Windows.Forms.OpenFileDialog()
        Dim dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dialog.InitialDirectory = dir
        dialog.DefaultExt = "plib"
        dialog.Filter = "print setting files (*.plib)|*.plib"
        dialog.AddExtension = True
        dialog.AutoUpgradeEnabled = True
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            PersistanceManager.LoadPrintSettings(dialog.FileName)
            ' The style controls are re-read so they show the loaded settings rather than the
            ' previous ones.
            InitaliseDocumentStyleTabs() 'Reset controls to loaded styles
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The save button is enabled only for tabs whose Tag is "rc". Opening the revisions tab
    ''' refreshes revisions and enables that control only when any exist; the clauses tab enables
    ''' its revision-detail panel only when revisions are included. Tabs with an empty name are
    ''' ignored.
    ''' </summary>
    Private Sub tcPublish_SelectedTabChanging(sender As Object, e As SuperTabStripSelectedTabChangingEventArgs) Handles tcPublish.SelectedTabChanging
        If e.NewValue.Name <> "" Then
            If e.NewValue.Tag = "rc" Then

                btnReportSave.Enabled = True
            Else

                btnReportSave.Enabled = False
            End If
            If e.NewValue.Name = "tiRevisions" Then
                UcRevisions1.UpdateRevisions()
                If RevisonManager.SharedManager.AreRevisions Then
                    UcRevisions1.Enabled = True
                Else
                    UcRevisions1.Enabled = False
                End If
            End If
            If e.NewValue.Name = "tiClauses" Then
                UcRevisions1.UpdateRevisions()
                pnlClauseRevisionDetails.Enabled = RevisonManager.SharedManager.RevisionsIncluded
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each handler is removed before it is added, because this runs every time a report needs
    ''' setup. Without this, btnReport_Click would be attached again each time and fire several
    ''' times per click; removing a handler that is not attached does nothing.
    ''' </summary>
    Private Sub InitaliseReportContentTabs()
        'Check existing user filters'
        ReloadUserReports() 'load reports
        ReloadCheckedValues()
        'Attach Event Handlers
        Try
            RemoveHandler btnReportQUAVOVEXProjMan.Click, AddressOf btnReport_Click
            RemoveHandler btnReportQUAVOVEXGeneralDescription.Click, AddressOf btnReport_Click
            RemoveHandler btnReportQUAVOVEXPerformanceSpec.Click, AddressOf btnReport_Click
            RemoveHandler btnReportQUAVOVEXFullSpec.Click, AddressOf btnReport_Click

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

        AddHandler btnReportQUAVOVEXProjMan.Click, AddressOf btnReport_Click
        AddHandler btnReportQUAVOVEXGeneralDescription.Click, AddressOf btnReport_Click
        AddHandler btnReportQUAVOVEXPerformanceSpec.Click, AddressOf btnReport_Click
        AddHandler btnReportQUAVOVEXFullSpec.Click, AddressOf btnReport_Click

    End Sub

    ''' <summary>
    ''' Copies each content section's include flag and its all-or-selection mode into the controls.
    ''' The label shows the selection size, so three selected GUIDs read "3 sections selected".
    ''' Ordering by system also enables the clause-number panel.
    ''' </summary>
    Private Sub ReloadCheckedValues()
        If _contentManger IsNot Nothing Then
            Dim ContentManager As ContentManager = _contentManger

            _suppressBackendUpdate = True 'This is required so that we do not flush every time
            'section selection 
            cbBFIncludeProjectManagement.Checked = ContentManager.ProjectManagementIncluded
            If ContentManager.ProjectManagementBySelection Then
                lblBFProjManSelectionDescription.Text = ContentManager.ProjectManagementSelectedGUIDs.Count & " sections selected"
                rbBFProjManSelection.Checked = True
            Else
                lblBFProjManSelectionDescription.Text = "All sections selected"
                rbBFProjManAll.Checked = True
            End If
            cbBFIncludeGeneralDescription.Checked = ContentManager.OutlineSpecIncluded
            If ContentManager.OutlineSpecBySelection Then
                lblBFGenDesSelectionDescription.Text = ContentManager.OutlineSpecSelectedGUIDs.Count & " systems selected"
                rbBFGenDesSelection.Checked = True
            Else
                lblBFGenDesSelectionDescription.Text = "All systems selected"
                rbBFGenDesAll.Checked = True
            End If

            cbBFIncludeSpecData.Checked = ContentManager.SpecificationIncluded
            If ContentManager.SpecificationBySelection Then
                lblBFSpecDataSelectionDetails.Text = ContentManager.SpecifactionSelectedGUIDs.Count & " selections"
                rbBFSpecDataSelection.Checked = True
            Else
                lblBFSpecDataSelectionDetails.Text = "All selected"
                rbBFSpecDataAll.Checked = True
            End If
            cbBFIncludeSchedules.Checked = ContentManager.SchedulesIncluded
            If ContentManager.SchedulesBySelection Then
                lblBFSchedulesSelectionDescription.Text = ContentManager.SchedulesSelectedGUIDs.Count & " schedules selected"
                rbBFSchedulesSelection.Checked = True
            Else
                lblBFSchedulesSelectionDescription.Text = "All schedules selected"
                rbBFSchedulesAll.Checked = True
            End If

            _suppressBackendUpdate = True 'This is required so that we do not flush every time
            'Checkbox filters
            UpdateClauseGroupCBs()
            cbBFAppendContractItemsReport.Checked = ContentManager.IncludeContractorsReport
            cbBFAppendDocDrawReport.Checked = ContentManager.IncludeDocsAndDrawingsReport
            cbBFAppendManufReport.Checked = ContentManager.IncludeManufacturersReport
            cbBFAppendRefDocs.Checked = ContentManager.IncludeExternalRefrencesReport
            cbBFAppendUserNoteReport.Checked = ContentManager.IncludeUserNotesReport
            cbBFAppendSpecialValuesReport.Checked = ContentManager.IncludeSpecialValuesReport
            cbBFEmptyValuesReport.Checked = ContentManager.IncludeEmptyValuesReport
            'ordering
            If ContentManager.SpecificationOrderedBySystem Then
                btnBFStructureBy.Text = btnBFStructureBySystem.Text
                btnBFStructureBy.Image = btnBFStructureBySystem.Image
                pnlClauseNumbers.Enabled = True
            Else
                btnBFStructureBy.Text = btnBFStructureByWorkSections.Text
                btnBFStructureBy.Image = btnBFStructureByWorkSections.Image
                pnlClauseNumbers.Enabled = False
            End If
            'revisions
            UcRevisions1.UpdateRevisions()
            ' The financial-summary controls are enabled only when the summary is included, and
            ' are refreshed from the report before suppression ends.
            cbBFAppendFinanceSum.Checked = FinancialSummaryManager.SharedManager.IncludeFinancialSummary
            ucBSFS.Enabled = FinancialSummaryManager.SharedManager.IncludeFinancialSummary
            ucBSFS.RefreshFromReport()
            _suppressBackendUpdate = False
        End If

    End Sub


    ''' <summary>
    ''' Every menu item whose Tag text is non-empty is treated as a user report. These items are
    ''' unhooked and removed, the selection state is reset, and the items are rebuilt from the
    ''' reports saved in the spec.
    ''' </summary>
    Private Sub ReloadUserReports()


        Dim removeReportMenuItems As ButtonItem() = btnReportCurrent.SubItems.OfType(Of ButtonItem).Where(Function(item) Not String.IsNullOrEmpty(item.Tag.ToString())).ToArray()
        Dim reportMenus As New List(Of BaseItem)
        Dim reportMenu As ButtonItem
        For Each item As DevComponents.DotNetBar.ButtonItem In removeReportMenuItems
            RemoveHandler item.Click, AddressOf btnReport_Click
        Next
        btnReportCurrent.SubItems.RemoveRange(removeReportMenuItems)

        _isUserReport = False
        _checkedCustomReport = Nothing
        btnNoCustomReports.Visible = True

        Dim prList As PrintReport() = PersistanceManager.GetListOfUserReportsFromSpec
        If prList IsNot Nothing Then
            For Each report In prList
                ' An ampersand in a title is doubled so it appears literally instead of marking a
                ' shortcut key. The ID in the item name keeps names distinct when titles repeat.
                reportMenu = New ButtonItem("UsrRpt" & report.ReportID.ToString(), report.Title.Replace("&", "&&"))
                reportMenu.Tag = report
                reportMenu.AutoCheckOnClick = True
                ' If several reports are stored as checked, each one in turn unchecks the menu and
                ' takes over, so the last one in the list remains selected.
                If report.IsChecked Then
                    UncheckReportMenu()
                    _isUserReport = True
                    _checkedCustomReport = reportMenu
                    SetTextToDropDown(reportMenu.Text)
                    reportMenu.Checked = True
                End If
                AddHandler reportMenu.Click, AddressOf btnReport_Click
                reportMenus.Add(reportMenu)
            Next
        End If


        If reportMenus.Any Then
            ' The user reports are sorted by their display text and inserted from position 5
            ' onward, after the entries already at the top of the menu. The "no custom reports"
            ' placeholder is hidden only when at least one report was added.
            btnReportCurrent.SubItems.InsertRange(5, reportMenus.OrderBy(Function(item) item.Text).ToArray())
            btnNoCustomReports.Visible = False
        End If
        CheckAndRestore()
    End Sub

    ''' <summary>
    ''' Runs only when no user report ended up checked. It selects a built-in report button and
    ''' refreshes the quick reference text, so the menu never shows no selection.
    ''' </summary>
    Private Sub CheckAndRestore()
        'Ensure Current option selected'
        If Not _isUserReport AndAlso IsNothing(_checkedCustomReport) Then
            ChooseReportButton()
            UpdateQuickRefText()
        End If
    End Sub
    ''' <summary>
    ''' Loads every document style control from the content, revision and page managers while
    ''' suppression is on, so loading is not treated as user edits.
    ''' </summary>
    Private Sub InitaliseDocumentStyleTabs()

        If _pageManger IsNot Nothing Then
            _suppressBackendUpdate = True 'This is required so that we do not flush every time

            UcFontStyles1.Init()
            UcCoverPage1.Init()
            UcHeaderFooter1.CheckLoaded(True)

            rbBlankInsertsShow.Checked = ContentManager.SharedManager.ShowBlankInserts
            tbBlankInsertsShowOther.Text = ""
            rbBlankInsertsShowDefined.Checked = False
            rbBlankInsertsShowCompleted.Checked = False
            rbBlankInsertsShowOther.Checked = False
            ' A display text of "To be defined." or "To be completed." selects the matching radio.
            ' A blank or single-space text selects Hide and also preselects Completed. Any other
            ' text selects Other and puts that text in the box.
            Select Case ContentManager.SharedManager.BlankInsertsDisplayText
                Case "To be defined."
                    rbBlankInsertsShowDefined.Checked = True
                Case "To be completed."
                    rbBlankInsertsShowCompleted.Checked = True
                Case " ", ""
                    rbBlankInsertsHide.Checked = True
                    rbBlankInsertsShowCompleted.Checked = True
                    pnlBlankInsertText.Enabled = False
                Case Else
                    rbBlankInsertsShowOther.Checked = True
                    tbBlankInsertsShowOther.Text = ContentManager.SharedManager.BlankInsertsDisplayText
            End Select
            'Reflect that state of the parent radio
            pnlBlankInsertText.Enabled = rbBlankInsertsShow.Checked
            'Repeat Insert of shared clauses
            RBtnRepeatSharedClausesOnlyOnce.Checked = ContentManager.SharedManager.RepeatSharedClauses
            RBtnRepeatSharedClausesEveryTime.Checked = Not (ContentManager.SharedManager.RepeatSharedClauses)

            'Revision Blocks
            If RevisonManager.SharedManager.ShowClauseDetailsInline Then
                rbShowClauseRevisionDetails.Checked = True
            Else
                rbHideClauseRevisionDetails.Checked = True
            End If

            If ContentManager.SharedManager.ShowDescriptionKeywordInSpecification Then
                rbDecriptionShowAllLocations.Checked = True
            Else
                rbDecriptionShowOutlineOnly.Checked = True
            End If

            If ContentManager.SharedManager.PrintRelationalKeywords Then
                rbRelationalShow.Checked = True
            Else
                rbRelationalHide.Checked = True
            End If

            If ContentManager.SharedManager.ShowClauseNumbers Then
                rbShowClauseNumbers.Checked = True
            Else
                rbHideClauseNumbers.Checked = True
            End If

            Select Case ContentManager.SharedManager.PrintCrossReferences
                Case ContentManager.DisplayCrossReferenceStatus.Show
                    rbCrossReferencesAlwaysShow.Checked = True
                Case ContentManager.DisplayCrossReferenceStatus.OnlyBySection
                    rbCrossReferencesShowSection.Checked = True
                Case ContentManager.DisplayCrossReferenceStatus.OnlyBySystem
                    rbCrossReferencesShowSystem.Checked = True
                Case ContentManager.DisplayCrossReferenceStatus.Hide
                    rbCrossReferencesHide.Checked = True
            End Select

            UcMargin1.Init()
            ' Cash column titles are read by index, 0 to 3, one per text box. The editor panel
            ' follows the include checkbox, and the width is in centimetres.
            tbCCt1.Text = _pageManger.GetCashColumnTitle(0)
            tbCCt2.Text = _pageManger.GetCashColumnTitle(1)
            tbCCt3.Text = _pageManger.GetCashColumnTitle(2)
            tbCCt4.Text = _pageManger.GetCashColumnTitle(3)
            cbIncCC.Checked = _pageManger.ShowCashColumns
            CashColumnUpdate(_pageManger.NumberOfCashColumns)
            pnlCCEditor.Enabled = cbIncCC.Checked
            dblInpCashColumnWidth.Value = _pageManger.WidthOfCashColumnInCM
            ' Exactly one of the two section-break options is set: new page when
            ' StartSectionsOnNewPage is true, continuous otherwise.
            If _pageManger.StartSectionsOnNewPage = True Then
                cbSectionsBreakOnNewPage.Checked = True
            Else
                cbSectionsStartContinuous.Checked = True
            End If
            _suppressBackendUpdate = False
        End If


    End Sub

    ''' <summary>
    ''' Long titles are cut to MaxTitleLength characters plus Ellipsis, and the full title moves to
    ''' the tooltip. For example, with MaxTitleLength 10, a 14-character title shows its first 10
    ''' characters followed by Ellipsis. Shorter titles clear the tooltip.
    ''' </summary>
    Private Sub SetTextToDropDown(newTitle As String)
        btnReportCurrent.Tooltip = ""
        If newTitle.Length > MaxTitleLength Then
            btnReportCurrent.Tooltip = newTitle
            newTitle = newTitle.Substring(0, MaxTitleLength) & Ellipsis
        End If
        btnReportCurrent.Text = newTitle
    End Sub
End Class
