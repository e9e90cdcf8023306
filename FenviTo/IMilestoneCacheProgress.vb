' Runs milestone creation or comparison through the inherited Worker. Callers hook its
' RunWorkerCompleted before calling either method and read the outcome from the completion result.
Imports DorvaBex

Public Interface IMilestoneCacheProgress
    Inherits ICacheProgress

    Sub CreateMilestone(ByVal viewModel As CreateNewMilestoneViewModel, ByVal performCreate As IPerformCreateMilestone)
    Sub CompareMilestones(ByVal request As PerformMilestoneComparisonRequest, ByVal performComparison As IPerformMilestoneComparison)

End Interface

Public Interface IMilestoneCacheProgressFactory
    Function GetInstance() As IMilestoneCacheProgress
End Interface
