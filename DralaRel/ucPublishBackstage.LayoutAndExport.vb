' Connects the publish backstage's layout controls to the settings managers and starts exports.
' Each handler copies a control's value into ContentManager, RevisonManager,
' FinancialSummaryManager or the page manager, but only when that manager exists and
' _suppressBackendUpdate is False. When the flag is True, a change updates only the UI, such as
' enabling panels or showing cash column boxes. Some handlers go through the _contentManger and
' _pageManger fields, while others use ContentManager.SharedManager directly. Every export button
' calls ExportPublishType, which stores the title-cased report name, saves print settings and then
' runs the publishing manager synchronously with the chosen ExportType.
Imports ElteNex
Imports System.Globalization
Imports SyvoNo

Partial Public Class ucPublishBackstage
    Inherits System.Windows.Forms.UserControl

#Region "Declarations..."

#End Region

#Region "Financial Summary..."
    ''' <summary>
    ''' Requires _contentManger even though it writes to FinancialSummaryManager. The summary
    ''' editor's Enabled state follows the checkbox whatever _suppressBackendUpdate holds; only the
    ''' IncludeFinancialSummary write is gated by it.
    ''' </summary>
    Private Sub cbBFAppendFinanceSum_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendFinanceSum.CheckedChanged
        If _contentManger IsNot Nothing Then
            ucBSFS.Enabled = cbBFAppendFinanceSum.Checked
            If _suppressBackendUpdate = False Then
                FinancialSummaryManager.SharedManager.IncludeFinancialSummary = cbBFAppendFinanceSum.Checked
            End If
        End If
    End Sub
#End Region

#Region "Header Footer"

    ''' <summary>
    ''' Calls CheckLoaded(False) on the header/footer control each time its tab item is clicked, not
    ''' only the first time.
    ''' </summary>
    Private Sub tiHeaderFooter_Click(sender As Object, e As EventArgs) Handles tiHeaderFooter.Click
        UcHeaderFooter1.CheckLoaded(False)
    End Sub
#End Region

#Region "Blank Inserts..."

    ''' <summary>
    ''' Writes the show flag, then picks the display text in order: Defined, then Completed, and
    ''' otherwise the custom text box, whichever way the Other radio is set.
    ''' </summary>
    Private Sub rbBlankInsertsShow_CheckedChanged(sender As Object, e As EventArgs) Handles rbBlankInsertsShow.CheckedChanged
        If _contentManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then

            _contentManger.ShowBlankInsertsMigra = rbBlankInsertsShow.Checked

            If rbBlankInsertsShowDefined.Checked Then
                _contentManger.BlankInsertsDisplayText = "To be defined."
            ElseIf rbBlankInsertsShowCompleted.Checked Then
                _contentManger.BlankInsertsDisplayText = "To be completed."
            Else
                _contentManger.BlankInsertsDisplayText = tbBlankInsertsShowOther.Text
            End If

            ' When Show is cleared, the flag written above is set back to True and the text
            ' becomes a single space. Hiding is therefore stored as a blank display text, never as
            ' ShowBlankInsertsMigra = False.
            If rbBlankInsertsShow.Checked = False Then
                _contentManger.ShowBlankInsertsMigra = True
                _contentManger.BlankInsertsDisplayText = " "
            End If

            ' The choice panel is usable only while Show is selected.
            pnlBlankInsertText.Enabled = rbBlankInsertsShow.Checked

            'Update the quick ref text.
            UpdateQuickRefText()

        End If

    End Sub
    ''' <summary>
    ''' One handler serves all three choice radios. CheckedChanged fires on the radio being cleared
    ''' as well as the one being set, so a switch can run this twice. The Exit Sub lines stop at the
    ''' first checked radio, so Defined wins over Completed, and Completed over Other. If none is
    ''' checked, nothing is written.
    ''' </summary>
    Private Sub rbBlankInsertsShowDefined_CheckedChanged(sender As Object, e As EventArgs) Handles rbBlankInsertsShowDefined.CheckedChanged, rbBlankInsertsShowOther.CheckedChanged, rbBlankInsertsShowCompleted.CheckedChanged
        If _contentManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then
            If rbBlankInsertsShowDefined.Checked Then _contentManger.BlankInsertsDisplayText = "To be defined." : Exit Sub
            If rbBlankInsertsShowCompleted.Checked Then _contentManger.BlankInsertsDisplayText = "To be completed." : Exit Sub
            If rbBlankInsertsShowOther.Checked Then _contentManger.BlankInsertsDisplayText = tbBlankInsertsShowOther.Text : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Focusing the custom text box selects the Other radio. Through
    ''' rbBlankInsertsShowDefined_CheckedChanged, that copies the box's current text into the
    ''' content manager.
    ''' </summary>
    Private Sub tbBlankInsertsShowOther_GotFocus(sender As Object, e As EventArgs) Handles tbBlankInsertsShowOther.GotFocus
        rbBlankInsertsShowOther.Checked = True
    End Sub

    ''' <summary>
    ''' Pushes the custom text on every keystroke through ContentManager.SharedManager rather than
    ''' the _contentManger field, and does not check which choice radio is selected.
    ''' </summary>
    Private Sub tbBlankInsertsShowOther_TextChanged(sender As Object, e As EventArgs) Handles tbBlankInsertsShowOther.TextChanged
        If ContentManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then
            ContentManager.SharedManager.BlankInsertsDisplayText = tbBlankInsertsShowOther.Text
        End If
    End Sub


