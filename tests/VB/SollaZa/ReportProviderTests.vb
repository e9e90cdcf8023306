Imports DorvaBex
Imports SollaZa
Imports SollaZa.Reporting.DataProviders
Imports SollaZa.Reporting.ViewModels

''' <summary>
''' The report panel's data: each provider run on a job built with 010, listing what the job holds
''' (empty values, manufacturers, notes...).
''' </summary>
<Collection("DorvaBex job files")>
Public Class ReportProviderTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder, named by a fresh GUID in "N" form (32 hex digits, no
    ''' dashes), so no two tests ever share a job file; Dispose deletes the folder again.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "SollaZaTests", Guid.NewGuid().ToString("N"))
    Private ReadOnly _spec As Specification
    Private ReadOnly _clause As Entity

    ''' <summary>
    ''' xunit makes a new instance for each fact, so every test reads its own freshly built and
    ''' saved job: one work section, one clause under it, four items on the clause and one note.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_folder)
        Dim specMan As New QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing)
        _spec = specMan.CreateNewSpecificationFile(Path.Combine(_folder, "job.spex"), "J-001", "Test job")

        Dim ws = ClassificationItem.CreateCAWSWorkSection(_spec, "25", "10", "30", "Brick walling")
        ws.Add(False, Nothing, SaveListItemType.Structural)
        _clause = SystemPerformanceEntity.CreateNewEntity(_spec)
        _clause.Title = "Facing brickwork"
        _clause.GuidanceID = "25_10_30_10"
        _clause.PrimaryClassificationItemID = ws.ClassificationItemID
        _clause.Add(True, Nothing, SaveListItemType.Structural)
        ' Each item is set up to land in exactly one report: Colour's value "<Txt />" has no text
        ' and so is the only empty value, and Manufacturer's text is the only manufacturer.
        AddItem("Colour", "<Txt />", "25_10_30_10_5", 1)
        AddItem("Manufacturer", "<Txt>Acme Bricks Ltd</Txt>", "25_10_30_10_30", 2)
        AddItem("Bond", "<Txt>Stretcher</Txt>", "25_10_30_10_7", 3)
        ' This runs after AddItem has already set SelectionMode to 0 and added the keyword, and it
        ' overrides that 0. It is what puts Brick, and only Brick, under contractor's choice.
        AddItem("Brick", "<Txt>Contractor's choice</Txt>", "25_10_30_10_8", 4).SelectionMode = Keyword.enumSelectionMode.ContractorChoice

        ' The user-notes report is expected to group by AddedByDID ("Tess Tester") and not by the
        ' AddedBy address. It is also expected to show only the body's text before the Brk
        ' element.
        Dim note = UserGuidance.CreateUserGuidance(_spec)
        note.AddedBy = "tester@example.org"
        note.AddedByDID = "Tess Tester"
        note.Title = "Check mortar"
        note.BodyXml = "<Body>Use grade M4<Brk />See sample panel</Body>"
        note.DateAdded = Date.Now
        note.SetParent(CType(_clause, DorvaBex.Interfaces.IHasUserGuidance), Nothing)
        note.Add()
        ' Saved as the program saves a job: through the progress dialog.
        Dim progress As New SollaZa.ControlForms.frmCacheProgress(Nothing, New ElteNex.CacheProgressDialogType(ElteNex.CacheProgressDialogType.Type.Save))
        progress.SaveAll(_spec)
        ' Cancel left False and an empty save list mean the whole job was written, so the tests
        ' read it as saved and not from pending items.
        Assert.False(progress.Cancel)
        Assert.False(_spec.SaveListManager.HasSaveItems())
    End Sub

    ''' <summary>
    ''' Each item becomes a child of _clause through ParentEntityID, so _clause must be set before
    ''' any call. The keyword is returned so the caller can change more fields on it, as the Brick
    ''' item does.
    ''' </summary>
    Private Function AddItem(name As String, value As String, id As String, order As Integer) As Keyword
        Dim kw = Keyword.CreateKeyword(_spec)
        kw.ParentEntityID = _clause.EntityID
        kw.KeywordName = name
        kw.KeywordValue = value
        kw.QUAVOVEXKeywordID = id
        kw.KeywordType = Keyword.KeywordTypes.QUAVOVEXAuthored
        kw.SortOrder = order
        kw.SelectionMode = 0
        kw.Add(False, Nothing, SaveListItemType.Structural)
        Return kw
    End Function

    ''' <summary>
    ''' The job is closed before its folder is deleted. An IOException from the delete is swallowed
    ''' so that a folder left behind does not fail the test; any other exception still propagates.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _spec.Close()
        Try
            Directory.Delete(_folder, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Each second-level item as "first-level title: its title [its descriptions and third-level items]".</summary>
    Private Function Report(provider As IReportDataProvider) As String()
        ' AllContent means nothing is filtered out. Traced for the empty-values provider: first
        ' level "Empty values", second level "Facing brickwork", one description "Colour" and no
        ' third-level items give "Empty values: Facing brickwork [Colour]". Descriptions come
        ' before third-level items, and an item with neither shows "[]".
        Return provider.GetFirstLevelItems(_spec, New ReportContent With {.AllContent = True}).
            SelectMany(Function(f) f.SecondLevelItems.Select(Function(s) $"{f.Title}: {s.Title} [{String.Join(", ", s.Descriptions.Select(Function(d) d.DisplayName).Concat(s.ThirdLevelItems.Select(Function(t) t.Title)))}]")).ToArray()
    End Function

    <Fact>
    Public Sub ProvidersListWhatTheJobHolds()
        Assert.Equal({"Empty values: Facing brickwork [Colour]"}, Report(New EmptyValuesProvider))
        Assert.Equal({"Contractor's choice: Facing brickwork [Brick]"}, Report(New ContractorsChoiceProvider))
        Assert.Equal({"A: Acme Bricks Ltd [Facing brickwork]"}, Report(New ManufacturersProvider))
        Assert.Equal({"Tess Tester: Facing brickwork > Check mortar [Use grade M4]"}, Report(New UserNotesProvider))
    End Sub

    <Fact>
    Public Sub ContentFilterKeepsOnlyTheChosenClauses()
        ' The same content object is used for both calls and changed in between. With ShowSystems
        ' on, an empty SystemIDs list keeps no clause at all, and adding the clause's EntityID as
        ' text brings back exactly one second-level item.
        Dim content As New ReportContent With {.SystemIDs = New List(Of String), .ShowSystems = True}
        Assert.Empty(New EmptyValuesProvider().GetFirstLevelItems(_spec, content).SelectMany(Function(f) f.SecondLevelItems))
        content.SystemIDs.Add(_clause.EntityID.ToString())
        Assert.Single(New EmptyValuesProvider().GetFirstLevelItems(_spec, content).SelectMany(Function(f) f.SecondLevelItems))
    End Sub

End Class
