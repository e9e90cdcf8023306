' Describes one milestone comparison: the two labels to compare and whether it covers the whole
' job, one system or one prelim. The private constructor means requests come only from the ForJob,
' ForSystem and ForPrelim factories, each setting the type and at most one of system or prelim.
' ReportID builds a pipe-separated key from the scoped item's ID and both label IDs, with fixed
' text replacing the second label's ID when comparing against today.
Imports DorvaBex

''' <summary>
''' Object used to make a request to compare milestones
''' </summary>
Public Class PerformMilestoneComparisonRequest

  Private _firstLabel As Label
  Private _secondLabel As Label
  Private _reportID As String

  Private _system As SystemEntity,
          _prelim As ClassificationItem,
          _type As PerformMilestoneComparisonRequestType

  Private Const CURRENT_LABEL_ID_TEXT = "CURRENT"

  Private Sub New()
  End Sub

  Public Shared Function ForJob(firstLabel As Label, secondLabel As Label) As PerformMilestoneComparisonRequest
    Return New PerformMilestoneComparisonRequest With {
      ._firstLabel = firstLabel,
      ._secondLabel = secondLabel,
      ._type = PerformMilestoneComparisonRequestType.Job
    }
  End Function

  Public Shared Function ForSystem(firstLabel As Label, secondLabel As Label, system As SystemEntity) As PerformMilestoneComparisonRequest
    Return New PerformMilestoneComparisonRequest With {
      ._firstLabel = firstLabel,
      ._secondLabel = secondLabel,
      ._type = PerformMilestoneComparisonRequestType.System,
      ._system = system
    }
  End Function

  Public Shared Function ForPrelim(firstLabel As Label, secondLabel As Label, prelim As ClassificationItem) As PerformMilestoneComparisonRequest
    Return New PerformMilestoneComparisonRequest With {
      ._firstLabel = firstLabel,
      ._secondLabel = secondLabel,
      ._type = PerformMilestoneComparisonRequestType.Prelim,
      ._prelim = prelim
    }
  End Function

  Public ReadOnly Property FirstLabel As Label
    Get
      Return _firstLabel
    End Get
  End Property

  Public ReadOnly Property SecondLabel As Label
    Get
      Return _secondLabel
    End Get
  End Property

  Public ReadOnly Property ReportID As String
    Get
      Return GetReportId()
    End Get
  End Property

  Public ReadOnly Property System As SystemEntity
    Get
      Return _system
    End Get
  End Property

  Public ReadOnly Property Prelim As ClassificationItem
    Get
      Return _prelim
    End Get
  End Property

  Public ReadOnly Property Type As PerformMilestoneComparisonRequestType
    Get
      Return _type
    End Get
  End Property

  ''' <summary>
  ''' A missing second label and one dated Date.MaxValue both mean comparing against the current
  ''' state; the progress title and the report ID branch on this.
  ''' </summary>
  Public ReadOnly Property IsComparingToday
    Get
      Return SecondLabel Is Nothing OrElse SecondLabel.DateCreated = Date.MaxValue
    End Get
  End Property

  Private Function GetReportId() As String
    Dim id = ""
    ' System is checked before prelim, so the key has at most one scope part and a job request has
    ' none. Example: a system with ID 7 and first label 3 compared with today gives "7|3|CURRENT";
    ' a job request for labels 3 and 5 gives "3|5".
    If _system IsNot Nothing Then
      id = System.EntityID.ToString & "|"
    ElseIf _prelim IsNot Nothing Then
      id = Prelim.ClassificationItemID.ToString & "|"
    End If

    If IsComparingToday Then
      id = id & _firstLabel.LabelID.ToString & "|" & CURRENT_LABEL_ID_TEXT
    Else
      id = id & _firstLabel.LabelID.ToString & "|" & _secondLabel.LabelID.ToString
    End If

    Return id
  End Function

End Class