#End Region

#Region "General (mostly a copy of Cash Columns Horizontal Settings)"
    ''' <summary>
    ''' Each radio handler in this region writes its own Checked state to a single manager flag.
    ''' CheckedChanged also fires when the radio is cleared, so choosing a sibling radio writes
    ''' False without needing its own handler.
    ''' </summary>
    Private Sub rbShowClauseNumbers_CheckedChanged(sender As Object, e As EventArgs) Handles rbShowClauseNumbers.CheckedChanged
        If ContentManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
       ContentManager.SharedManager.ShowClauseNumbers = rbShowClauseNumbers.Checked
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this writes to RevisonManager.SharedManager, so it depends on that
    ''' manager existing, not on ContentManager.
    ''' </summary>
    Private Sub rbShowClauseRevisionDetails_CheckedChanged(sender As Object, e As EventArgs) Handles rbShowClauseRevisionDetails.CheckedChanged
        If RevisonManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
       RevisonManager.SharedManager.ShowClauseDetailsInline = rbShowClauseRevisionDetails.Checked
    End Sub

    Private Sub rbDescriptionShowAllLocations_CheckedChanged(sender As Object, e As EventArgs) Handles rbDecriptionShowAllLocations.CheckedChanged
        If ContentManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
       ContentManager.SharedManager.ShowDescriptionKeywordInSpecification = rbDecriptionShowAllLocations.Checked
    End Sub


    Private Sub rbRelationalShow_CheckedChanged(sender As Object, e As EventArgs) Handles rbRelationalShow.CheckedChanged
        If ContentManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
            ContentManager.SharedManager.PrintRelationalKeywords = rbRelationalShow.Checked
    End Sub

    Private Sub RBtnRepeatSharedClausesOnlyOnceCheckedChanged(sender As Object, e As EventArgs) Handles RBtnRepeatSharedClausesOnlyOnce.CheckedChanged
        If ContentManager.SharedManager IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
            ContentManager.SharedManager.RepeatSharedClauses = RBtnRepeatSharedClausesOnlyOnce.Checked
    End Sub

    ''' <summary>
    ''' Maps the four radios onto DisplayCrossReferenceStatus, checking AlwaysShow, then Section,
    ''' then System, then Hide. When none is checked, as can happen on the clearing half of a
    ''' switch, PrintCrossReferences keeps its previous value.
    ''' </summary>
    Private Sub rbCrossReferences_CheckedChanged(sender As Object, e As EventArgs) Handles rbCrossReferencesShowSection.CheckedChanged,
        rbCrossReferencesHide.CheckedChanged,
        rbCrossReferencesShowSystem.CheckedChanged,
        rbCrossReferencesAlwaysShow.CheckedChanged
        If _contentManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then

            If rbCrossReferencesAlwaysShow.Checked = True Then
                _contentManger.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.Show

            ElseIf rbCrossReferencesShowSection.Checked = True Then
                _contentManger.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.OnlyBySection

            ElseIf rbCrossReferencesShowSystem.Checked = True Then
                _contentManger.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.OnlyBySystem

            ElseIf rbCrossReferencesHide.Checked = True Then
                _contentManger.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.Hide

            End If
        End If
    End Sub


