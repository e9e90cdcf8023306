Imports DorvaBex
Imports LorneTro
Imports LorneTro.Smo

''' <summary>
''' The SpecMaster import: an export becomes a job with its systems and products from the content
''' service, and the report says which clauses came and why others did not; an unreadable export
''' opens nothing.
''' </summary>
<Collection("DorvaBex job files")>
Public Class SmoImportTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    <Fact>
    Public Sub AnExportBecomesAJobWithItsSystemsAndProductsAndTheReportGivesEachRefusedClauseItsReason()
        ' The export holds seven clauses, and the assertions below put each in one outcome: the
        ' system and its Mortar child succeed, and the others are refused as delisted, with a
        ' parent title that no clause in the export has, with no notation, as a top-level clause
        ' with no children, or with a notation the content service could not supply.
        Dim export = Path.Combine(_folder, "harbour.smimp")
        File.WriteAllText(export,
            "<smo title=""Harbour &amp; kiosk"" reference=""HB-42"">" &
            "<clause title=""Clay facing brickwork"" notation=""25_10_30_110"" />" &
            "<clause title=""Mortar"" notation=""25_10_30_210"" parentTitle=""Clay facing brickwork"" />" &
            "<clause title=""Old mortar"" notation=""25_10_30_211"" parentTitle=""Clay facing brickwork"" delisted=""true"" />" &
            "<clause title=""Unknown product"" notation=""25_10_30_999"" parentTitle=""Clay facing brickwork"" />" &
            "<clause title=""Loose ties"" notation=""25_10_50_110"" parentTitle=""Cavity walls"" />" &
            "<clause title=""Laying generally"" notation=""25_10_30_610"" />" &
            "<clause title=""No number"" />" &
            "</smo>")
        Dim broken = Path.Combine(_folder, "broken.smimp")
        File.WriteAllText(broken, "no export")
        Dim job = NewJob()

        Dim report As SmoImporter.ImportReport = Nothing
        ' InMainWindow returns the lambda's result; the expected string is the job's URL followed
        ' by the message, so the failed open leaves the job already open as the current one.
        Dim strResult = NavigatorJobTests.InMainWindow(job,
            Function(frm, controller, answers)
                ' As the program's Open imports an export (OpenSMOExport), with its report kept.
                report = New SollaZa.ControlForms.frmCacheProgress(frm, New ElteNex.CacheProgressDialogType(ElteNex.CacheProgressDialogType.Type.ImportSmo)).
                    ImportSMO(New SmoImporter(), export, controller.LicenseInfo)
                ' The broken file goes through the program's Open path instead of the importer, so
                ' its read error reaches the user as a message and the test does not throw.
                controller.OpenSMOExport(broken)
                Return controller.SpecURL
            End Function)
        Assert.True(strResult = job.URL & " message: The file broken.smimp could not be read: Data at the root level is invalid. Line 1, position 1.", strResult)

        ' Equal compares in order, so the successful clauses must come in export order: the
        ' system, then its product.
        Assert.Equal({"Clay facing brickwork", "Mortar"}, report.SuccessfulClauses.Select(Function(c) c.Title))
        ' The expected order of refusals differs from the export's order, with the download
        ' failure last, so the report orders its refusals itself; any change to that order fails
        ' this assertion.
        Assert.Equal({"Old mortar Delisted", "Loose ties NoParent", "No number NoUniclassNotationProvided", "Laying generally NoChildren", "Unknown product CouldntDownloadClause"},
                     report.UnsuccessfulClauses.Select(Function(c) c.Title & " " & c.HasFailedReason.ToString()))

        ' Filepath is the job file the import wrote, opened fresh here so that the checks read
        ' what was saved and not what is in memory.
        Dim imported = _specMan.OpenSpecification(report.Filepath)
        ' The &amp; in the export's title attribute comes back decoded as a plain ampersand.
        Assert.Equal("Harbour & kiosk", imported.Title)
        Assert.Equal("HB-42", imported.ProjectNumber)
        ' The system's item names its product, as adding it to the system from the library does.
        Assert.Equal({"Clay facing brickwork", "Mortar"}, imported.CacheAccessor.Read(Of Entity)().Select(Function(e) e.Title).OrderBy(Function(t) t))
        Dim mortar = imported.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Mortar")
        Dim system = imported.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Clay facing brickwork")
        ' Item 25_10_30_110_2 of the system carries the Mortar entity's ID in its value, and that
        ' ID is what links the system to its product.
        Assert.Contains(mortar.EntityID.ToString(), imported.GetKeywordByQUAVOVEXKeywordID("25_10_30_110_2", system.EntityID).KeywordValue)
        imported.Close()
    End Sub

    ''' <summary>A library clause whose item has a default value (25-10-30/610, Joint thickness 10 mm) comes into the job with it.</summary>
    <Fact>
    Public Sub AClauseWhoseItemHasADefaultValueComesIntoTheJobWithIt()
        Dim export = Path.Combine(_folder, "laying.smimp")
        ' Here Laying generally has a child in the export, so unlike the first test it is not
        ' refused for having no children.
        File.WriteAllText(export, "<smo title=""Laying"" reference=""L-1""><clause title=""Laying generally"" notation=""25_10_30_610"" />" &
                                  "<clause title=""Mortar"" notation=""25_10_30_210"" parentTitle=""Laying generally"" /></smo>")
        Dim report As SmoImporter.ImportReport = Nothing
        Dim strResult = NavigatorJobTests.InMainWindow(NewJob(),
            Function(frm, controller, answers)
                report = New SollaZa.ControlForms.frmCacheProgress(frm, New ElteNex.CacheProgressDialogType(ElteNex.CacheProgressDialogType.Type.ImportSmo)).
                    ImportSMO(New SmoImporter(), export, controller.LicenseInfo)
                ' The expected result names only Laying generally, so the Mortar clause under it
                ' is not counted among the successes in this import.
                Return String.Join(",", report.SuccessfulClauses.Select(Function(c) c.Title))
            End Function)
        Dim imported = _specMan.OpenSpecification(report.Filepath)
        Dim laying = imported.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Laying generally")
        ' The keyword value is XML, and XElement.Value joins all of its text, giving the library's
        ' default of "10 mm".
        strResult &= "|" & XElement.Parse(imported.GetKeywordByQUAVOVEXKeywordID("25_10_30_610_1", laying.EntityID).KeywordValue).Value
        imported.Close()
        Assert.True(strResult = "Laying generally|10 mm", strResult)
    End Sub

End Class
