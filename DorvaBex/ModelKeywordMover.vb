''' <summary>
''' Empty class; the error-level Obsolete attribute makes any reference fail to compile.
''' </summary>
<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)>
Public Class ModelKeywordMover

End Class
