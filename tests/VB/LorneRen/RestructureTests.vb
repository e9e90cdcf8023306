Imports DorvaBex
Imports LorneRen

''' <summary>
''' The restructure engine on a job built with 010: a clause's items put in the order a content
''' update sends (its KW list), written to the model and saved.
''' </summary>
<Collection("DorvaBex job files")>
Public Class RestructureTests
    Inherits JobTestBase

    <Fact>
    Public Sub AClauseItemMovesToItsNewPlaceAndIsSaved()
        Dim spec = NewJob()
        ' The work section that the clause is classified under, added before the clause refers to
        ' its ID.
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "25", "10", "30", "Brick walling")
        ws.Add(False, Nothing, SaveListItemType.Structural)
        Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
        clause.Title = "Facing brickwork"
        clause.GuidanceID = "25_10_30_10"
        clause.PrimaryClassificationItemID = ws.ClassificationItemID
        clause.Add(True, Nothing, SaveListItemType.Structural)
        ' ids keeps the keywords' SourceKeywordIDs, which the restructure XML names. keywordIds
        ' keeps the job's own KeywordIDs, used to read the items back.
        Dim ids As New List(Of Guid)
        Dim keywordIds As New List(Of Guid)
        For Each name In {"Colour", "Bond", "Mortar"}
            Dim kw = Keyword.CreateKeyword(spec)
            kw.ParentEntityID = clause.EntityID
            kw.KeywordName = name
            kw.KeywordValue = "<Txt>" & name & " value</Txt>"
            kw.SourceKeywordID = Guid.NewGuid()
            ' ids.Count is the loop index, so the items get the suffixes 0, 1 and 2 and the sort
            ' orders 0, 1 and 2 in the order Colour, Bond, Mortar.
            kw.QUAVOVEXKeywordID = "25_10_30_10_" & ids.Count
            kw.KeywordType = Keyword.KeywordTypes.QUAVOVEXAuthored
            kw.SortOrder = ids.Count
            kw.Add(False, Nothing, SaveListItemType.Structural)
            ids.Add(kw.SourceKeywordID.Value)
            keywordIds.Add(kw.KeywordID)
        Next
        spec.SaveListManager.SaveAll(Nothing)

        ' Mortar moves to the top: Mortar, Colour, Bond.
        Dim newStructure = <Restructure>
                               <KW id=<%= ids(2) %> QUAVOVEXSortOrder="0"/>
                               <KW id=<%= ids(0) %> QUAVOVEXSortOrder="1"/>
                               <KW id=<%= ids(1) %> QUAVOVEXSortOrder="2"/>
                           </Restructure>
        Dim engine As New RestructureEngine(False, New List(Of Guid), True)
        ' Every keyword of the clause is handed to the engine before it transforms.
        For Each kw In clause.GetAllKeywords()
            engine.Add(kw)
        Next
        ' Transform works on the new structure first. RestructureModel then writes the result onto
        ' the clause's keywords, which SaveAll persists.
        engine.Transform(newStructure)
        engine.RestructureModel(clause, Nothing)
        spec.SaveListManager.SaveAll(Nothing)
        Dim reopened = Reopen(spec)
        ' Sorting the reopened keywords by SortOrder shows the order saved to the file, not the
        ' order held in memory.
        Assert.Equal({"Mortar", "Colour", "Bond"}, reopened.GetKeywordsById(keywordIds.ToArray()).OrderBy(Function(k) k.SortOrder).Select(Function(k) k.KeywordName))
        reopened.Close()
    End Sub

End Class
