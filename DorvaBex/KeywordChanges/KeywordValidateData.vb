' Holds one keyword change as public fields; its Obsolete error flag makes any use fail to
' compile.
Namespace KeywordChanges
<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)>
Public Class KeywordValidateData
    Public NewID As String
    Public FlagType As ValidateUtil.ActionType
    Public NewParentID As Guid
    Public PreviousID As Guid
    Public NewSortOrder As Integer
End Class
End Namespace
