Imports System.IO
Imports System.Xml.Linq
Imports DorvaBex

Namespace Smo

    ''' <summary>
    ''' Imports a SpecMaster export (.smimp) as a new quick job beside it. The export is XML: a root
    ''' with the project's title and reference, and one clause element a clause, with its title,
    ''' Uniclass notation and title, suffix, and the title and suffix of the system it belongs to.
    ''' The report tells which clauses were taken, which were not and why, for frmSMOImportReport.
    ''' </summary>
    Public Class SmoImporter
        Implements IDisposable

        Public Class ImportReport

            Public Class ClauseInfo
                Public Enum FailReason
                    Success
                    CouldntDownloadClause
                    NoChildren
                    NoParent
                    NoUniclassNotationProvided
                    Delisted
                End Enum

                Public Property Title As String
                Public Property Notation As String
                Public Property UniclassTitle As String
                Public Property Suffix As String
                Public Property ParentTitle As String
                Public Property ParentSuffix As String
                Public Property HasFailedReason As FailReason = FailReason.Success
            End Class

            Public Property Filepath As String
            Public Property ProjectTitle As String
            Public Property Reference As String
            Public Property ErrorMessage As String
            Public ReadOnly Property SuccessfulClauses As New List(Of ClauseInfo)
            Public ReadOnly Property UnsuccessfulClauses As New List(Of ClauseInfo)
            ''' <summary>Each warning is the reference text, then the message.</summary>
            Public ReadOnly Property Warnings As New List(Of String())

            Public ReadOnly Property HasError As Boolean
                Get
                    Return Not String.IsNullOrEmpty(ErrorMessage) OrElse UnsuccessfulClauses.Count > 0
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Reads the export and makes the job file (the export's name with .spex). Clauses without a
        ''' notation, delisted products and products whose system is not in the export are refused.
        ''' </summary>
        Public Function Import(ByVal filename As String, ByVal licenceInfo As Object) As ImportReport
            Dim report As New ImportReport()
            Dim doc As XDocument
            Try
                doc = XDocument.Load(filename)
            Catch ex As Exception
                report.ErrorMessage = String.Format("The file {0} could not be read: {1}", Path.GetFileName(filename), ex.Message)
                Return report
            End Try

            Dim root = doc.Root
            report.ProjectTitle = CStr(root.Attribute("title"))
            report.Reference = CStr(root.Attribute("reference"))

            Dim clauses = root.Elements("clause").ToList()
            Dim systemTitles = New HashSet(Of String)(clauses.Where(Function(c) String.IsNullOrEmpty(CStr(c.Attribute("parentTitle")))).Select(Function(c) CStr(c.Attribute("title"))))

            For Each element In clauses
                Dim info As New ImportReport.ClauseInfo With {
                    .Title = CStr(element.Attribute("title")),
                    .Notation = CStr(element.Attribute("notation")),
                    .UniclassTitle = CStr(element.Attribute("uniclassTitle")),
                    .Suffix = CStr(element.Attribute("suffix")),
                    .ParentTitle = CStr(element.Attribute("parentTitle")),
                    .ParentSuffix = CStr(element.Attribute("parentSuffix"))}

                If String.IsNullOrEmpty(info.Notation) Then
                    info.HasFailedReason = ImportReport.ClauseInfo.FailReason.NoUniclassNotationProvided
                ElseIf CStr(element.Attribute("delisted")) = "true" Then
                    info.HasFailedReason = ImportReport.ClauseInfo.FailReason.Delisted
                ElseIf Not String.IsNullOrEmpty(info.ParentTitle) AndAlso Not systemTitles.Contains(info.ParentTitle) Then
                    info.HasFailedReason = ImportReport.ClauseInfo.FailReason.NoParent
                End If

                If info.HasFailedReason = ImportReport.ClauseInfo.FailReason.Success Then
                    report.SuccessfulClauses.Add(info)
                Else
                    report.UnsuccessfulClauses.Add(info)
                End If
            Next

            report.Filepath = Path.ChangeExtension(filename, ".spex")
            Dim specMan As New QUAVOVEXSpecMan()
            Dim spec = specMan.CreateNewSpecificationFile(report.Filepath, report.Reference, report.ProjectTitle)
            If spec Is Nothing Then
                report.ErrorMessage = String.Format("The job {0} could not be written.", report.Filepath)
                Return report
            End If
            specMan.CloseSpecification(report.Filepath)
            Return report
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