#End Region

#Region "Cash Column Settings"

    ''' <summary>
    ''' The editor panel's Enabled state follows the checkbox even while _suppressBackendUpdate is
    ''' True; only the ShowCashColumns write is gated.
    ''' </summary>
    Private Sub cbIncCC_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncCC.CheckedChanged
        ' Cash Columns settings manager
        If _pageManger IsNot Nothing Then
            pnlCCEditor.Enabled = cbIncCC.Checked
            If _suppressBackendUpdate = False Then _
           _pageManger.ShowCashColumns = cbIncCC.Checked
        End If

    End Sub
    ''' <summary>
    ''' Shows the title box and panel for columns 1 to n and hides the rest. Column 1 and the pnlCCL
    ''' and pnlCCR panels are visible in every case. For example, 3 shows tbCCt1 to tbCCt3 with
    ''' pnlCC2 and pnlCC3, and hides tbCCt4 and pnlCC4. Visibility changes even when
    ''' _suppressBackendUpdate is True; only the NumberOfCashColumns write is gated. Nothing happens
    ''' at all when _pageManger is Nothing.
    ''' </summary>
    Private Sub CashColumnUpdate(intNumOfColumns As Integer)

        ' Cash Columns settings manager
        If _pageManger IsNot Nothing Then

            ' A count of 0 is raised to 1. Any other value outside 1 to 4 matches no Case below,
            ' so visibility stays as it was, but the value is still stored unchanged.
            If intNumOfColumns = 0 Then intNumOfColumns = 1 ' must have at least one column
            Select Case intNumOfColumns
                Case 1
                    'Left justify text box column #1
                    pnlCCL.Visible = True
                    tbCCt1.Visible = True

                    'Hide cash column #4
                    tbCCt4.Visible = False
                    pnlCC4.Visible = False


                    'Right justify the right column #1
                    pnlCCR.Visible = True

                    ' flpCashColumns is refreshed after each group of visibility changes, so the
                    ' flow layout repaints as columns appear or vanish.
                    Me.flpCashColumns.Refresh()

                    'Hide cash column #3
                    tbCCt3.Visible = False
                    pnlCC3.Visible = False

                    Me.flpCashColumns.Refresh()

                    'Hide cash column #2
                    tbCCt2.Visible = False
                    pnlCC2.Visible = False
                    Me.flpCashColumns.Refresh()
                Case 2
                    'Left justify text box column #1
                    pnlCCL.Visible = True
                    tbCCt1.Visible = True

                    'Hide cash column #4
                    tbCCt4.Visible = False
                    pnlCC4.Visible = False

                    'Left Justify the right column #1

                    pnlCCR.Visible = True
                    Me.flpCashColumns.Refresh()

                    'Hide cash column #3
                    tbCCt3.Visible = False
                    pnlCC3.Visible = False

                    Me.flpCashColumns.Refresh()

                    'Show cash column #2
                    tbCCt2.Visible = True
                    pnlCC2.Visible = True

                    Me.flpCashColumns.Refresh()

                Case 3
                    'Left justify text box column #1
                    'Show column #1 right

                    pnlCCL.Visible = True
                    tbCCt1.Visible = True

                    'Hide cash column #4
                    tbCCt4.Visible = False
                    pnlCC4.Visible = False

                    'Left Justify the right column #1

                    pnlCCR.Visible = True
                    Me.flpCashColumns.Refresh()

                    'Show cash column #3
                    tbCCt3.Visible = True
                    pnlCC3.Visible = True
                    Me.flpCashColumns.Refresh()

                    'Show cash column #2
                    tbCCt2.Visible = True
                    pnlCC2.Visible = True
                    Me.flpCashColumns.Refresh()

                Case 4
                    'Left justify text box column #1
                    'Show column #1 right

                    pnlCCL.Visible = True
                    tbCCt1.Visible = True

                    'Show cash column #4
                    tbCCt4.Visible = True
                    pnlCC4.Visible = True

                    'Left Justify the right column #1

                    pnlCCR.Visible = True
                    Me.flpCashColumns.Refresh()

                    'Show cash column #3
                    tbCCt3.Visible = True
                    pnlCC3.Visible = True
                    Me.flpCashColumns.Refresh()

                    'Show cash column #2
                    tbCCt2.Visible = True
                    pnlCC2.Visible = True
                    Me.flpCashColumns.Refresh()
            End Select

            ' The stored count is the adjusted one, so a request for 0 is saved as 1.
            If _suppressBackendUpdate = False Then _pageManger.NumberOfCashColumns = intNumOfColumns
        End If

    End Sub

    ''' <summary>
    ''' Chooses the count from the sender's Name through late binding, because sender is typed
    ''' Object. Renaming a button in the designer makes it match no Case, and the click then does
    ''' nothing.
    ''' </summary>
    Private Sub btnColumn_Click(sender As Object, e As EventArgs) Handles btn1Column.Click, btn2Column.Click, btn3Column.Click, btn4Column.Click

        'Designates the number of cash columns in the page manager (adds extra cash columns).
        Select Case sender.name
            Case "btn1Column"
                CashColumnUpdate(1)
            Case "btn2Column"
                CashColumnUpdate(2)
            Case "btn3Column"
                CashColumnUpdate(3)
            Case "btn4Column"
                CashColumnUpdate(4)
        End Select

    End Sub

    ''' <summary>
    ''' The numeric input's value is passed straight through as the cash column width in
    ''' centimetres.
    ''' </summary>
    Private Sub dblInpCashColumnWidth_ValueChanged(sender As Object, e As EventArgs) Handles dblInpCashColumnWidth.ValueChanged
        If _pageManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
            _pageManger.WidthOfCashColumnInCM = dblInpCashColumnWidth.Value
    End Sub

    ''' <summary>
    ''' Title indexes are zero-based: tbCCt1 sets title 0 and tbCCt4 sets title 3. The text is read
    ''' from sender by late binding, so each box updates only its own title.
    ''' </summary>
    Private Sub tbCCtitle_TextChanged(sender As Object, e As EventArgs) Handles tbCCt1.TextChanged, tbCCt2.TextChanged, tbCCt3.TextChanged, tbCCt4.TextChanged

        ' Cash Columns settings manager
        If _pageManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then
            Select Case sender.name
                Case "tbCCt1"
                    _pageManger.SetCashColumnTitle(0, sender.text)
                Case "tbCCt2"
                    _pageManger.SetCashColumnTitle(1, sender.text)
                Case "tbCCt3"
                    _pageManger.SetCashColumnTitle(2, sender.text)
                Case "tbCCt4"
                    _pageManger.SetCashColumnTitle(3, sender.text)
            End Select
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets the option panels and the publish button's text and image from the sender's Name. The
    ''' dropdown's own caption is always copied from the sender's Text after the Select.
    ''' </summary>
    Private Sub btnOutputFormat_Click(sender As Object, e As EventArgs) Handles btnOutputFormatOther.Click,
                                                                                btnOutputFormatPDF.Click,
                                                                                btnOutputFormatPrint.Click


        Select Case sender.Name
            Case "btnOutputFormatOnScreen"
                flpOnScreen.Visible = True
                flpOptionsPDFPrint.Visible = False
                btnOutputFormat.Image = My.Resources.on_screen_button_16x16
                btnPublish.Text = "Generate report"
                btnPublish.Image = My.Resources.on_screen_button

            ' PDF shows the shared PDF/print options and re-shows the PDF-only panel
            ' hidden by Print.
            Case "btnOutputFormatPDF"
                flpOnScreen.Visible = False
                flpOptionsPDFPrint.Visible = True
                flpOptionsPDFOnly.Visible = True
                btnOutputFormat.Image = My.Resources.pdf_icon_16x16
                btnPublish.Text = "Create PDF"
                btnPublish.Image = My.Resources.pdf_icon

            ' Print hides the PDF-only panel but leaves flpOptionsPDFPrint as the previous choice
            ' left it.
            Case "btnOutputFormatPrint"
                flpOnScreen.Visible = False
                btnOutputFormat.Image = My.Resources.print_button_16x16
                flpOptionsPDFOnly.Visible = False
                btnPublish.Text = "Print"
                btnPublish.Image = My.Resources.print_button

            ' Other changes only the dropdown icon. The panels and the publish button keep their
            ' previous state.
            Case "btnOutputFormatOther"
                btnOutputFormat.Image = My.Resources.other_formats_button_16x16

        End Select

        'shared functions
        btnOutputFormat.Text = sender.Text
    End Sub

    Private Sub cbSectionsBreakOnNewPage_CheckedChanged(sender As Object, e As EventArgs) Handles cbSectionsBreakOnNewPage.CheckedChanged
        If _pageManger IsNot Nothing AndAlso _suppressBackendUpdate = False Then _
       _pageManger.StartSectionsOnNewPage = cbSectionsBreakOnNewPage.Checked
    End Sub

    ''' <summary>
    ''' Disables the publish button and shows a wait cursor for the whole export, then restores both
    ''' once Publish returns or fails.
    ''' </summary>
    Private Sub ExportPublishType(exportRoute As ExportType)
        Me.PublishButtonState(False)

        ' ToTitleCase uses the application culture and capitalises each word. For example,
        ' "specification report" becomes "Specification Report", while words already in all
        ' capitals are left as they are.
        Dim reportName As String = My.Application.Culture.TextInfo.ToTitleCase(btnReportCurrent.Text)

        AutosDictionary.SetValue("ReportTitle", reportName)


        'save print settings to the AutosDictionary
        PersistanceManager.SavePrintSettings()

        Me.Cursor = Cursors.WaitCursor
        ' The exporter runs synchronously on the UI thread. The cursor and button are restored
        ' after it returns or fails.
        Try
            ' Exceptions from Publish are not caught here. Finally restores the cursor and the
            ' publish button, and then the exception carries on to the caller of the click
            ' handler.
            _publishManager.Publish(PublishingManager.PublishType.Export, Nothing, exportRoute)



        Finally
            Me.Cursor = Cursors.Default
            Me.PublishButtonState(True)
        End Try



    End Sub

    ''' <summary>
    ''' Each export button only chooses an ExportType for ExportPublishType. This button and btnWord
    ''' both select Docx.
    ''' </summary>
    Private Sub btnExportButton_Click(sender As Object, e As EventArgs) Handles btnExportButton.Click
        ExportPublishType(ExportType.Docx)
    End Sub

    Private Sub btnWord_Click(sender As Object, e As EventArgs) Handles btnWord.Click
        ExportPublishType(ExportType.Docx)
    End Sub

    Private Sub btnCobie_Click(sender As Object, e As EventArgs) Handles btnCobie.Click
        ExportPublishType(ExportType.COBIE)
    End Sub

    Private Sub btnSchedules_Click(sender As Object, e As EventArgs) Handles btnSchedules.Click
        ExportPublishType(ExportType.ScheduleCSV)
    End Sub

    Private Sub btnClausesRTF_Click(sender As Object, e As EventArgs) Handles btnClausesRTF.Click
        ExportPublishType(ExportType.RTF)
    End Sub

    Private Sub btnClausesCSV_Click(sender As Object, e As EventArgs) Handles btnClausesCSV.Click
        ExportPublishType(ExportType.CSV)
    End Sub

    Private Sub btnAutodeskRevit_Click(sender As Object, e As EventArgs) Handles btnAutodeskRevit.Click
        ExportPublishType(ExportType.AutoDeskRevit)
    End Sub

    Private Sub btnAutoCAD_Click(sender As Object, e As EventArgs) Handles btnAutoCAD.Click
        ExportPublishType(ExportType.AutoDeskCAD)
    End Sub

    Private Sub btnBently_Click(sender As Object, e As EventArgs) Handles btnBently.Click
        ExportPublishType(ExportType.Bentley)
    End Sub

    ''' <summary>
    ''' The Vectorworks button uses the Nemetschek export route.
    ''' </summary>
    Private Sub btnVectorworks_Click(sender As Object, e As EventArgs) Handles btnVectorworks.Click
        ExportPublishType(ExportType.Nemetschek)
    End Sub

    ''' <summary>
    ''' The cost tracking button uses the CostTracking route, which ends the set of export buttons.
    ''' </summary>
    Private Sub btnQUAVOVEXCostTracking_Click(sender As Object, e As EventArgs) Handles btnQUAVOVEXCostTracking.Click
        ExportPublishType(ExportType.CostTracking)
    End Sub

End Class
