' Contract comparing two strings, lhs against rhs, returning an Integer.
Namespace UI
    Public Interface IListViewSorter
        Function Compare(lhs As String, rhs As String) As Integer
    End Interface
End Namespace
