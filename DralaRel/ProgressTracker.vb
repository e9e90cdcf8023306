' Holds public counters, percentages and a timing for tracking progress over a number of items; it
' has no methods, so callers set every field themselves.
Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationUtil
Imports ElteNex.Commands
Imports ElteNex.Enums
Imports ElteNex.clsRevision

Public Class ProgressTracker
    Public currentPercentage As Double
    Public thisPass As TimeSpan
    Public passList As New List(Of Double)
    Public percentageIterator As Double
    Public totalItems As Integer
    Public iteratedCount As Integer

End Class
