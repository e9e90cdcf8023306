' Drives the report-content backstage: report preset buttons, section checkboxes, spec sub-section
' filters and appendix options all write their state into _contentManger, and saved custom reports
' are loaded, flagged, saved and removed through PersistanceManager.SharedManager. A preset click
' sets the four section checkboxes and the list of included spec sub-sections. The checkbox
' handlers then push each change to the manager, call ChooseReportButton to work out which preset
' the current state matches, and call UpdateQuickRefText to refresh the title label.
' _suppressBackendUpdate must be set around any code that changes checkboxes itself, so that the
' handlers do not write back or edit the sub-section list. _isUserReport and _checkedCustomReport
' together record whether a saved custom report is the active one.
Imports DorvaBex.DataObjects
Imports DorvaBex

Partial Public Class ucPublishBackstage
    Inherits System.Windows.Forms.UserControl

#Region "Report Builder Menu"

    ''' <summary>
    ''' Clears the check mark on every button in the report dropdown, then tells the persistence
    ''' manager that the remembered custom report is no longer the selected one. It does not reset
    ''' _checkedCustomReport; callers assign that field afterwards.
    ''' </summary>
    Private Sub UncheckReportMenu()
        ' We could probably implement a check that only unchecks, but how likely are we to exceed 20 custom reports in the same session?
        For Each obj In Me.btnReportCurrent.SubItems
            ' Items in SubItems that are not ButtonItem have no Checked state to clear, so they
            ' are skipped.
            If TypeOf obj Is DevComponents.DotNetBar.ButtonItem Then
                CType(obj, DevComponents.DotNetBar.ButtonItem).Checked = False
            End If
        Next

        ' Runs only when a custom report was active, using the ReportID held in that button's Tag.
        If Not IsNothing(_checkedCustomReport) Then
            PersistanceManager.SharedManager.UpdateCustomReport(_checkedCustomReport.Tag.ReportID, False)
        End If
    End Sub

    ''' <summary>
    ''' sender is typed Object, so Checked, Name, Tag and Text are resolved by late binding at run
    ''' time. Built-in presets are matched by button name; any other button is taken to be a saved
    ''' custom report.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As EventArgs)
        UncheckReportMenu()

        sender.Checked = True
        Dim includeClauseFilters As Boolean = True

        Dim filteredSubSections As New List(Of String)

        Select Case sender.Name
            Case "btnReportQUAVOVEXProjMan"
                ' Setting these checkboxes fires their CheckedChanged handlers when the value
                ' actually changes. Those handlers write the section flags to the manager unless
                ' suppressed. For this preset and the general description preset,
                ' filteredSubSections stays empty, so the spec sub-section list is cleared further
                ' down.
                Me.cbBFIncludeGeneralDescription.Checked = False
                Me.cbBFIncludeSpecData.Checked = False
                Me.cbBFIncludeProjectManagement.Checked = True
                Me.cbBFIncludeSchedules.Checked = False

            Case "btnReportQUAVOVEXGeneralDescription"

                Me.cbBFIncludeGeneralDescription.Checked = True
                Me.cbBFIncludeSpecData.Checked = False
                Me.cbBFIncludeProjectManagement.Checked = False
                Me.cbBFIncludeSchedules.Checked = False

            Case "btnReportQUAVOVEXPerformanceSpec"
                Me.cbBFIncludeGeneralDescription.Checked = False
                Me.cbBFIncludeSpecData.Checked = True
                Me.cbBFIncludeProjectManagement.Checked = False
                Me.cbBFIncludeSchedules.Checked = False


                ' This preset keeps four spec sub-sections. ChooseReportButton recognises it by a
                ' count of four with the outline, performance and completion boxes checked.
                filteredSubSections.Add("System outline")
                filteredSubSections.Add("System performance")
                filteredSubSections.Add("System completion")
                filteredSubSections.Add("System facility management")

            Case "btnReportQUAVOVEXFullSpec"

                Me.cbBFIncludeGeneralDescription.Checked = False
                Me.cbBFIncludeSpecData.Checked = True
                Me.cbBFIncludeProjectManagement.Checked = False
                Me.cbBFIncludeSchedules.Checked = False

                ' All seven known headings are listed here. ChooseReportButton treats a count of
                ' seven as the full-spec preset.
                filteredSubSections.Add("System outline")
                filteredSubSections.Add("Execution")
                filteredSubSections.Add("Custom made products")
                filteredSubSections.Add("System performance")
                filteredSubSections.Add("Products")
                filteredSubSections.Add("System completion")
                filteredSubSections.Add("System facility management")

            Case Else
                ' Custom report path. It marks the report as user-defined, remembers its button,
                ' loads the stored settings from the Tag, flags the report as selected and
                ' refreshes the controls from the loaded state. It then exits before the built-in
                ' path below can reset these fields.
                Me._isUserReport = True
                Me._checkedCustomReport = sender

                PersistanceManager.SharedManager.LoadReport(sender.tag)
                PersistanceManager.SharedManager.UpdateCustomReport(sender.Tag.ReportID, True)
                ReloadCheckedValues()
                ' The flag is cleared so that later edits by the user write through to the manager
                ' again, whatever state the reload left it in.
                _suppressBackendUpdate = False
                Me.SetTextToDropDown(sender.Text)
                Me.UpdateQuickRefText()
                Exit Sub
        End Select

        Me.SetTextToDropDown(sender.Text)
        Me._isUserReport = False
        Me._checkedCustomReport = Nothing
        ' Suppression keeps the sub-section checkbox handler from adding or removing headings one
        ' by one while UpdateClauseGroupCBs re-syncs the boxes. It also keeps section handlers
        ' from writing back during that sync.
        Me._suppressBackendUpdate = True
        If includeClauseFilters Then
            ' Replaces the included sub-section list with the preset's list. For example, the
            ' performance preset yields four headings and so four checked sub-section boxes.
            UpdateListOfSubHeadings(filteredSubSections)
            UpdateClauseGroupCBs()
        End If

        Me._suppressBackendUpdate = False

        ' The checkbox handlers fired above each call ChooseReportButton, which may have checked a
        ' different menu entry or none. Repeating this leaves only the clicked preset checked.
        UncheckReportMenu()
        sender.Checked = True

        UpdateQuickRefText()
    End Sub

    ''' <summary>
    ''' The title label is refreshed only when not suppressed and when the publish manager does not
    ''' report that setup is needed. The dropdown's tooltip is preferred, and its text is used when
    ''' the tooltip is empty.
    ''' </summary>
    Private Sub UpdateQuickRefText()
        If Not _suppressBackendUpdate AndAlso Not _publishManager.ReportNeedsSetup Then
            If String.IsNullOrEmpty(Me.btnReportCurrent.Tooltip) Then
                Me.lblReportTitle.Text = btnReportCurrent.Text
            Else
                Me.lblReportTitle.Text = btnReportCurrent.Tooltip
            End If
        End If
    End Sub

    ''' <summary>
    ''' Infers which built-in preset matches the current checkbox state, so that manual edits still
    ''' show a preset name when they happen to equal one. Exactly one section checked selects the
    ''' matching preset. Spec data alone needs a sub-section check, and anything else is labelled
    ''' "Custom report". While a user report is active, the saved report's name is kept.
    ''' </summary>
    Private Sub ChooseReportButton()
        If Not _isUserReport Then
            UncheckReportMenu()

            If Me.cbBFIncludeProjectManagement.Checked AndAlso
                Not Me.cbBFIncludeGeneralDescription.Checked AndAlso
                Not Me.cbBFIncludeSpecData.Checked AndAlso
                Not Me.cbBFIncludeSchedules.Checked Then

                SetTextToDropDown(Me.btnReportQUAVOVEXProjMan.Text)
                btnReportQUAVOVEXProjMan.Checked = True

            ElseIf Me.cbBFIncludeGeneralDescription.Checked AndAlso
                Not Me.cbBFIncludeProjectManagement.Checked AndAlso
                Not Me.cbBFIncludeSpecData.Checked AndAlso
                Not Me.cbBFIncludeSchedules.Checked Then
                SetTextToDropDown(Me.btnReportQUAVOVEXGeneralDescription.Text)
                btnReportQUAVOVEXGeneralDescription.Checked = True

            ElseIf Not Me.cbBFIncludeGeneralDescription.Checked AndAlso
                    Not Me.cbBFIncludeProjectManagement.Checked AndAlso
                    Me.cbBFIncludeSpecData.Checked AndAlso
                    Not Me.cbBFIncludeSchedules.Checked Then

                ' Seven is the number of headings UpdateClauseGroupCBs knows, so this means every
                ' spec sub-section is included. With four headings, the performance preset also
                ' needs the outline, performance and completion boxes checked. For example, the
                ' four headings outline, performance, completion and products match it.
                If Me._contentManger.ListOfIncludedSubSections.Count = 7 Then

                    SetTextToDropDown(Me.btnReportQUAVOVEXFullSpec.Text)
                    btnReportQUAVOVEXFullSpec.Checked = True
                    Exit Sub
                ElseIf Me._contentManger.ListOfIncludedSubSections.Count = 4 AndAlso
                        Me.cbBFSpecDataOutline.Checked AndAlso
                        Me.cbBFSpecDataPerformance.Checked AndAlso
                        Me.cbBFSpecDataSystemCompletion.Checked Then

                    SetTextToDropDown(Me.btnReportQUAVOVEXPerformanceSpec.Text)
                    btnReportQUAVOVEXPerformanceSpec.Checked = True
                    Exit Sub

                End If
                ' Spec data alone but with another sub-section mix. Since UncheckReportMenu
                ' already ran, no menu entry stays checked.
                SetTextToDropDown("Custom report")
            Else
                SetTextToDropDown("Custom report")
            End If

        Else
            ' Relies on _checkedCustomReport being set whenever _isUserReport is True, as the
            ' custom branch of btnReport_Click does.
            SetTextToDropDown(Me._checkedCustomReport.Text)
        End If
    End Sub

    ''' <summary>
    ''' Saves the current settings into the active custom report, identified by the ReportID in its
    ''' button's Tag, with the same True argument used when that report is selected.
    ''' </summary>
    Private Sub CustomReportSaveBtn_Click(sender As Object, e As EventArgs) Handles btnCustomReportSave.Click

        PersistanceManager.SharedManager.UpdateCustomReport(_checkedCustomReport.Tag.ReportID, True)

    End Sub

    ''' <summary>
    ''' Recomputed each time the dropdown opens. Delete is available whenever a custom report is
    ''' active. Save is enabled only when the persistence manager reports that the current state
    ''' differs from the stored report.
    ''' </summary>
    Private Sub btnReportCurrent_PopupOpen(sender As Object, e As EventArgs) Handles btnReportCurrent.PopupOpen
        If Not Me._isUserReport AndAlso IsNothing(Me._checkedCustomReport) Then
            Me.btnCustomReportSave.Enabled = False
            Me.btnCustomReportDelete.Enabled = False
        Else
            Me.btnCustomReportDelete.Enabled = True
            Dim show = False
            If PersistanceManager.SharedManager.IsCurrentStateDifferentFrom(Me._checkedCustomReport.Tag) Then
                show = True
            End If

            Me.btnCustomReportSave.Enabled = show
        End If

    End Sub

    ''' <summary>
    ''' Removes the active custom report's stored entry and then rebuilds the custom report menu
    ''' items.
    ''' </summary>
    Private Sub btnCustomReportDelete_Click(sender As Object, e As EventArgs) Handles btnCustomReportDelete.Click
        PersistanceManager.SharedManager.RemoveCustomReport(Me._checkedCustomReport.Tag)

        ReloadUserReports()
    End Sub

#End Region

#Region "Project Manegement Options"

    ''' <summary>
    ''' The All/Selection radios and the panel follow the section checkbox even while suppressed, so
    ''' the form stays consistent during preset application. Only the manager write is skipped.
    ''' </summary>
    Private Sub cbBFIncludeProjectManagement_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFIncludeProjectManagement.CheckedChanged
        ' Does nothing until a content manager is attached.
        If Not Me._contentManger Is Nothing Then
            Me.rbBFProjManAll.Enabled = cbBFIncludeProjectManagement.Checked
            Me.rbBFProjManSelection.Enabled = cbBFIncludeProjectManagement.Checked
            Me.pnlBFProjManSelection.Enabled = cbBFIncludeProjectManagement.Checked
            If Not _suppressBackendUpdate Then Me._contentManger.ProjectManagementIncluded = cbBFIncludeProjectManagement.Checked

            ChooseReportButton()
            UpdateQuickRefText()
        End If
    End Sub

    ''' <summary>
    ''' The label reads ProjectManagementBySelection back from the manager rather than from the
    ''' radio. For example, three selected GUIDs in selection mode show "3 sections selected", while
    ''' in All mode it shows "All sections selected".
    ''' </summary>
    Private Sub rbBFProjManSelection_CheckedChanged(sender As Object, e As EventArgs) Handles rbBFProjManSelection.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.ProjectManagementBySelection = rbBFProjManSelection.Checked
            Me.pnlBFProjManSelection.Visible = rbBFProjManSelection.Checked
            Me.btnBFProjManSelection.Enabled = rbBFProjManSelection.Checked

            lblBFProjManSelectionDescription.Text = Me._contentManger.ProjectManagementSelectedGUIDs.Count & " sections selected"
            If Not _contentManger.ProjectManagementBySelection Then lblBFProjManSelectionDescription.Text = "All sections selected"

            UpdateQuickRefText()
        End If
    End Sub

    Private Sub btnBFProjManSelection_Click(sender As Object, e As EventArgs) Handles btnBFProjManSelection.Click
        If Not Me._contentManger Is Nothing Then
            ' The selection is edited through the publish manager, so the label is rebuilt from
            ' the manager's GUID list once the call returns.
            _publishManager.ShowSelectContents(frmSelectContent.SelectedContentType.ProjMan)
            lblBFProjManSelectionDescription.Text = Me._contentManger.ProjectManagementSelectedGUIDs.Count & " sections selected"
            If Not _contentManger.ProjectManagementBySelection Then lblBFProjManSelectionDescription.Text = "All sections selected"

            UpdateQuickRefText()
        End If
    End Sub
