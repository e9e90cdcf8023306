''' <summary>
''' The outcome of creating a milestone.
''' </summary>
Public Class CreateNewMilestoneResult

    Public Sub New(type As frmCreateRevisionLabel.CreateRevisionResultType)
        Me.Type = type
    End Sub

    Public ReadOnly Property Type As frmCreateRevisionLabel.CreateRevisionResultType

    Public ReadOnly Property Failed As Boolean
        Get
            ' Only the two failure kinds count as failed; every other result type, whatever
            ' Cancelled holds, makes Failed return False.
            Return Type = frmCreateRevisionLabel.CreateRevisionResultType.CreateBackupFailed OrElse
                   Type = frmCreateRevisionLabel.CreateRevisionResultType.CreateRevisionFailed
        End Get
    End Property

    Public Property Cancelled As Boolean

    ''' <summary>
    ''' Not set by the constructor, so it stays Guid.Empty unless assigned.
    ''' </summary>
    Public Property NewLabelId As Guid

End Class
