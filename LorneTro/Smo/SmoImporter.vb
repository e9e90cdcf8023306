Imports System.IO
Imports System.Xml.Linq
Imports DorvaBex
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro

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
        ''' Reads the export and makes the job file (the export's name with .spex), with the clauses
        ''' from the content service. Clauses without a notation, delisted products, products whose
        ''' system is not in the export, systems without products and clauses the service does not
        ''' hold are refused. An export that cannot be read throws, so no report comes back.
        ''' </summary>
        Public Function Import(ByVal filename As String, ByVal licenceInfo As Object, ByVal listener As ICacheProgress) As ImportReport
            Dim report As New ImportReport()
            Dim doc As XDocument
            Try
                doc = XDocument.Load(filename)
            Catch ex As Exception
                Throw New IOException(String.Format("The file {0} could not be read: {1}", Path.GetFileName(filename), ex.Message), ex)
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

            For Each info In report.SuccessfulClauses.Where(Function(s) String.IsNullOrEmpty(s.ParentTitle) AndAlso Not report.SuccessfulClauses.Any(Function(c) c.ParentTitle = s.Title)).ToList()
                Refuse(report, info, ImportReport.ClauseInfo.FailReason.NoChildren)
            Next

            report.Filepath = Path.ChangeExtension(filename, ".spex")
            Dim specMan As New QUAVOVEXSpecMan()
            Dim spec = specMan.CreateNewSpecificationFile(report.Filepath, report.Reference, report.ProjectTitle)
            If spec Is Nothing Then
                report.ErrorMessage = String.Format("The job {0} could not be written.", report.Filepath)
                Return report
            End If

            ' As the library navigator adds them: each system, then each product into the item of
            ' its system that the library offers the product for.
            Dim importer As New clsClauseImporter(spec, listener, licenceInfo)
            Dim client As New ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            Dim caws As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Dim systems As New Dictionary(Of String, Guid)
            For Each info In report.SuccessfulClauses.OrderBy(Function(c) Not String.IsNullOrEmpty(c.ParentTitle)).ToList()
                Dim item = client.GetClauseClassificationInfo(info.Notation, NorleZo.LicensingManager.GetObfuscatedWebServiceToken(licenceInfo))
                If item Is Nothing Then
                    Refuse(report, info, ImportReport.ClauseInfo.FailReason.CouldntDownloadClause)
                ElseIf String.IsNullOrEmpty(info.ParentTitle) Then
                    Dim tag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(item)
                    importer.DownloadSystemClauseSync(tag)
                    If tag.LocalSpecEntityID = Guid.Empty Then Refuse(report, info, ImportReport.ClauseInfo.FailReason.CouldntDownloadClause) Else systems(info.Title) = tag.LocalSpecEntityID
                Else
                    Dim parents = caws.GetParentsForAddToJobWith(item.ClauseID)
                    Dim keyword = If(systems.ContainsKey(info.ParentTitle), spec.GetEntityByID(systems(info.ParentTitle)).GetAllKeywords().FirstOrDefault(Function(k) k.SourceKeywordID.HasValue AndAlso parents.ContainsKey(k.SourceKeywordID.Value)), Nothing)
                    If keyword Is Nothing Then
                        Refuse(report, info, ImportReport.ClauseInfo.FailReason.NoParent)
                        Continue For
                    End If
                    item.LinkTitle = item.Title
                    Dim clauseID = importer.DownloadClauseSync(item, keyword, False, True, keyword.ParentEntityID.Value, New List(Of Guid) From {keyword.ParentEntityID.Value})
                    ' The system's item names the product, after the products it names already.
                    Dim links = XElement.Parse(If(String.IsNullOrEmpty(keyword.KeywordValue), "<Txt />", keyword.KeywordValue)).Descendants("RlEnt").Select(Function(l) l.ToString(SaveOptions.DisableFormatting)).ToList()
                    links.Add(New XElement("RlEnt", New XAttribute("id", clauseID), New XElement("Txt", spec.GetEntityByID(clauseID).ClauseTitleFull)).ToString(SaveOptions.DisableFormatting))
                    keyword.KeywordValue = KeywordXmlHelper.CreateXmlForKeyword(links)
                    keyword.Update(Nothing, SaveListItemType.Structural)
                End If
            Next
            spec.SaveListManager.SaveAll(Nothing)
            specMan.CloseSpecification(report.Filepath)
            Return report
        End Function

        Private Shared Sub Refuse(report As ImportReport, info As ImportReport.ClauseInfo, reason As ImportReport.ClauseInfo.FailReason)
            info.HasFailedReason = reason
            report.SuccessfulClauses.Remove(info)
            report.UnsuccessfulClauses.Add(info)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