#End Region

#Region "General Description Options"
    ''' <summary>
    ''' Same pattern as the project management section: enable the sub-options, write the flag
    ''' unless suppressed, then re-infer the preset and refresh the title.
    ''' </summary>
    Private Sub cbBFIncludeGeneralDescription_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFIncludeGeneralDescription.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            Me.rbBFGenDesAll.Enabled = cbBFIncludeGeneralDescription.Checked
            Me.rbBFGenDesSelection.Enabled = cbBFIncludeGeneralDescription.Checked
            Me.pnlBFGenDesSelection.Enabled = cbBFIncludeGeneralDescription.Checked
            If Not _suppressBackendUpdate Then Me._contentManger.OutlineSpecIncluded = cbBFIncludeGeneralDescription.Checked

            ChooseReportButton()
            UpdateQuickRefText()
        End If
    End Sub


    Private Sub rbBFGenDesSelection_CheckedChanged(sender As Object, e As EventArgs) Handles rbBFGenDesSelection.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.OutlineSpecBySelection = rbBFGenDesSelection.Checked
            Me.pnlBFGenDesSelection.Visible = rbBFGenDesSelection.Checked
            Me.btnBFGenDesSelection.Enabled = rbBFGenDesSelection.Checked

            ' When spec data is also in selection mode and no outline systems are chosen yet, the
            ' outline selection is seeded from the spec selection so both start from the same
            ' systems. This assignment happens even while _suppressBackendUpdate is set.
            If rbBFSpecDataSelection.Checked AndAlso Me._contentManger.OutlineSpecSelectedGUIDs.Any = False Then
                Me._contentManger.OutlineSpecSelectedGUIDs = Me._contentManger.SpecifactionSelectedGUIDs
            End If

            lblBFGenDesSelectionDescription.Text = Me._contentManger.OutlineSpecSelectedGUIDs.Count & " systems selected"
            If Not _contentManger.OutlineSpecBySelection Then lblBFGenDesSelectionDescription.Text = "All systems selected"

            UpdateQuickRefText()
        End If
    End Sub

    Private Sub btnBFGenDesSelection_Click(sender As Object, e As EventArgs) Handles btnBFGenDesSelection.Click
        If Not Me._contentManger Is Nothing Then
            ' Re-reads the outline GUID count after the selection call, so the label matches
            ' whatever was chosen there.
            _publishManager.ShowSelectContents(frmSelectContent.SelectedContentType.Outline)
            lblBFGenDesSelectionDescription.Text = Me._contentManger.OutlineSpecSelectedGUIDs.Count & " systems selected"
            If Not _contentManger.OutlineSpecBySelection Then lblBFGenDesSelectionDescription.Text = "All systems selected"

            UpdateQuickRefText()
        End If
    End Sub

