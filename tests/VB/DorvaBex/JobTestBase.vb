Imports DorvaBex

''' <summary>A job file in a folder of its own, and the content the tests put in it as the editors do.</summary>
Public MustInherit Class JobTestBase
    Implements IDisposable

    Protected ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "DorvaBexTests", Guid.NewGuid().ToString("N"))
    Protected ReadOnly _specMan As QUAVOVEXSpecMan

    Public Sub New()
        Directory.CreateDirectory(_folder)
        _specMan = New QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(_folder, True)
        Catch ex As IOException
        End Try
    End Sub

    Protected Function NewJob(Optional name As String = "job.spex") As Specification
        Return _specMan.CreateNewSpecificationFile(Path.Combine(_folder, name), "J-001", "Test job")
    End Function

    ''' <summary>The universal type keyword ("type A") that every clause carries, as its content comes.</summary>
    Protected Shared Sub AddTypeKeyword(spec As Specification, entity As Entity)
        Dim kw = Keyword.CreateKeyword(spec)
        kw.ParentEntityID = entity.EntityID
        kw.GuidanceID = entity.GuidanceID & "_U_Tpe"
        kw.QUAVOVEXKeywordID = kw.GuidanceID
        kw.KeywordName = "Type"
        kw.KeywordValue = "<Txt>A</Txt>"
        kw.KeywordType = Keyword.KeywordTypes.Universal
        kw.SortOrder = 0
        kw.Add(False, Nothing, SaveListItemType.Structural)
    End Sub

    ''' <summary>A system with one performance clause under it and two clause items, queued as the editors queue them.</summary>
    Protected Shared Function AddSystemWithClause(spec As Specification) As SystemPerformanceEntity
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "A", "B", "C", "Roofs")
        ws.Add(False, Nothing, SaveListItemType.Structural)
        Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "A", "B", "C", "10")
        clauseCI.ParentClassificationItemID = ws.ClassificationItemID
        clauseCI.Add(False, Nothing, SaveListItemType.Structural)

        Dim system = SystemEntity.CreateNewEntity(spec)
        system.Title = "Roof system"
        system.GuidanceID = "A_B_C_05"
        system.PrimaryClassificationItemID = ws.ClassificationItemID
        system.Add(True, Nothing, SaveListItemType.Structural)
        AddTypeKeyword(spec, system)

        Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
        clause.Title = "Roof performance"
        clause.GuidanceID = "A_B_C_10"
        clause.PrimaryClassificationItemID = clauseCI.ClassificationItemID
        clause.Add(True, Nothing, SaveListItemType.Structural)
        AddTypeKeyword(spec, clause)

        ' The system names the clause in one of its items; the parent-system links follow from that.
        Dim systemItem = Keyword.CreateKeyword(spec)
        systemItem.ParentEntityID = system.EntityID
        systemItem.KeywordName = "Performance"
        systemItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
        systemItem.KeywordType = Keyword.KeywordTypes.Relational
        systemItem.SortOrder = 1
        systemItem.Add(False, Nothing, SaveListItemType.Structural)
        KeywordLinkInfo.CreateKeywordLinkInfo(systemItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
        Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)

        For i = 1 To 2
            Dim kw = Keyword.CreateKeyword(spec)
            kw.ParentEntityID = clause.EntityID
            kw.KeywordName = "Item " & i
            kw.KeywordValue = "<Txt>Value " & i & "</Txt>"
            kw.KeywordType = Keyword.KeywordTypes.UserAuthored
            kw.SortOrder = i
            kw.Add(False, Nothing, SaveListItemType.Structural)
        Next
        Return clause
    End Function

    ''' <summary>Closes the job and opens its file again.</summary>
    Protected Function Reopen(spec As Specification) As Specification
        Dim path = spec.URL
        spec.Close()
        Return _specMan.OpenSpecification(path)
    End Function

End Class

''' <summary>
''' The job files share one search index (in the temp folder), so their tests run one at a time. The
''' editors, panels and publishing read the program's Resources folder: the install location is here.
''' </summary>
<CollectionDefinition("DorvaBex job files", DisableParallelization:=True)>
Public Class DorvaBexJobFilesCollection
    Implements ICollectionFixture(Of InstallHere)
End Class
