''' <summary>
''' Empty class whose Obsolete attribute makes every reference to it a compile error.
''' </summary>
<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)> _
Public Class SpecModelMessageProxy

End Class
