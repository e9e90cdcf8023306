''' <summary>
''' Creates a milestone either directly through Create or in the background through
''' CreateWithProgress, which reports the outcome by raising MilestoneCreated.
''' </summary>
Public Interface IPerformCreateMilestone
    Event MilestoneCreated(ByVal result As CreateNewMilestoneResult)
    Sub CreateWithProgress(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As IMilestoneCacheProgress)
    Function Create(ByVal viewModel As CreateNewMilestoneViewModel, ByVal progressBar As CreateMilestoneProgress) As CreateNewMilestoneResult
End Interface
