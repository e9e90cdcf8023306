''' <summary>
''' Compares milestones either directly through Compare or in the background through
''' CompareWithProgress, which delivers the result by raising ComparisonComplete.
''' </summary>
Public Interface IPerformMilestoneComparison
    Event ComparisonComplete(ByVal result As ComparisonResult)
    Sub CompareWithProgress(ByVal request As PerformMilestoneComparisonRequest, ByVal progressBar As IMilestoneCacheProgress)
    Function Compare(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As ComparisonResult
End Interface
