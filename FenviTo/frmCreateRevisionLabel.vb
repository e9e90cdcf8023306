' A Windows Forms dialog that collects a milestone code, a label title, notes and an optional
' backup file path, and passes them to an injected milestone service. A Create click runs three
' checks in order: other editors, then pending saves, then field validation. It then sets the wait
' cursor and calls CreateWithProgress. The service reports back through its MilestoneCreated
' event, which runs Complete to refresh the history, clear the form and restore the controls. Two
' flags hold shared state: ShowHistory drives the collapsible history panel, and
' UpdateBackupLocation decides whether the backup path is regenerated as the user types.
Imports System.ComponentModel
Imports DorvaBex
Imports ElteNex
Imports QuataLix
Imports FenviTo.BackupUtility

Public Class frmCreateRevisionLabel
    Private m_objSpecification As Specification
    Private _saveAll As ISaveAll
    Private _performCreateMilestone As IPerformCreateMilestone
    Private _milestoneCacheProgressFactory As IMilestoneCacheProgressFactory
    Private _deleteMilestone As IDeleteMilestone
    Private _editMilestone As IEditMilestone
    ''' <summary>
    ''' Holds the state the next ToggleHistory call will switch to, not the current visibility.
    ''' Starting False makes the first toggle collapse the panel and set this to True.
    ''' </summary>
    Private _ShowHistory As Boolean = False
    ''' <summary>
    ''' While True, SetDefaultBackupLocation may overwrite the backup path. Browsing sets it False
    ''' so a chosen path survives later edits to code or label. Failed validation and completion set
    ''' it True again.
    ''' </summary>
    Private _UpdateBackupLocation As Boolean = True
    ''' <summary>
    ''' Last positive height of the history control, used to shrink and grow the form when the panel
    ''' is toggled.
    ''' </summary>
    Private _HistoryHeight As Integer

    ''' <summary>
    ''' Windows message id of WM_SETCURSOR, intercepted in WndProc.
    ''' </summary>
    Private Const WM_SETCURSOR As Integer = 32

    Public Property [ShowHistory] As Boolean
        Get
            Return _ShowHistory
        End Get
        Set(ByVal value As Boolean)
            _ShowHistory = value
        End Set
    End Property

    Public Property [UpdateBackupLocation] As Boolean
        Get
            Return _UpdateBackupLocation
        End Get
        Set(ByVal value As Boolean)
            _UpdateBackupLocation = value
        End Set
    End Property

    Public Property [HistoryHeight] As Integer
        Get
            Return _HistoryHeight
        End Get
        Set(ByVal value As Integer)
            _HistoryHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Services are stored before InitializeComponent because InitializeCustom subscribes to the
    ''' create service's event and reads the specification. The ByRef arguments are only copied into
    ''' fields.
    ''' </summary>
    Public Sub New(
            objSpecification As Specification,
            ByRef performCreateMilestone As IPerformCreateMilestone,
            editMilestone As IEditMilestone,
            deleteMilestone As IDeleteMilestone,
            ByRef saveAll As ISaveAll,
            ByRef milestoneCacheProgressFactory As IMilestoneCacheProgressFactory)

        m_objSpecification = objSpecification
        _performCreateMilestone = performCreateMilestone
        _editMilestone = editMilestone
        _deleteMilestone = deleteMilestone
        _saveAll = saveAll
        _milestoneCacheProgressFactory = milestoneCacheProgressFactory

        ' This call is required by the designer.
        InitializeComponent()
        InitializeCustom()
    End Sub

    Private Sub InitializeCustom()
        ' Completion arrives through this event, so Complete, not btnCreate_Click, restores the
        ' cursor and controls.
        AddHandler _performCreateMilestone.MilestoneCreated, AddressOf Complete

        PopulateLabelHistory()
        PopulateLabelDropDown()

        ' The history height must be captured before the first ToggleHistory, which subtracts it
        ' from the form height.
        Me.HistoryHeight = UcLabelHistory1.Height
        ' Both buttons share one position, so showing one and hiding the other looks like a single
        ' button changing state.
        btnHideHistory.Location = btnShowHistory.Location

        ToggleHistory()

        'Set the default name for the backup
        SetDefaultBackupLocation(DateTime.Now.ToString("yyyyMMdd-hhmmss"))
    End Sub

    ''' <summary>
    ''' Each guard exits silently when the user backs out. Only validation failures produce a
    ''' message. ValidateForm receives an empty strError and appends lines that each start with a
    ''' newline.
    ''' </summary>
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        If Not CheckForOtherUsers() Then Exit Sub
        If Not SaveSpecification() Then Exit Sub

        Dim strError As String = ""

        If ValidateForm(strError) Then
            Me.Cursor = Cursors.WaitCursor
            ' A fresh progress object is requested from the factory for every creation.
            Dim progress As IMilestoneCacheProgress = _milestoneCacheProgressFactory.GetInstance()
            _performCreateMilestone.CreateWithProgress(ToViewModel(), progress)
        Else

            strError = $"There was an error creating a milestone:{Environment.NewLine}{strError}"

            MessageBox.Show(strError, "Create a Milestone", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' This only rewrites the path if UpdateBackupLocation is already True. The flag is set
            ' afterwards, so a browsed path is kept for this retry.
            SetDefaultBackupLocation(DateTime.Now.ToString("yyyyMMdd-hhmmss"))
            UpdateBackupLocation = True
        End If
    End Sub

    Private Function ToViewModel() As CreateNewMilestoneViewModel
        Return New CreateNewMilestoneViewModel() With {
            .CreateBackup = chkBackup.Checked,
            .BackupLocation = txtBackupLocation.Text,
            .LabelTitle = cmbLabel.Text,
            .LabelCode = txtCode.Text,
            .LabelNotes = txtNotes.Text
        }
    End Function

    ''' <summary>
    ''' Returns True without any dialog when the job is a quick job, has no pending save items, or
    ''' has no active editors. Otherwise the save-all dialog decides.
    ''' </summary>
    Private Function SaveSpecification() As Boolean
        If m_objSpecification.IsQuickJob Then
            Return True
        End If

        If Not m_objSpecification.SaveListManager.HasSaveItems Then
            Return True
        End If

        Dim activeEditors = QuataLix.ActiveEditors.GetInstance.ActiveEditorIDs.ToArray()
        If Not activeEditors.Any() Then
            Return True
        End If

        ' The dialog lists save items gathered for every active editor id together with this
        ' specification.
        Dim saveList = New SaveDeleteDlgDTO(activeEditors, m_objSpecification).GetAllSaveItems()

        Using dlgSaveAll = New frmSaveAll(saveList, frmSaveAll.SaveAllType.LabelJobs, Nothing)
        ' Cancel aborts creation. Any other result continues, and the specification is then saved
        ' through the injected service.
        Select Case dlgSaveAll.ShowDialog
            Case DialogResult.Cancel
                Return False
        End Select

        If Not _saveAll.SaveSpecification(m_objSpecification) Then
            Return False
        End If

        ' The final answer comes from the dialog's own SaveDialogResult, so a non-Cancel close can
        ' still stop creation.
        Return CBool(dlgSaveAll.SaveDialogResult)
        End Using
    End Function

    ''' <summary>
    ''' Returns True when nobody else is editing. Otherwise the user must confirm with OK on the
    ''' warning dialog.
    ''' </summary>
    Private Function CheckForOtherUsers() As Boolean
        Dim lstMultiUserEditors = OtherUsersEditingJobHelper.GetMultiUserEditors(m_objSpecification)
        If lstMultiUserEditors.Count > 0 Then
            Using dlgOtherUsers = New frmOtherUsersEditingJob(lstMultiUserEditors, frmOtherUsersEditingJob.OthersEditingJobType.CreateMilestone)
            If dlgOtherUsers.ShowDialog() <> DialogResult.OK Then
                Return False
            End If
            End Using
        End If

        Return True
    End Function

    ''' <summary>
    ''' Success needs both a non-cancelled result and type Success. Cancelled and None show nothing.
    ''' Both failure types show a warning and leave the entered values in place for another try.
    ''' </summary>
    Private Sub Complete(result As CreateNewMilestoneResult)

        Me.Cursor = Cursors.Default

        If Not result.Cancelled AndAlso result.Type = CreateRevisionResultType.Success Then
            PopulateLabelHistory(result.NewLabelId)
            ' ShowHistory holds the next action, so toggling while the panel is hidden reveals it
            ' with the new label.
            If UcLabelHistory1.Visible = False Then ToggleHistory()
            ClearForm()
            ' After a successful create the button reads Close. ResetCancelButtonText turns it
            ' back to Cancel once code or label is typed again.
            btnClose.Text = "Close"

        Else
            Select Case result.Type
                Case CreateRevisionResultType.Cancelled
                Case CreateRevisionResultType.CreateBackupFailed
                    MessageBox.Show("There was an error creating the backup of the milestone.", "Create a Milestone", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case CreateRevisionResultType.CreateRevisionFailed
                    MessageBox.Show("There was an error creating the milestone.", "Create a Milestone", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select
        End If

        ' Re-enables every control, then SetCreateOptionAvailability disables Create again if the
        ' cleared fields leave it unusable.
        ToggleControls(True)

        'Set the default name for the backup
        SetDefaultBackupLocation(DateTime.Now.ToString("yyyyMMdd-hhmmss"))
        ' The regeneration above ran before this reset, so it only refilled the path if the flag
        ' was already True.
        UpdateBackupLocation = True

    End Sub

    ''' <summary>
    ''' Walks only the form's direct children. Nested controls follow their container's Enabled
    ''' state.
    ''' </summary>
    Private Sub ToggleControls(bOn As Boolean)
        For Each ctrl As Control In Me.Controls
            ctrl.Enabled = bOn
        Next

        If bOn Then
            SetCreateOptionAvailability()
        End If
    End Sub

    ''' <summary>
    ''' Each assignment raises its TextChanged handler. With everything empty, the button text stays
    ''' as it was and Create becomes disabled.
    ''' </summary>
    Private Sub ClearForm()
        txtCode.Text = ""
        cmbLabel.Text = ""
        txtNotes.Text = ""
        txtBackupLocation.Text = ""
    End Sub

    ''' <summary>
    ''' The label-required message is added only if the code check passed, so empty code and label
    ''' give just the code message. The invalid-character checks always run. For example, code "A/1"
    ''' with an empty label yields the label-required and code-character messages. The backup
    ''' location is checked only when all earlier checks passed, and its result becomes the return
    ''' value.
    ''' </summary>
    Private Function ValidateForm(ByRef strError As String) As Boolean
        Dim bValid As Boolean = True
        Dim strBackupFilePath As String = txtBackupLocation.Text

        'Notes are optional

        If String.IsNullOrWhiteSpace(txtCode.Text) Then
            bValid = False
            strError = strError & $"{Environment.NewLine}A code value is required"
        End If

        If String.IsNullOrWhiteSpace(cmbLabel.Text) Then
            If bValid Then
                bValid = False
                strError = strError & $"{Environment.NewLine}A label value is required"
            End If
        End If

        If txtCode.Text.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) <> -1 Then
            bValid = False
            strError = strError & $"{Environment.NewLine}Code can't contain any of the following characters: ""<>|:*?\/"
        End If

        If cmbLabel.Text.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) <> -1 Then
            bValid = False
            strError = strError & $"{Environment.NewLine}Label can't contain any of the following characters: ""<>|:*?\/"
        End If

        'Should we create a backup
        If chkBackup.Checked Then
            If bValid = True Then
                bValid = ValidateBackupLocation(strBackupFilePath, strError)
            End If
        End If

        Return bValid
    End Function

    ''' <summary>
    ''' Nothing becomes Guid.Empty. The id is passed straight to the history control's own
    ''' population routine.
    ''' </summary>
    Public Sub PopulateLabelHistory(Optional objNewLabelID As Guid = Nothing)
        UcLabelHistory1.PopulateLabelHistory(m_objSpecification, objNewLabelID)
    End Sub

    ''' <summary>
    ''' When the resource is empty, the combo keeps whatever items it already had.
    ''' </summary>
    Private Sub PopulateLabelDropDown()
        Dim strRIBANames As String = My.Resources.RIBAStages
        If Not String.IsNullOrEmpty(strRIBANames) Then
            cmbLabel.Items.Clear()

            ' CChar keeps only the first character of NewLine, a carriage return on Windows. The
            ' trim below then removes the leftover line feeds. For example, "Stage 0" CR LF "Stage
            ' 1" becomes "Stage 0" and "Stage 1". A trailing newline adds an empty item.
            Dim strLabelArr() As String = strRIBANames.Split(CChar(Environment.NewLine))
            For Each strLabel As String In strLabelArr
                cmbLabel.Items.Add(strLabel.Trim(New Char() {ControlChars.Cr, ControlChars.Lf}))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Checking unlocks the path and fills a default when UpdateBackupLocation allows it.
    ''' Unchecking locks and empties the path. Availability is recalculated either way, because an
    ''' empty path only blocks Create while the box is checked.
    ''' </summary>
    Private Sub chkSnapshot_CheckedChanged(sender As Object, e As EventArgs) Handles chkBackup.CheckedChanged
        If chkBackup.Checked Then
            txtBackupLocation.ReadOnly = False
            btnBrowseLocation.Enabled = True

            If Not IsNothing(m_objSpecification) Then
                SetDefaultBackupLocation()
            End If
        Else
            txtBackupLocation.ReadOnly = True
            btnBrowseLocation.Enabled = False
            txtBackupLocation.Text = ""
        End If

        SetCreateOptionAvailability()
    End Sub

    ''' <summary>
    ''' The current text seeds the file dialog. An existing directory becomes the start folder.
    ''' Otherwise its file name is reused and its parent folder is used if that exists. A path
    ''' FileInfo rejects is logged and ignored, and the name then falls back to GetCleanFileName
    ''' built from code and label.
    ''' </summary>
    Private Sub btnBrowseLocation_Click(sender As Object, e As EventArgs) Handles btnBrowseLocation.Click
        Dim strDefaultFilename As String = String.Empty
        Dim strDefaultPath As String = String.Empty
        Dim strBackupFilePathAndName As String = String.Empty

        'Extract the filename and path if they supplied it correctly
        If Not String.IsNullOrWhiteSpace(txtBackupLocation.Text) Then
            Try
                Dim objFileInfo = New System.IO.FileInfo(txtBackupLocation.Text)
                If Not System.IO.Directory.Exists(objFileInfo.FullName) Then
                    strDefaultFilename = objFileInfo.Name
                    If System.IO.Directory.Exists(objFileInfo.Directory.ToString) Then
                        strDefaultPath = objFileInfo.Directory.ToString
                    End If
                Else
                    strDefaultPath = objFileInfo.FullName
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try
        End If

        If String.IsNullOrWhiteSpace(strDefaultFilename) Then
            strDefaultFilename = GetCleanFileName(m_objSpecification, txtCode.Text, cmbLabel.Text)
        End If

        'Use the extracted or default filename for the dialog box
        strBackupFilePathAndName = GetBackupFilePath(strDefaultFilename, strDefaultPath)
        ' An empty result means no path was chosen, so the text and the auto-update flag stay
        ' untouched.
        If Not String.IsNullOrWhiteSpace(strBackupFilePathAndName) Then
            'Set the filename on the form
            txtBackupLocation.Text = strBackupFilePathAndName
            UpdateBackupLocation = False
        End If
    End Sub

    Private Sub btnShowHistory_Click(sender As Object, e As EventArgs) Handles btnShowHistory.Click, btnHideHistory.Click
        ToggleHistory()
    End Sub

    ''' <summary>
    ''' Worked example with Height 500 and HistoryHeight 200. Hiding sets the minimum height to 300
    ''' and shrinks the form to 300. Showing then raises the minimum height to 300+200+17=517.
    ''' Raising the minimum is what grows the form back, plus the 17-pixel slack.
    ''' </summary>
    Private Sub ToggleHistory()
        Const iSlack As Integer = 17
        If ShowHistory Then
            btnHideHistory.Visible = True
            btnShowHistory.Visible = False
            UcLabelHistory1.Visible = True

            Me.MinimumSize = New Size(650, Me.Height + Me.HistoryHeight + iSlack)
            Me.MaximumSize = New Size(1024, 768)
        Else
            btnShowHistory.Visible = True
            btnHideHistory.Visible = False
            UcLabelHistory1.Visible = False

            Me.MinimumSize = New Size(650, Me.Height - Me.HistoryHeight)
            Me.Height = Me.Height - Me.HistoryHeight
            Me.MaximumSize = New Size(1024, Me.Height - iSlack)
        End If

        ' The flip after the branch is what makes ShowHistory mean the next action.
        ShowHistory = Not ShowHistory
    End Sub

    ''' <summary>
    ''' The event argument is ignored and the selection is read from the control. After a confirmed
    ''' edit the list is rebuilt around the edited label's id.
    ''' </summary>
    Private Sub UcLabelHistory1_DoEdit(objLabelWrapper As clsLabelWrapper) Handles UcLabelHistory1.DoEdit
        Dim selectedLabelWrapper = UcLabelHistory1.GetSelectedLabelWrapperForEditOrDelete
        If selectedLabelWrapper Is Nothing Then Exit Sub

        Dim revisionLabel = selectedLabelWrapper.RevisionLabel
        If _editMilestone.Edit(revisionLabel) Then
            UcLabelHistory1.PopulateLabelHistory(m_objSpecification, revisionLabel.LabelID)
        End If
    End Sub

    ''' <summary>
    ''' After a confirmed delete the list is rebuilt with no id, since the deleted label no longer
    ''' exists.
    ''' </summary>
    Private Sub UcLabelHistory1_DoDelete(objLabelWrapper As clsLabelWrapper) Handles UcLabelHistory1.DoDelete
        Dim selectedLabelWrapper = UcLabelHistory1.GetSelectedLabelWrapperForEditOrDelete
        If selectedLabelWrapper Is Nothing Then Exit Sub

        Dim revisionLabel = selectedLabelWrapper.RevisionLabel
        If _deleteMilestone.Delete(revisionLabel) Then
            UcLabelHistory1.PopulateLabelHistory(m_objSpecification, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Zero heights are ignored so a collapsed control cannot wipe the stored height needed to
    ''' restore it.
    ''' </summary>
    Private Sub UcLabelHistory1_Resize(sender As Object, e As EventArgs) Handles UcLabelHistory1.Resize
        If UcLabelHistory1.Height > 0 Then
            Me.HistoryHeight = UcLabelHistory1.Height
        End If
    End Sub

    ''' <summary>
    ''' On every keystroke: refresh Create availability, possibly relabel the close button, and
    ''' regenerate the default backup path if auto-update is on.
    ''' </summary>
    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged
        SetCreateOptionAvailability()
        ResetCancelButtonText()
        SetDefaultBackupLocation()
    End Sub

    Private Sub cmbLabel_TextChanged(sender As Object, e As EventArgs) Handles cmbLabel.TextChanged
        SetCreateOptionAvailability()
        ResetCancelButtonText()
        SetDefaultBackupLocation()
    End Sub

    Private Sub txtBackupLocation_TextChanged(sender As Object, e As EventArgs) Handles txtBackupLocation.TextChanged
        SetCreateOptionAvailability()
    End Sub

    ''' <summary>
    ''' This only switches the button to Cancel. Close is set again only after a successful create.
    ''' </summary>
    Private Sub ResetCancelButtonText()
        If Not String.IsNullOrEmpty(txtCode.Text) Or Not String.IsNullOrEmpty(cmbLabel.Text) Then
            btnClose.Text = "Cancel"
        End If
    End Sub

    ''' <summary>
    ''' Whitespace counts as filled here. ValidateForm rejects whitespace-only values when Create is
    ''' clicked. With backup checked, an empty path also disables Create.
    ''' </summary>
    Private Sub SetCreateOptionAvailability()
        Dim bAvailable As Boolean = False

        If Not String.IsNullOrEmpty(txtCode.Text) And Not String.IsNullOrEmpty(cmbLabel.Text) Then
            bAvailable = True
            If chkBackup.Checked And String.IsNullOrEmpty(txtBackupLocation.Text) Then
                bAvailable = False
            End If
        End If

        btnCreate.Enabled = bAvailable
    End Sub

    ''' <summary>
    ''' An empty id is built from code and label. For example, code "A1" and label "Stage 2" give
    ''' the Documents folder, then the specification title, then "-A1-Stage 2.bak". With both empty
    ''' the name ends in "-.bak". Nothing is written while the backup box is unchecked or
    ''' auto-update is off.
    ''' </summary>
    Private Sub SetDefaultBackupLocation(Optional strBackupId As String = "")
        If UpdateBackupLocation = True Then
            Dim defaultPath As String = String.Empty
            defaultPath = ElteNex.Settings.StorageSettings.Documents & "\" & m_objSpecification.Title

            If String.IsNullOrEmpty(strBackupId) Then
                If Not String.IsNullOrWhiteSpace(txtCode.Text) Then
                    strBackupId = txtCode.Text
                End If

                If Not String.IsNullOrWhiteSpace(cmbLabel.Text) Then
                    If String.IsNullOrWhiteSpace(strBackupId) Then
                        strBackupId = cmbLabel.Text
                    Else
                        strBackupId = strBackupId & "-" & cmbLabel.Text
                    End If
                End If
            End If

            If chkBackup.Checked Then
                defaultPath = defaultPath & "-" & strBackupId & ".bak"
                txtBackupLocation.Text = defaultPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' F1 opens the support site keyed by this form's name. Ctrl+W matches only Control with no
    ''' other modifier, and clicks the close button so its normal handling applies.
    ''' </summary>
    Private Sub frmCreateRevisionLabel_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If

        'Close
        If e.Modifiers = Keys.Control Then
            If e.KeyCode = Keys.W Then
                btnClose.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing is refused while BackgroundWorker1 reports busy.
    ''' </summary>
    Private Sub frmCreateRevisionLabel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If BackgroundWorker1.IsBusy Then
            MessageBox.Show("Currently creating a milestone. Please wait until it has completed.", "Create a Milestone", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Complete handles Success, Cancelled and both failure types. None falls through without a
    ''' message.
    ''' </summary>
    Public Enum CreateRevisionResultType
        None
        Success
        CreateBackupFailed
        CreateRevisionFailed
        Cancelled
    End Enum


    Private Enum CreateRevisionProgressStatus
        None
        CreatingBackup
        CreatingRevision
        Done
    End Enum

    ''' <summary>
    ''' Groups overall and per-task status text, the current phase, and a step count of TaskNumber
    ''' out of TaskTotal.
    ''' </summary>
    Private Class ProgressState
        Public OverallStatusText As String = ""
        Public TaskStatusText As String = ""
        Public Status As CreateRevisionProgressStatus = CreateRevisionProgressStatus.None
        Public TaskNumber As Integer = 0
        Public TaskTotal As Integer = 0
    End Class

    Private m_objNewLabelGuid As Guid
    ''' <summary>
    ''' Progress window for a creation. UpdateCreateProgress forwards to it only while it is set.
    ''' </summary>
    Private m_frmProgress As frmCreateRevisionProgress

    ''' <summary>
    ''' Any exception from the progress window is discarded, so a failed update never reaches the
    ''' caller.
    ''' </summary>
    Public Sub UpdateCreateProgress(intIndex As Integer, intTotal As Integer, strTitle As String)
        Try
            If Not m_frmProgress Is Nothing Then
                m_frmProgress.UpdateProgress(intIndex, intTotal, strTitle)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Processes Windows messages.
    ''' </summary>
    ''' <param name="m">The Windows <see cref="System.Windows.Forms.Message"/> to process.</param>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' While the form's Cursor is the wait cursor, WM_SETCURSOR is answered here and base
        ' handling is skipped. This stops child controls from switching the pointer back while it
        ' hovers over them.
        If m.Msg = WM_SETCURSOR Then
            If Me.Cursor = Cursors.WaitCursor Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Return
            End If
        End If

        MyBase.WndProc(m)
    End Sub

End Class
