Imports System.ComponentModel
Imports System.Windows.Forms
Imports DorvaBex
Imports ElteNex
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>Importing a work section of the library (the content stand-in) into a job.</summary>
    <Collection("DorvaBex job files")>
    Public Class ClauseImportTests
        Inherits JobTestBase
        Implements IClassFixture(Of StandInServer)

        <Fact>
        Public Sub AWorkSectionComesIntoTheJobWithItsClauses()
            ' The import reports to the telemetry, which needs a key from the program's configuration (here beside the endpoints).
            Dim config = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
            config.Root.Element("appSettings").Add(<add key="InstrumentationKey" value=<%= ElteNexTests.ConfiguredDomain.TELEMETRY_KEY %>/>)
            ' The search index's library starts in the test's own domain first: started first in a domain that is then unloaded,
            ' it brings the test process down when this domain starts it later.
            NewJob().Close()
            Assert.Equal("ok", ElteNexTests.ConfiguredDomain.Run(Of String)(config.ToString(), AddressOf ImportAWorkSection))
        End Sub

        Private Shared Function ImportAWorkSection() As String
            ' A failure comes back as text: an assertion's exception does not cross into the test's domain.
            Try
                Return ImportAWorkSectionInner()
            Catch ex As Exception
                Return ex.ToString()
            End Try
        End Function

        Private Shared Function ImportAWorkSectionInner() As String
            Dim strFolder = Path.Combine(Path.GetTempPath(), "FenneTroTests", Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(strFolder)
            Dim spec = New QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing).CreateNewSpecificationFile(Path.Combine(strFolder, "job.spex"), "J-001", "Test job")
            ' Mono finds an endpoint's contract by scanning the loaded assemblies and fails once for each whose types
            ' can't load (WPF, once another test has loaded it); it remembers each, so trying again gets past them.
            Dim client As QUAVOVEXOnlineService.CAWSServiceClient = Nothing
            For Each objAssembly In AppDomain.CurrentDomain.GetAssemblies()
                Try
                    client = New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                    Exit For
                Catch ex As Reflection.ReflectionTypeLoadException
                End Try
            Next
            Dim ws = client.GetWorkSections("25", "10").Single(Function(w) w.Title = "Brick and block walling")
            Dim tag = QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(ws)

            Dim licence As New NorleZo.LicenceInfo With {.CurrentUser = New NorleZo.SeatInfo With {.EmailAddress = "tester@example.org"}}
            Dim importer As New clsClauseImporter(spec, New Listener(), licence)
            importer.DownloadWorkSection_Worker(Nothing, New DoWorkEventArgs(New Object() {New QUAVOVEXNavigatorNodeTag() {tag}, False}))

            Dim imported = spec.GetClassificationItemByNotation("25_10_30")
            Assert.NotNull(imported)
            Assert.Equal("Brick and block walling", imported.Title)
            Assert.NotEmpty(spec.CacheAccessor.Read(Of Entity)().Where(Function(e) e.CAWSNotation.StartsWith("25")))
            spec.Close()
            Return "ok"
        End Function

        ''' <summary>The progress dialog's part.</summary>
        Private NotInheritable Class Listener
            Implements ICacheProgress

            Private ReadOnly _worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

            Public ReadOnly Property Worker As BackgroundWorker Implements ICacheProgress.Worker
                Get
                    Return _worker
                End Get
            End Property
            Public Property Cancel As Boolean Implements ICacheProgress.Cancel
            Public ReadOnly Property IsMarquee As Boolean Implements ICacheProgress.IsMarquee
            Public Sub ReportProgress(percentProgress As Integer, userState As Object) Implements ICacheProgress.ReportProgress
            End Sub
            Public Sub SetCancelEnabled(enabled As Boolean) Implements ICacheProgress.SetCancelEnabled
            End Sub
            Public Sub SetMarquee() Implements ICacheProgress.SetMarquee
            End Sub
            Public Sub SetBlock() Implements ICacheProgress.SetBlock
            End Sub
            Public Sub MakeHidden() Implements ICacheProgress.MakeHidden
            End Sub
            Public Sub ErrorHandler(ex As Exception) Implements ICacheProgress.ErrorHandler
                Throw ex
            End Sub
            Public Function FilePicker(defaultDirectory As String, defaultFileName As String, extension As String, filter As String) As FilePickerResult Implements ICacheProgress.FilePicker
                Return Nothing
            End Function
            Public Function FolderPicker(defaultDirectory As String) As FolderPickerResult Implements ICacheProgress.FolderPicker
                Return Nothing
            End Function
        End Class

    End Class

End Namespace
