Imports System.Collections

''' <summary>
''' Sorts the items of a ListView by the text of one column (SortColumn), in the direction given by
''' Order; set it as the list's ListViewItemSorter and call Sort after changing either.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Property SortColumn As Integer = 0

    Public Property Order As SortOrder = SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If Order = SortOrder.None Then Return 0
        Dim intResult As Integer = String.Compare(ColumnText(CType(x, ListViewItem)), ColumnText(CType(y, ListViewItem)), StringComparison.CurrentCultureIgnoreCase)
        Return If(Order = SortOrder.Descending, -intResult, intResult)
    End Function

    Private Function ColumnText(ByVal objItem As ListViewItem) As String
        If SortColumn < objItem.SubItems.Count Then Return objItem.SubItems(SortColumn).Text
        Return String.Empty
    End Function
End Class
