''' <summary>
''' Edits a revision label in a modal dialog. The constructor stores the label passed in, fills the
''' label combo from the RIBAStages resource, and then loads the label's values into the controls.
''' The create button is enabled only while the code and label boxes are non-empty. Clicking it
''' validates the form, writes the edited values back into CurrentLabel and returns OK, or lists the
''' problems. The backup location can be replaced by choosing a .bak file.
''' </summary>
Public Class frmEditRevisionLabel
    Public Property CurrentLabel As DorvaBex.Label

    Sub New(ByVal objCurrentLabel As DorvaBex.Label)
        InitializeComponent()
        InitializeCustom(objCurrentLabel)
    End Sub

    Private Sub InitializeCustom(objCurrentLabel As DorvaBex.Label)
        Me.CurrentLabel = objCurrentLabel
        ' The combo is filled before the current details are loaded, so that Items.Clear cannot
        ' wipe the label text set afterwards.
        PopulateLabelDropDown()
        PopulateCurrentDetails()
    End Sub

    Private Sub PopulateLabelDropDown()
        Dim strStages As String = My.Resources.Resources.RIBAStages

        If Not String.IsNullOrEmpty(strStages) Then
            Me.cmbLabel.Items.Clear()
            Dim arrStages() As String = strStages.Split(Environment.NewLine)

            For Each strstage As String In arrStages
                ' Strips any carriage-return or line-feed characters left at either end of an
                ' entry after the split.
                Me.cmbLabel.Items.Add(strstage.Trim("" & Chr(13) & Chr(10) & ""))
            Next
        End If
    End Sub

    Private Sub PopulateCurrentDetails()
        If Not Me.CurrentLabel Is Nothing Then
            Try
                Me.Text = String.Format("{0} Properties", Me.CurrentLabel.Label)
                Me.txtCode.Text = Me.CurrentLabel.Prefix
                Me.cmbLabel.Text = Me.CurrentLabel.Label
                Me.txtNotes.Text = Me.CurrentLabel.Reason
                ' Formats the creation date as day, full month name, year and a 24-hour time.
                Me.lblCreated.Text = String.Format("{0:dd MMMM yyyy, HH:mm:ss}", Me.CurrentLabel.DateCreated)
                Me.lblCreatedBy.Text = Me.CurrentLabel.CreatedUserID
                ' The size is shown only when one is recorded; the backup fields are set either way.
                If Me.CurrentLabel.Size.HasValue Then
                    Me.lblSize.Text = RevisionUtils.GetReadableFileSize(Me.CurrentLabel.Size.Value)
                End If

                If Not String.IsNullOrEmpty(Me.CurrentLabel.SnapshotLocation) Then
                    Me.txtBackupLocation.Text = Me.CurrentLabel.SnapshotLocation
                Else
                    Me.btnChangeBackup.Enabled = False
                End If
            Catch ex As InvalidOperationException

            End Try

        End If
    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim strErrorMsg As String = ""

        If ValidateForm(strErrorMsg) Then
            Me.CurrentLabel.Prefix = Me.txtCode.Text
            Me.CurrentLabel.Label = Me.cmbLabel.Text
            Me.CurrentLabel.Reason = Me.txtNotes.Text
            ' An empty backup box leaves the label's existing snapshot location unchanged.
            If Not String.IsNullOrEmpty(Me.txtBackupLocation.Text) Then
                Me.CurrentLabel.SnapshotLocation = Me.txtBackupLocation.Text
            End If
            ' Setting DialogResult closes the modal form and reports OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show(String.Format("Sorry, the changes could not be saved. Please check the following:{0}{1}", Environment.NewLine, strErrorMsg), "Changes not saved", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Each failure appends a newline plus its message to strError. For example, if both boxes are
    ''' blank, the caller receives two lines, one for the code and one for the label.
    ''' </summary>
    Private Function ValidateForm(ByRef strError As String) As Boolean
        Dim blnOK As Boolean = True
        If String.IsNullOrWhiteSpace(Me.txtCode.Text) Then
            strError = strError & String.Format("{0}A code value is required", Environment.NewLine)
            blnOK = False
        End If

        If String.IsNullOrWhiteSpace(Me.cmbLabel.Text) Then
            strError = strError & String.Format("{0}A label value is required", Environment.NewLine)
            blnOK = False
        End If

        Return blnOK
    End Function

    Private Sub txtCode_TextChanged(sender As Object, e As EventArgs) Handles txtCode.TextChanged
        SetCreateOptionAvailability()
    End Sub

    Private Sub cmbLabel_TextChanged(sender As Object, e As EventArgs) Handles cmbLabel.TextChanged
        SetCreateOptionAvailability()
    End Sub

    Private Sub txtBackupLocation_TextChanged(sender As Object, e As EventArgs)
        SetCreateOptionAvailability()
    End Sub

    Private Sub SetCreateOptionAvailability()
        Dim blnEnabled As Boolean = False

        ' This test only checks for empty text, whereas ValidateForm rejects whitespace. A code of
        ' "  " therefore enables the button, but clicking it reports that a code value is
        ' required.
        If Not String.IsNullOrEmpty(Me.txtCode.Text) And Not String.IsNullOrEmpty(Me.cmbLabel.Text) Then
            blnEnabled = True
        End If

        Me.btnCreate.Enabled = blnEnabled

    End Sub

    Private Sub btnChangeBackup_Click(sender As Object, e As EventArgs) Handles btnChangeBackup.Click
        ' The current path is passed in, so cancelling the file dialog keeps it as it was.
        Me.txtBackupLocation.Text = GetDocumentPath(Me.txtBackupLocation.Text)
    End Sub

    Private Function GetDocumentPath(originalPath As String) As String
        Dim strReturnedPath As String

        'Show the Open File dialog
        Using fDialog As New OpenFileDialog()
            ' The existing backup path is used as the folder the dialog opens in.
            fDialog.InitialDirectory = originalPath

            fDialog.Filter = "Backup files (*.bak)|*.bak"

            ' Show the dialog and get result.
            Dim result As DialogResult = fDialog.ShowDialog()

            If result = Windows.Forms.DialogResult.OK Then
                strReturnedPath = fDialog.FileName
            Else
                strReturnedPath = originalPath
            End If
        End Using

        Return strReturnedPath
    End Function

End Class
