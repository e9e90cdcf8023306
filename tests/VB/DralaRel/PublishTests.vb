Imports System.ComponentModel
Imports System.Windows.Forms
Imports DorvaBex
Imports DralaRel
Imports OfficeOpenXml

''' <summary>Publishing and exporting a job through the part's own exporters.</summary>
<Collection("DorvaBex job files")>
Public Class PublishTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' COBie: the clauses become rows of the template that the server hands out, their codes are
    ''' mapped to Uniclass through the mapping service, and the HTML report lands beside the workbook.
    ''' </summary>
    <Fact>
    Public Sub CobieExportWritesTheWorkbookAndItsReport()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim target As String = Path.Combine(_folder, "cobie.xlsx")

        Dim exporter As New ExportToCobie(spec, spec.URL, New ContentManager(), New TestListener(target),
                                          spec.GetClauseNotationsForCobieExport(), "token", spec.GetUserCreatedClauses().ToList())
        Dim serverError As String = Nothing
        Dim failure As Exception
        Using answers As New FormAnswers()
            answers.Answer(Of ExportToCobieForm)(Sub(form)
                                                     form.CreatedByTxt.Text = "Tester"
                                                     form.OkBtn.PerformClick()
                                                 End Sub)
            ' A failed mapping call shows the server error box: close it, so the test fails instead of waiting on it.
            answers.Answer(Of ElteNex.QUAVOVEXGenericMessageBox)(Sub(box)
                                                                   serverError = box.Title
                                                                   box.Close()
                                                               End Sub)
            failure = Record.Exception(Sub() RunExport(AddressOf exporter.Export))
        End Using
        Assert.True(serverError Is Nothing, serverError)
        Assert.Null(failure)

        Using package As New ExcelPackage(New FileInfo(target))
            Dim typeSheet = package.Workbook.Worksheets("Type")
            Dim cells = typeSheet.Cells(typeSheet.Dimension.Address).Select(Function(c) CStr(c.Value)).ToList()
            Assert.Contains(cells, Function(v) v IsNot Nothing AndAlso v.Contains(clause.Title))
        End Using
        Dim report = File.ReadAllText(Path.Combine(_folder, "cobie_Report.html"))
        Assert.Contains("Tester", report)
        spec.Close()
    End Sub

    ''' <summary>
    ''' Runs an export as the progress dialog's worker thread does, with no synchronization context
    ''' for the services' replies to wait on. Opening the written files in the desktop's programs
    ''' (the last step) finds no such program here.
    ''' </summary>
    Private Shared Sub RunExport(work As Action)
        Dim context = Threading.SynchronizationContext.Current
        Dim autoInstall = WindowsFormsSynchronizationContext.AutoInstall
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            work()
        Catch ex As Win32Exception
        Finally
            WindowsFormsSynchronizationContext.AutoInstall = autoInstall
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
    End Sub

    ''' <summary>The progress dialog's part: picks the given file and counts the progress reports.</summary>
    Private NotInheritable Class TestListener
        Implements ICacheProgress

        Private ReadOnly _fileName As String
        Private ReadOnly _worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

        Public Sub New(fileName As String)
            _fileName = fileName
        End Sub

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
            Return New FilePickerResult With {.FileName = _fileName, .Result = DialogResult.OK}
        End Function
        Public Function FolderPicker(defaultDirectory As String) As FolderPickerResult Implements ICacheProgress.FolderPicker
            Return New FolderPickerResult With {.ShowDialog = DialogResult.OK, .SelectedPath = Path.GetDirectoryName(_fileName)}
        End Function
    End Class
End Class
