Imports System.Threading
Imports FenneTro.SearchService

''' <summary>
''' The members of the library navigator that no file held: the search of the library and the office
''' masters, the filter of the office masters shown, and the sorters of its list and tree.
''' </summary>
Partial Public Class ucQUAVOVEXNavigator

    ''' <summary>
    ''' Searches the library (the search service) and the office masters (with drafts) for the text
    ''' in the search box, both at once; the results are (library clauses, office masters).
    ''' </summary>
    Private Async Function ExecuteSearch(ByVal token As CancellationToken) As Task(Of Tuple(Of List(Of SearchDocument), List(Of ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite)))
        Dim strSearchTerm As String = txtSearch.Text
        Dim tskLibrary As Task(Of List(Of SearchDocument)) = Task.Run(Function() _quavovexSearchService.Search(strSearchTerm), token)
        Dim tskOfficeMasters As Task(Of List(Of ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite)) = Task.Run(Function() SearchOfficeMasters(strSearchTerm, True), token)
        Await Task.WhenAll(tskLibrary, tskOfficeMasters)
        token.ThrowIfCancellationRequested()
        Return Tuple.Create(tskLibrary.Result, tskOfficeMasters.Result)
    End Function

    ''' <summary>
    ''' An office master is shown when its type is among the display filters, as in
    ''' GetFilteredOfficeMasterResults.
    ''' </summary>
    Private Function CanEntityBeDisplayed(ByVal objOfficeMaster As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite) As Boolean
        If objOfficeMaster Is Nothing OrElse objOfficeMaster.Type Is Nothing Then Return False
        Return ElteNex.Settings.DisplaySettings.GetActiveFilters.Contains(objOfficeMaster.Type)
    End Function

    ''' <summary>
    ''' Sorts the list by the text of one column, in the given order.
    ''' </summary>
    Private Class ListViewComparer
        Implements IComparer

        Private ReadOnly _column As Integer

        Public ReadOnly Property SortOrder As SortOrder

        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            _column = column
            SortOrder = order
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim strX As String = ColumnText(DirectCast(x, ListViewItem))
            Dim strY As String = ColumnText(DirectCast(y, ListViewItem))
            Dim intResult As Integer = String.Compare(strX, strY, StringComparison.CurrentCultureIgnoreCase)
            Return If(SortOrder = SortOrder.Descending, -intResult, intResult)
        End Function

        Private Function ColumnText(ByVal objItem As ListViewItem) As String
            Return If(_column < objItem.SubItems.Count, objItem.SubItems(_column).Text, String.Empty)
        End Function
    End Class

    ''' <summary>
    ''' Orders the clauses and office masters under a work section (or contract) by clause number,
    ''' numbers compared as numbers ("20" before "120"), then by text.
    ''' </summary>
    Private Class clsWSNodeComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim objX As DevComponents.AdvTree.Node = DirectCast(x, DevComponents.AdvTree.Node)
            Dim objY As DevComponents.AdvTree.Node = DirectCast(y, DevComponents.AdvTree.Node)
            Dim strX As String = ClauseNumber(objX)
            Dim strY As String = ClauseNumber(objY)
            Dim intX, intY As Integer
            Dim intResult As Integer
            If Integer.TryParse(strX, intX) AndAlso Integer.TryParse(strY, intY) Then
                intResult = intX.CompareTo(intY)
            Else
                intResult = String.Compare(strX, strY, StringComparison.OrdinalIgnoreCase)
            End If
            If intResult = 0 Then intResult = String.Compare(objX.Text, objY.Text, StringComparison.CurrentCultureIgnoreCase)
            Return intResult
        End Function

        Private Shared Function ClauseNumber(ByVal objNode As DevComponents.AdvTree.Node) As String
            Dim objTag As QUAVOVEXNavigatorNodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)
            If objTag Is Nothing OrElse objTag.ClauseNumber Is Nothing Then Return String.Empty
            Return objTag.ClauseNumber
        End Function
    End Class

End Class
