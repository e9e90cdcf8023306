Imports Welronor.Common.OpenXML.Helpers

Namespace OpenXMLHelpers

    ''' <summary>
    ''' Each case builds a workbook export that derives its location from a job file path, then
    ''' checks the names it offers and how it treats the chosen file.
    ''' </summary>
    Public Class ExportBaseTests

        ''' <summary>An Excel export as the COBie export derives one, placed beside the job file.</summary>
        Private Class CobieExport
            Inherits ExcelExporter

            ''' <summary>
            ''' The export type goes to the base first. The default location is derived straight
            ''' after, so DefaultFileName and DefaultDirectory are ready as soon as the object
            ''' exists.
            ''' </summary>
            Public Sub New(jobPath As String)
                MyBase.New(New OpenXMLExportType(OpenXMLExportType.Type.COBieExport))
                SetDefaultLocation(jobPath)
            End Sub

            Protected Overrides Sub SetDefaultLocation(originalFilePath As String)
                SetDefaultFileLocation(originalFilePath)
            End Sub
        End Class

        <Fact>
        Public Sub CobieExport_OffersAWorkbookBesideTheJobAndRefusesAFileInUse()
            ' GetTempPath ends with a separator. Both sides are trimmed at the directory check, so
            ' only the folder itself is compared.
            Dim folder = Path.GetTempPath()
            Dim export As New CobieExport(Path.Combine(folder, "Office block.spex"))

            Assert.Equal("Office block.xlsx", export.DefaultFileName)
            Assert.Equal(folder.TrimEnd(Path.DirectorySeparatorChar), export.DefaultDirectory.TrimEnd(Path.DirectorySeparatorChar))
            Assert.Equal("Excel files (*.xlsx)|*.xlsx", export.ExportType.Filter)

            Dim target = Path.Combine(folder, Guid.NewGuid().ToString() & ".xlsx")
            Try
                ' While this handle holds the file with FileShare.None, SetFilePath throws
                ' IOException. Once the Using block releases it, the same path is accepted and
                ' stored as FilePath.
                Using held As New FileStream(target, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
                    Assert.Throws(Of IOException)(Sub() export.SetFilePath(target))
                End Using
                export.SetFilePath(target)
                Assert.Equal(target, export.FilePath)
            Finally
                File.Delete(target)
            End Try
        End Sub

    End Class

End Namespace