#End Region

#Region "Specification Data Options"

    ''' <summary>
    ''' Enabling spec data with an empty sub-section list seeds it with "System outline", so the
    ''' section is never included with no headings. Disabling it empties the list. Either way the
    ''' sub-section boxes are then re-synced from the list.
    ''' </summary>
    Private Sub cbBFIncludeSpecData_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFIncludeSpecData.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.SpecificationIncluded = cbBFIncludeSpecData.Checked

            Me.rbBFSpecDataAll.Enabled = cbBFIncludeSpecData.Checked
            Me.rbBFSpecDataSelection.Enabled = cbBFIncludeSpecData.Checked
            Me.pnlBFSpecDataSelection.Enabled = cbBFIncludeSpecData.Checked

            ' Suppressed so that the box changes made by UpdateClauseGroupCBs do not feed back
            ' into the list. The flag is reset to False afterwards rather than restored, so this
            ' handler should not run inside another suppressed block that expects the flag to stay
            ' set.
            Me._suppressBackendUpdate = True
            If cbBFIncludeSpecData.Checked Then
                If Me._contentManger.ListOfIncludedSubSections.Any = False Then
                    UpdateListOfSubHeadings("System outline", True)
                End If

                UpdateClauseGroupCBs()

            Else
                UpdateListOfSubHeadings(New List(Of String))
                UpdateClauseGroupCBs()
            End If
            Me._suppressBackendUpdate = False

            ChooseReportButton()
            UpdateQuickRefText()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the general description selection handler for spec data, including the seeding of an
    ''' empty spec selection from the outline selection below.
    ''' </summary>
    Private Sub rbBFSpecDataSelection_CheckedChanged(sender As Object, e As EventArgs) Handles rbBFSpecDataSelection.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.SpecificationBySelection = Me.rbBFSpecDataSelection.Checked
            ' Suffix appended to the count, giving for example "5 selections".
            Dim gTerm As String = " selections"
            Me.pnlBFSpecDataSelection.Visible = rbBFSpecDataSelection.Checked

            ' When general description is in selection mode and no spec systems are chosen yet,
            ' the spec selection is seeded from the outline selection. This write is not guarded
            ' by _suppressBackendUpdate.
            If rbBFGenDesSelection.Checked AndAlso Me._contentManger.SpecifactionSelectedGUIDs.Any = False Then
                Me._contentManger.SpecifactionSelectedGUIDs = Me._contentManger.OutlineSpecSelectedGUIDs
            End If

            btnBFSpecDataSelectionEdit.Enabled = rbBFSpecDataSelection.Checked
            lblBFSpecDataSelectionDetails.Text = Me._contentManger.SpecifactionSelectedGUIDs.Count & gTerm
            If Not _contentManger.SpecificationBySelection Then lblBFSpecDataSelectionDetails.Text = "All selected"

            UpdateQuickRefText()
        End If
    End Sub

    Private Sub btnBFSpecDataSelectionEdit_Click(sender As Object, e As EventArgs) Handles btnBFSpecDataSelectionEdit.Click
        If Not Me._contentManger Is Nothing Then
            ' The spec selection is edited through the publish manager; afterwards the label shows
            ' the new count, or "All selected" when not in selection mode.
            _publishManager.ShowSelectContents(frmSelectContent.SelectedContentType.Spec)
            Dim gTerm As String = " selections"
            lblBFSpecDataSelectionDetails.Text = Me._contentManger.SpecifactionSelectedGUIDs.Count & gTerm
            If Not _contentManger.SpecificationBySelection Then lblBFSpecDataSelectionDetails.Text = "All selected"

            UpdateQuickRefText()
        End If
    End Sub
#End Region

#Region "Schedule Options"
    ''' <summary>
    ''' Schedules have no sub-section filters, so only the flag, the sub-option enabling and the
    ''' preset and title refresh apply.
    ''' </summary>
    Private Sub cbBFIncludeSchedules_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFIncludeSchedules.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.SchedulesIncluded = cbBFIncludeSchedules.Checked

            Me.rbBFSchedulesAll.Enabled = cbBFIncludeSchedules.Checked
            Me.rbBFSchedulesSelection.Enabled = cbBFIncludeSchedules.Checked
            Me.pnlBFSchedulesSelection.Enabled = cbBFIncludeSchedules.Checked

            ChooseReportButton()
            UpdateQuickRefText()
        End If
    End Sub

    ''' <summary>
    ''' Shows the schedule picker only in selection mode. The label counts schedule GUIDs from the
    ''' manager, or reads "All schedules selected".
    ''' </summary>
    Private Sub rbBFSchedulesSelection_CheckedChanged(sender As Object, e As EventArgs) Handles rbBFSchedulesSelection.CheckedChanged
        If Not Me._contentManger Is Nothing Then
            If Not _suppressBackendUpdate Then Me._contentManger.SchedulesBySelection = Me.rbBFSchedulesSelection.Checked
            Me.pnlBFSchedulesSelection.Visible = rbBFSchedulesSelection.Checked
            btnBFSchedulesSelection.Enabled = rbBFSchedulesSelection.Checked

            lblBFSchedulesSelectionDescription.Text = Me._contentManger.SchedulesSelectedGUIDs.Count & " schedules selected"
            If Not _contentManger.SchedulesBySelection Then lblBFSchedulesSelectionDescription.Text = "All schedules selected"

            UpdateQuickRefText()
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the schedule GUID count after the selection call so the label reflects the new
    ''' choice.
    ''' </summary>
    Private Sub btnBFSchedulesSelection_Click(sender As Object, e As EventArgs) Handles btnBFSchedulesSelection.Click
        If Not Me._contentManger Is Nothing Then
            _publishManager.ShowSelectContents(frmSelectContent.SelectedContentType.Schedule)

            lblBFSchedulesSelectionDescription.Text = Me._contentManger.SchedulesSelectedGUIDs.Count & " schedules selected"
            If Not _contentManger.SchedulesBySelection Then lblBFSchedulesSelectionDescription.Text = "All schedules selected"

            UpdateQuickRefText()
        End If
    End Sub
#End Region

#Region "Specification Data Filters"

    ''' <summary>
    ''' One handler for all seven sub-section boxes. It maps each box's name to its heading text. It
    ''' is skipped while suppressed, so the programmatic sync in UpdateClauseGroupCBs never alters
    ''' the list.
    ''' </summary>
    Private Sub cbBFSpecDataSubSections_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        cbBFSpecDataSystemFacilityManagement.CheckedChanged, cbBFSpecDataSystemCompletion.CheckedChanged,
        cbBFSpecDataProduct.CheckedChanged, cbBFSpecDataPerformance.CheckedChanged, cbBFSpecDataOutline.CheckedChanged,
        cbBFSpecDataFabrication.CheckedChanged, cbBFSpecDataExecution.CheckedChanged

        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then

            Dim subHeading As String = ""

            Select Case sender.Name
                Case "cbBFSpecDataOutline"
                    subHeading = "System outline"
                Case "cbBFSpecDataExecution"
                    subHeading = "Execution"
                Case "cbBFSpecDataFabrication"
                    subHeading = "Custom made products"
                Case "cbBFSpecDataPerformance"
                    subHeading = "System performance"
                Case "cbBFSpecDataProduct"
                    subHeading = "Products"
                Case "cbBFSpecDataSystemCompletion"
                    subHeading = "System completion"
                Case "cbBFSpecDataSystemFacilityManagement"
                    subHeading = "System facility management"
            End Select

            ' Names outside the seven above leave subHeading empty and change nothing.
            If subHeading <> "" Then

                ' The heading is added before spec data is switched on. That handler then finds a
                ' non-empty list and does not inject "System outline". For example, checking
                ' Products alone leaves the list as ["Products"].
                UpdateListOfSubHeadings(subHeading, sender.Checked)
                If sender.checked = True Then
                    If Not cbBFIncludeSpecData.Checked Then cbBFIncludeSpecData.Checked = True
                End If
                ' Runs after the list change so the counts it tests include this heading.
                ' Unchecking the last box leaves spec data checked with an empty list.
                ChooseReportButton()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole included list. Nothing is ignored and leaves the current list in place.
    ''' </summary>
    Private Sub UpdateListOfSubHeadings(strList As List(Of String))
        If Not strList Is Nothing Then
            Me._contentManger.ListOfIncludedSubSections = strList
        End If
    End Sub
    ''' <summary>
    ''' Adds a heading only if absent, and removes it only if present, so the list holds no
    ''' duplicates and the seven and four counts in ChooseReportButton stay meaningful. For example,
    ''' adding "Products" twice leaves one entry.
    ''' </summary>
    Private Sub UpdateListOfSubHeadings(strSingleItem As String, bAddtoList As Boolean)
        If bAddtoList Then
            If Not Me._contentManger.ListOfIncludedSubSections.Contains(strSingleItem) Then Me._contentManger.ListOfIncludedSubSections.Add(strSingleItem)

        Else
            If Me._contentManger.ListOfIncludedSubSections.Contains(strSingleItem) Then Me._contentManger.ListOfIncludedSubSections.Remove(strSingleItem)

        End If
    End Sub
    ''' <summary>
    ''' Both callers set _suppressBackendUpdate first. Without it, each box change here would fire
    ''' the sub-section handler and add or remove headings in the list this loop walks. Headings
    ''' that match no case are ignored.
    ''' </summary>
    Private Sub UpdateClauseGroupCBs()
        'this sets the checkboxes accordingly from the Listofsubsections
        cbBFSpecDataOutline.Checked = False
        cbBFSpecDataExecution.Checked = False
        cbBFSpecDataFabrication.Checked = False
        cbBFSpecDataPerformance.Checked = False
        cbBFSpecDataProduct.Checked = False
        cbBFSpecDataSystemCompletion.Checked = False
        cbBFSpecDataSystemFacilityManagement.Checked = False

        For Each Item In Me._contentManger.ListOfIncludedSubSections
            Select Case Item
                Case "System outline"
                    cbBFSpecDataOutline.Checked = True

                Case "Execution"
                    cbBFSpecDataExecution.Checked = True

                Case "Custom made products"
                    cbBFSpecDataFabrication.Checked = True

                Case "System performance"
                    cbBFSpecDataPerformance.Checked = True

                Case "Products"
                    cbBFSpecDataProduct.Checked = True

                Case "System completion"
                    cbBFSpecDataSystemCompletion.Checked = True

                Case "System facility management"
                    cbBFSpecDataSystemFacilityManagement.Checked = True

            End Select
        Next

    End Sub
#End Region

#Region "Appendix Options"

    ''' <summary>
    ''' Each appendix box writes its own flag only when not suppressed. Checking any one of them
    ''' turns IncludeAppendices on, but unchecking leaves IncludeAppendices as it was.
    ''' </summary>
    Private Sub cbBFAppendContractItemsReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendContractItemsReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeContractorsReport = cbBFAppendContractItemsReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the other appendix boxes: its own flag, and checking turns IncludeAppendices
    ''' on.
    ''' </summary>
    Private Sub cbBFAppendRefDocs_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendRefDocs.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeExternalRefrencesReport = cbBFAppendRefDocs.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule: writes its own report flag, and checking it also turns appendices on.
    ''' </summary>
    Private Sub cbBFAppendDocDrawReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendDocDrawReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeDocsAndDrawingsReport = cbBFAppendDocDrawReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule applied to the user notes appendix.
    ''' </summary>
    Private Sub cbBFAppendUserNoteReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendUserNoteReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeUserNotesReport = cbBFAppendUserNoteReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule applied to the manufacturers appendix.
    ''' </summary>
    Private Sub cbBFAppendManufReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendManufReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeManufacturersReport = cbBFAppendManufReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule applied to the special values appendix.
    ''' </summary>
    Private Sub cbBFAppendSpecialValuesReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFAppendSpecialValuesReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeSpecialValuesReport = cbBFAppendSpecialValuesReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule applied to the empty values appendix.
    ''' </summary>
    Private Sub cbBFEmptyValuesReport_CheckedChanged(sender As Object, e As EventArgs) Handles cbBFEmptyValuesReport.CheckedChanged
        If Not Me._contentManger Is Nothing AndAlso Not _suppressBackendUpdate Then
            Me._contentManger.IncludeEmptyValuesReport = cbBFEmptyValuesReport.Checked
            If sender.Checked Then Me._contentManger.IncludeAppendices = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shared handler for both ordering items, told apart by reference. Clause numbering options
    ''' are enabled only when the specification is ordered by system. The dropdown copies the
    ''' clicked item's text and image so it shows the current choice.
    ''' </summary>
    Private Sub btnBFStructureBy_Click(sender As Object, e As EventArgs) Handles btnBFStructureBySystem.Click, btnBFStructureByWorkSections.Click

        If Not Me._contentManger Is Nothing Then
            If (sender Is Me.btnBFStructureBySystem) Then
                Me._contentManger.SpecificationOrderedBySystem = True
                pnlClauseNumbers.Enabled = True
            Else
                Me._contentManger.SpecificationOrderedBySystem = False
                pnlClauseNumbers.Enabled = False

            End If

            Me.btnBFStructureBy.Text = sender.text
            Me.btnBFStructureBy.Image = sender.image
        End If
    End Sub

    ''' <summary>
    ''' Maps the tab keys raised by the revisions control to the publish tabs. An unknown key leaves
    ''' the selected tab unchanged.
    ''' </summary>
    Private Sub UcRevisions1_ChangeTab(strTabName As String) Handles UcRevisions1.ChangeTab

        Select Case strTabName
            Case "HF"
                tcPublish.SelectedTab = tiHeaderFooter
            Case "Cover"
                tcPublish.SelectedTab = tiCoverPage
            Case "Clauses"
                tcPublish.SelectedTab = tiClauses
        End Select

    End Sub

    ''' <summary>
    ''' Forwards the revisions control's request to the publish manager, which raises it further.
    ''' </summary>
    Private Sub UcRevisions1_CreateRevisionLabel() Handles UcRevisions1.CreateRevisionLabel
        _publishManager.RaiseCreateRevisionLabel()
    End Sub
End Class
