' Deletes a milestone label and returns a Boolean outcome.
Imports DorvaBex

Public Interface IDeleteMilestone
    Function Delete(ByVal label As Label) As Boolean
End Interface
