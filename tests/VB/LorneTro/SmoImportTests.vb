Imports LorneTro.Smo

''' <summary>The SpecMaster import: an export becomes a job, and the report says which clauses came and why others did not.</summary>
<Collection("DorvaBex job files")>
Public Class SmoImportTests
    Inherits JobTestBase

    <Fact>
    Public Sub AnExportBecomesAJobAndTheReportGivesEachRefusedClauseItsReason()
        Dim export = Path.Combine(_folder, "tower.smimp")
        File.WriteAllText(export,
            "<smo title=""Tower &amp; podium"" reference=""TP-7"">" &
            "<clause title=""Curtain walling"" notation=""Ss_25_10"" uniclassTitle=""Curtain walling systems"" />" &
            "<clause title=""Glass panel"" notation=""Pr_20_85"" parentTitle=""Curtain walling"" />" &
            "<clause title=""Old panel"" notation=""Pr_20_86"" parentTitle=""Curtain walling"" delisted=""true"" />" &
            "<clause title=""Loose sealant"" notation=""Pr_35_31"" parentTitle=""Roofing"" />" &
            "<clause title=""No number"" />" &
            "</smo>")

        Dim report As SmoImporter.ImportReport
        Using importer As New SmoImporter()
            report = importer.Import(export, Nothing)
        End Using

        Assert.Equal({"Curtain walling", "Glass panel"}, report.SuccessfulClauses.Select(Function(c) c.Title))
        Assert.Equal({"Delisted", "NoParent", "NoUniclassNotationProvided"},
                     report.UnsuccessfulClauses.Select(Function(c) c.HasFailedReason.ToString()))
        Assert.True(report.HasError)

        Dim job = _specMan.OpenSpecification(report.Filepath)
        Assert.Equal("Tower & podium", job.Title)
        Assert.Equal("TP-7", job.ProjectNumber)
        job.Close()
    End Sub

End Class
