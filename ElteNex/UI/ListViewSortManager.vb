Imports System.Collections
Imports System.Globalization

Namespace UI

    ''' <summary>
    ''' Sorts a ListView when the user clicks a column header: the same column again flips the
    ''' order, another column sorts ascending. Each column compares its texts with the
    ''' IListViewSorter type given for it (ListViewTextSort, ListViewInt32Sort, ListViewDateSort).
    ''' </summary>
    Public Class ListViewSortManager
        Implements IComparer

        Private ReadOnly _list As ListView
        ''' <summary>
        ''' Holds one sorter per column, in column order, so a column's index is also its sorter's
        ''' index; Compare and the range check in Sort both rely on this.
        ''' </summary>
        Private ReadOnly _sorters As IListViewSorter()
        ''' <summary>
        ''' The column and order that Compare uses. They change only through the constructor and
        ''' Sort(column, sortOrder), and always before the list is sorted.
        ''' </summary>
        Private _column As Integer
        Private _sortOrder As SortOrder
        Private _sortEnabled As Boolean = True

        Public Sub New(ByVal list As ListView, ByVal columnTypes As Type(), ByVal column As Integer, ByVal sortOrder As SortOrder)
            _list = list
            ' Each given type is built with its parameterless constructor and cast to
            ' IListViewSorter, so a type without one, or one that does not implement the
            ' interface, makes the constructor throw.
            _sorters = columnTypes.Select(Function(t) CType(Activator.CreateInstance(t), IListViewSorter)).ToArray()
            _column = column
            _sortOrder = sortOrder
            AddHandler _list.ColumnClick, AddressOf ListColumnClick
            ' Sorts the list straight away by the starting column and order; a column out of range
            ' or SortOrder.None leaves the items as they were added.
            Sort()
        End Sub

        ''' <summary>When False, header clicks leave the list as it is.</summary>
        Public Property SortEnabled As Boolean
            Get
                Return _sortEnabled
            End Get
            Set(value As Boolean)
                _sortEnabled = value
                ' Turning sorting back on applies the current column and order again; turning it
                ' off keeps whatever order the items already have.
                If value Then Sort()
            End Set
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return _column
            End Get
        End Property

        Public ReadOnly Property SortOrder As SortOrder
            Get
                Return _sortOrder
            End Get
        End Property

        Public Sub Sort(ByVal column As Integer, ByVal sortOrder As SortOrder)
            _column = column
            _sortOrder = sortOrder
            Sort()
        End Sub

        Private Sub Sort()
            ' Compare indexes _sorters by _column, so a column such as -1, or 3 when only three
            ' types were given, would throw there; such cases leave ListViewItemSorter and the
            ' order untouched.
            If Not _sortEnabled OrElse _sortOrder = SortOrder.None OrElse _column < 0 OrElse _column >= _sorters.Length Then Return
            ' Setting ListViewItemSorter makes the ListView call Compare; the explicit Sort
            ' re-sorts even when this manager was already the sorter.
            _list.ListViewItemSorter = Me
            _list.Sort()
        End Sub

        Private Sub ListColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)
            If Not _sortEnabled Then Return
            ' Example: column 2 ascending, click 2 gives descending, click 2 again gives
            ' ascending, then click 0 gives ascending on column 0.
            If e.Column = _column AndAlso _sortOrder = SortOrder.Ascending Then
                Sort(e.Column, SortOrder.Descending)
            Else
                Sort(e.Column, SortOrder.Ascending)
            End If
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' Each sorter orders ascending; descending reverses it by negating the result.
            Dim intResult As Integer = _sorters(_column).Compare(ColumnText(x), ColumnText(y))
            Return If(_sortOrder = SortOrder.Descending, -intResult, intResult)
        End Function

        Private Function ColumnText(ByVal objItem As Object) As String
            Dim objListItem As ListViewItem = CType(objItem, ListViewItem)
            ' An item with fewer subitems than the column index compares as empty text, which the
            ' number and date sorters cannot parse, so it comes first ascending and last
            ' descending.
            If _column < objListItem.SubItems.Count Then Return objListItem.SubItems(_column).Text
            Return String.Empty
        End Function
    End Class

    ''' <summary>Compares column texts as text, ignoring case.</summary>
    Public Class ListViewTextSort
        Implements IListViewSorter

        Public Function Compare(lhs As String, rhs As String) As Integer Implements IListViewSorter.Compare
            ' Uses the current culture's rules, so the order can differ between user locales.
            Return String.Compare(lhs, rhs, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    ''' <summary>Compares column texts as whole numbers; a text that is not a number sorts first.</summary>
    Public Class ListViewInt32Sort
        Implements IListViewSorter

        Public Function Compare(lhs As String, rhs As String) As Integer Implements IListViewSorter.Compare
            Dim intLeft, intRight As Integer
            Dim bLeft As Boolean = Integer.TryParse(lhs, intLeft)
            Dim bRight As Boolean = Integer.TryParse(rhs, intRight)
            If bLeft AndAlso bRight Then Return intLeft.CompareTo(intRight)
            ' Boolean.CompareTo puts False before True: "abc" against "5" gives -1, so the
            ' unparsable text comes first; two unparsable texts compare equal.
            Return bLeft.CompareTo(bRight)
        End Function
    End Class

    ''' <summary>Compares column texts as dates; a text that is not a date sorts first.</summary>
    Public Class ListViewDateSort
        Implements IListViewSorter

        Public Function Compare(lhs As String, rhs As String) As Integer Implements IListViewSorter.Compare
            Dim dteLeft, dteRight As Date
            ' Parsing follows the current culture's date format, so the same text can parse on one
            ' machine and not on another.
            Dim bLeft As Boolean = Date.TryParse(lhs, CultureInfo.CurrentCulture, DateTimeStyles.None, dteLeft)
            Dim bRight As Boolean = Date.TryParse(rhs, CultureInfo.CurrentCulture, DateTimeStyles.None, dteRight)
            If bLeft AndAlso bRight Then Return dteLeft.CompareTo(dteRight)
            Return bLeft.CompareTo(bRight)
        End Function
    End Class

End Namespace
