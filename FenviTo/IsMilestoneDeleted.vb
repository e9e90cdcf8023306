Imports DorvaBex

''' <summary>
''' Whether a milestone picked in a list is still in the job: another user of the job may have
''' deleted it since the list was filled. A deleted one is reported to the user.
''' </summary>
Public Class IsMilestoneDeleted

    Private ReadOnly _specification As Specification

    Public Sub New(specification As Specification)
        _specification = specification
    End Sub

    ''' <summary>
    ''' True (after telling the user) when the milestone is no longer in the job.
    ''' </summary>
    Public Function CheckWithGenericMessage(label As Label) As Boolean
        If label Is Nothing Then Return True
        If _specification.GetLabelByID(label.LabelID) IsNot Nothing Then Return False

        MessageBox.Show($"The milestone '{label.Label}' has been deleted by another user of this job.",
                        "Milestone deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

    ''' <summary>
    ''' True (after telling the user) when the milestone whose revisions a publication includes is
    ''' no longer in the job.
    ''' </summary>
    Public Function CheckWithPrintMessage(label As Label) As Boolean
        If label Is Nothing Then Return False
        If _specification.GetLabelByID(label.LabelID) IsNot Nothing Then Return False

        MessageBox.Show($"The milestone '{label.Label}' whose revisions this publication includes has been deleted by another user of this job.",
                        "Milestone deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

End Class
