' Progress callbacks for a milestone comparison. Compare reports its start, a data refresh and
' finalising through them, and polls CancellationPending once the XML is built.
Imports DorvaBex

Public Interface ICompareMilestoneProgress
    Sub StartCompare(ByVal request As PerformMilestoneComparisonRequest)
    Sub RefreshingData()
    Sub StartComparison(ByVal totalItems As Integer)
    Sub CompareSystem(ByVal system As Entity)
    Sub CompareWorksection(ByVal worksection As ClassificationItem)
    Sub ComparePrelim(ByVal prelim As ClassificationItem)
    Sub Finalising()
    ReadOnly Property CancellationPending() As Boolean
End Interface
