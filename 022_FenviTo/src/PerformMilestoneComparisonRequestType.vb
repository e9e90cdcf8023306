''' <summary>
''' Scope of a comparison; GenerateComparisonXML throws for any other value.
''' </summary>
Public Enum PerformMilestoneComparisonRequestType
    Job
    System
    Prelim
End Enum
