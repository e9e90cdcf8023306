' Creates a milestone in two stages, an optional backup and then the new label, and stops at the
' first stage whose result reports failure. Create runs the stages synchronously against a
' CreateMilestoneProgress. CreateWithProgress instead passes itself to an IMilestoneCacheProgress
' and turns the worker's completion into a MilestoneCreated event.
Imports QUAVOVEXLogging.Logging

Public Class PerformCreateMilestone
    Implements IPerformCreateMilestone

    Private _createNewMilestone As ICreateNewMilestone
    Private _createBackup As ICreateBackup

    Public Sub New(ByVal createNewMilestone As ICreateNewMilestone, ByVal createBackup As ICreateBackup)
        _createNewMilestone = createNewMilestone
        _createBackup = createBackup
    End Sub

    Public Event MilestoneCreated(ByVal result As CreateNewMilestoneResult) Implements IPerformCreateMilestone.MilestoneCreated

    Public Sub CreateWithProgress(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As IMilestoneCacheProgress) Implements IPerformCreateMilestone.CreateWithProgress
        ' The handler is attached before CreateMilestone starts the work, so the completion is not
        ' missed.
        AddHandler progressBar.Worker.RunWorkerCompleted, AddressOf ProgressCompelte
        progressBar.CreateMilestone(viewModel, Me)
    End Sub

    Private Sub ProgressCompelte(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim result As CreateNewMilestoneResult = Nothing
        ' Result is read only when the run was not cancelled, because reading Result from
        ' cancelled completion args throws.
        If Not e.Cancelled Then
            result = e.Result
        End If
        ' Both a cancelled run and a worker that produced Nothing end up with a None result. The
        ' Cancelled flag set next lets subscribers tell the two apart.
        If result Is Nothing Then
            result = New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.None)
        End If
        result.Cancelled = e.Cancelled
        RaiseEvent MilestoneCreated(result)
    End Sub

    ''' <summary>
    ''' If a stage throws, the error is logged and a None result is returned, because both the
    ''' initial result and a successful backup's result are None.
    ''' </summary>
    Public Function Create(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As CreateMilestoneProgress) As CreateNewMilestoneResult Implements IPerformCreateMilestone.Create
        Dim result As New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.None)
        Try
            result = PerformBackup(viewModel, progressBar)
            If result.Failed Then
                Return result
            End If

            result = CreateNewLabel(viewModel, progressBar)
            If result.Failed Then
                Return result
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Error, "Error creating milestone: " & ex.Message)
        Finally
            ' Finish runs on every path, including early failure returns and logged exceptions.
            progressBar.Finish()
        End Try
        Return result
    End Function

    Private Function PerformBackup(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As CreateMilestoneProgress) As CreateNewMilestoneResult
        ' Progress shows the backup location as entered. The sanitised path is then written back
        ' to the view model, even when no backup is taken.
        progressBar.StartBackup(viewModel.LabelCode, viewModel.LabelTitle, viewModel.BackupLocation)

        viewModel.BackupLocation = BackupUtility.SanitiseFilePath(viewModel.BackupLocation)
        If viewModel.CreateBackup Then
            If _createBackup.CreateBackup(viewModel.BackupLocation) = False Then
                Return New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.CreateBackupFailed)
            End If
        End If

        Return New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.None)
    End Function

    ''' <summary>
    ''' Any exception from the creator becomes a CreateRevisionFailed result, so Create's catch does
    ''' not see it. On success, the new id travels in a Success result.
    ''' </summary>
    Private Function CreateNewLabel(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As CreateMilestoneProgress) As CreateNewMilestoneResult
        progressBar.StartCreateMilestone()
        Try
            Dim labelId As Guid = _createNewMilestone.Create(viewModel, progressBar)
            Dim result As New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.Success)
            result.NewLabelId = labelId
            Return result
        Catch ex As Exception
            Return New CreateNewMilestoneResult(frmCreateRevisionLabel.CreateRevisionResultType.CreateRevisionFailed)
        End Try
    End Function

End Class
