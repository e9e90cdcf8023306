Imports DorvaBex.Models

Namespace Mappers
    ''' <summary>
    ''' Turns clause items (keywords) into the rows the deadstop dialogs list.
    ''' </summary>
    Public Class ClauseItemDialogMapper
        ''' <summary>
        ''' Turns keywords into dialog rows: the list overload runs the single-keyword overload on
        ''' each keyword in order, and the single overload takes the name and parked flag from the
        ''' keyword and the remaining columns from its parent entity.
        ''' </summary>
        Public Function Map(keywords As IEnumerable(Of Keyword)) As List(Of ClauseItemDialog)
            ' ToList runs the mapping at once, so the rows do not change if the source changes
            ' later.
            Return keywords.Select(AddressOf Map).ToList()
        End Function

        Public Function Map(keyword As Keyword) As ClauseItemDialog
            ' With no parent entity, the four parent columns become empty strings, not Nothing.
            Dim parent As Entity = keyword.ParentEntity
            Return New ClauseItemDialog With {
                .Title = keyword.KeywordName,
                .ParentTitle = If(parent Is Nothing, String.Empty, parent.ClauseTitleFull),
                .Classification = If(parent Is Nothing, String.Empty, parent.CAWSNotation(ClassificationItem.enumCawsLevel.NoClauseNumber)),
                .ClauseNumber = If(parent Is Nothing, String.Empty, parent.CAWSNotation(ClassificationItem.enumCawsLevel.Clause)),
                .ParentSuffix = If(parent Is Nothing, String.Empty, parent.DisplaySuffix),
                .IsParked = keyword.IsParked,
                .ParkedStatus = If(keyword.IsParked, "Parked", String.Empty)}
        End Function
    End Class
End Namespace
