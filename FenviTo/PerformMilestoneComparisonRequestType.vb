''' <summary>
''' Scope of a comparison; GenerateComparisonXML throws for any other value.
''' </summary>
Public Enum PerformMilestoneComparisonRequestType
    Job
    ''' <summary>The whole job (the host's name for Job).</summary>
    FullSpec = Job
    System
    Prelim
End Enum
