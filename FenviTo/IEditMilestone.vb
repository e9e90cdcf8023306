' Edits a milestone label and returns a Boolean outcome.
Imports DorvaBex

Public Interface IEditMilestone
    Function Edit(ByVal label As Label) As Boolean
End Interface
