' Stand-in for the program's servers (not the maker's content): the content the stand-in answers from, read from the
' data files in Data/ (content.xml: groups, sub-groups, work sections, clauses with their clause items (keywords),
' suggested values, contracts and guidance; products.xml: manufacturers and products; service.xml: the service
' version, the software versions and the service messages). Each request selects from it and shapes its answer.
Imports System.Security.Cryptography
Imports ElteNex.QUAVOVEXOnlineService

Namespace Global.QUAVOVEXServices

    Public Module Content

        Public Property Caws As XElement
        Public Property Products As XElement
        Public Property Service As XElement

        Public Sub Load(dataDir As String)
            Caws = XElement.Load(Path.Combine(dataDir, "content.xml"))
            Products = XElement.Load(Path.Combine(dataDir, "products.xml"))
            Service = XElement.Load(Path.Combine(dataDir, "service.xml"))
        End Sub

        ''' <summary>A stable ID for a notation or key, so the same item has the same ID in every answer.</summary>
        Public Function IdOf(key As String) As Guid
            Using md5 = System.Security.Cryptography.MD5.Create()
                Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(key)))
            End Using
        End Function

        Public Function Attr(el As XElement, name As String, Optional fallback As String = Nothing) As String
            Dim a = el?.Attribute(name)
            Return If(a Is Nothing, fallback, a.Value)
        End Function

        Public Function IntAttr(el As XElement, name As String, Optional fallback As Integer = 0) As Integer
            Dim v = Attr(el, name)
            Return If(v Is Nothing, fallback, Integer.Parse(v))
        End Function

        ''' <summary>The last part of an underscore notation ("25_10_30" gives "30").</summary>
        Public Function ShortOf(notation As String) As String
            Return notation.Substring(notation.LastIndexOf("_"c) + 1)
        End Function

        ''' <summary>The notation the program shows ("25_10_30_110" gives "25-10-30/110").</summary>
        Public Function FriendlyOf(notation As String) As String
            Dim s = notation.Replace("_"c, "-"c)
            Return If(s.Length > 8, s.Substring(0, 8) & "/" & s.Substring(9), s)
        End Function

        Public ReadOnly Property Groups As IEnumerable(Of XElement)
            Get
                Return Caws.Elements("group")
            End Get
        End Property

        Public ReadOnly Property WorkSections As IEnumerable(Of XElement)
            Get
                Return Caws.Descendants("worksection")
            End Get
        End Property

        Public ReadOnly Property Clauses As IEnumerable(Of XElement)
            Get
                Return Caws.Descendants("clause")
            End Get
        End Property

        Public ReadOnly Property Keywords As IEnumerable(Of XElement)
            Get
                Return Caws.Descendants("keyword")
            End Get
        End Property

        ''' <summary>The group, sub-group or work section element of the given codes (Nothing for an unknown one).</summary>
        Public Function Find(group As String, Optional subGroup As String = Nothing, Optional workSection As String = Nothing) As XElement
            Dim el = Groups.FirstOrDefault(Function(g) Attr(g, "Notation") = group)
            If subGroup IsNot Nothing Then el = el?.Elements("subgroup").FirstOrDefault(Function(s) ShortOf(Attr(s, "Notation")) = subGroup)
            If workSection IsNot Nothing Then el = el?.Elements("worksection").FirstOrDefault(Function(w) ShortOf(Attr(w, "Notation")) = workSection)
            Return el
        End Function

        ''' <summary>The clause element whose notation (with or without the underscores) is given.</summary>
        Public Function FindClause(notation As String) As XElement
            Return Clauses.FirstOrDefault(Function(c) NotationOf(c) = notation OrElse FriendlyOf(NotationOf(c)) = notation)
        End Function

        Public Function NotationOf(el As XElement) As String
            If el.Name = "clause" Then Return Attr(el.Parent, "Notation") & "_" & Attr(el, "Number")
            Return Attr(el, "Notation")
        End Function

        Public Function ServiceLevelsOf(el As XElement) As Integer
            Return IntAttr(el.AncestorsAndSelf().FirstOrDefault(Function(a) a.Attribute("ServiceLevels") IsNot Nothing), "ServiceLevels", 1)
        End Function

        ''' <summary>The bits of the clause types found under an item (1 &lt;&lt; type).</summary>
        Public Function ClauseTypesOf(el As XElement) As Integer
            Return el.DescendantsAndSelf("clause").Aggregate(0, Function(acc, c) acc Or (1 << IntAttr(c, "Type")))
        End Function

        ''' <summary>The Uniclass 2015 codes and titles that the data maps an item's notation to (attribute Uniclass="code|title;...").</summary>
        Public Function UniclassFor(code As String) As Dictionary(Of String, String)
            Dim el = Caws.Descendants().FirstOrDefault(Function(e) e.Attribute("Uniclass") IsNot Nothing AndAlso (NotationOf(e) = code OrElse FriendlyOf(NotationOf(e)) = code))
            Return If(Attr(el, "Uniclass"), "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(p) p.Split("|"c)).ToDictionary(Function(p) p(0), Function(p) p(1))
        End Function

        Public Function ToGroup(g As XElement) As GroupClassificationItem
            Dim n = Attr(g, "Notation")
            Return New GroupClassificationItem With {.Group = n, .Notation = n, .FriendlyNotation = n, .FriendlyNotationShort = n,
                .GroupClassificationItemID = IdOf(n), .GuidanceID = n, .Title = Attr(g, "Title"), .Type = 0,
                .ServiceLevels = ServiceLevelsOf(g), .ClauseTypes = ClauseTypesOf(g)}
        End Function

        Public Function ToSubGroup(s As XElement) As SubGroupClassificationItem
            Dim n = Attr(s, "Notation")
            Return New SubGroupClassificationItem With {.Group = Attr(s.Parent, "Notation"), .SubGroup = ShortOf(n), .Notation = n,
                .FriendlyNotation = FriendlyOf(n), .FriendlyNotationShort = ShortOf(n), .SubGroupClassificationItemID = IdOf(n),
                .GuidanceID = n, .Title = Attr(s, "Title"), .Type = 0, .ServiceLevels = ServiceLevelsOf(s), .ClauseTypes = ClauseTypesOf(s)}
        End Function

        Public Function ToWorkSection(w As XElement) As WorkSectionClassificationItem
            Dim n = Attr(w, "Notation")
            Dim sg = w.Parent, g = w.Parent.Parent
            Return New WorkSectionClassificationItem With {.Group = Attr(g, "Notation"), .GroupName = Attr(g, "Title"),
                .GroupClassificationItemID = IdOf(Attr(g, "Notation")), .GroupGuidanceID = Attr(g, "Notation"),
                .SubGroup = ShortOf(Attr(sg, "Notation")), .SubGroupName = Attr(sg, "Title"), .SubGroupClassificationItemID = IdOf(Attr(sg, "Notation")),
                .SubGroupGuidanceID = Attr(sg, "Notation"), .WorkSection = ShortOf(n), .Notation = n, .FriendlyNotation = FriendlyOf(n),
                .FriendlyNotationShort = ShortOf(n), .WorkSectionClassificationItemID = IdOf(n), .GuidanceID = n, .Title = Attr(w, "Title"),
                .Type = IntAttr(w, "Type"), .ServiceLevels = ServiceLevelsOf(w), .ClauseTypes = ClauseTypesOf(w),
                .SourceDocuments = {New SourceDocumentInfo With {.SourceID = IdOf("source"), .Title = Attr(Caws, "Source"), .ServiceLevel = ServiceLevelsOf(w)}}}
        End Function

        Public Function ToClauseItem(c As XElement) As EntityClassificationItem
            Dim w = ToWorkSection(c.Parent)
            Dim n = NotationOf(c)
            Return New EntityClassificationItem With {.ClauseID = IdOf(n), .PrimaryClassificationItemID = IdOf(n & "#ci"), .ClauseNumber = Attr(c, "Number"),
                .Group = w.Group, .GroupName = w.GroupName, .GroupClassificationItemID = w.GroupClassificationItemID, .GroupGuidanceID = w.GroupGuidanceID,
                .SubGroup = w.SubGroup, .SubGroupName = w.SubGroupName, .SubGroupClassificationItemID = w.SubGroupClassificationItemID,
                .SubGroupGuidanceID = w.SubGroupGuidanceID, .WorkSection = w.WorkSection, .WorkSectionName = w.Title,
                .WorkSectionClassificationItemID = w.WorkSectionClassificationItemID, .WorkSectionGuidanceID = w.GuidanceID,
                .Notation = n, .FriendlyNotation = FriendlyOf(n), .FriendlyNotationShort = Attr(c, "Number"), .Title = Attr(c, "Title"),
                .GuidanceID = n, .Type = IntAttr(c, "Type"), .IsHeading = Attr(c, "IsHeading") = "true", .IsSchedule = False,
                .IsClassificationVisible = True, .IsOfficeMaster = False, .EntitySortOrder = c.ElementsBeforeSelf("clause").Count(),
                .QUAVOVEXPlusID = Attr(c, "QUAVOVEXPlusID"), .SourceID = 1, .LastModifiedDate = Date.Parse(Attr(Caws, "Published")),
                .SourceDocuments = w.SourceDocuments}
        End Function

        Public Function ToEntity(c As XElement, Optional withKeywords As Boolean = True) As EntityInfo
            Dim item = ToClauseItem(c)
            Return New EntityInfo With {.EntityID = item.ClauseID, .EntityPrimaryClassificationItemID = item.PrimaryClassificationItemID,
                .ClassificationItem = item, .Notation = item.Notation, .Title = item.Title, .Type = item.Type, .IsHeading = item.IsHeading,
                .IsSchedule = False, .IsClassificationVisible = True, .GuidanceID = item.GuidanceID, .SourceID = 1, .SortOrder = item.EntitySortOrder,
                .BodyXml = If(c.Element("body")?.Value, ""), .AnnotationText = If(c.Element("guidance")?.Value, ""), .QUAVOVEXPlusID = item.QUAVOVEXPlusID,
                .LastModifiedDate = item.LastModifiedDate, .BodyLastModifiedDate = item.LastModifiedDate, .CurrentServerTime = Date.Now,
                .QUAVOVEXPublicationLabel = Attr(Caws, "Source"), .SourceDocuments = item.SourceDocuments,
                .ContractInfo = c.Elements("contract").Select(Function(k) New ContractInfo With {.ContractNumber = Attr(k, "Code"),
                    .ContractName = Attr(Caws.Elements("contract").FirstOrDefault(Function(x) Attr(x, "Code") = Attr(k, "Code")), "ContractName"),
                    .ParentEntityNotation = item.Notation}).ToArray(),
                .ExternalDocuments = {}, .Keywords = If(withKeywords, c.Elements("keyword").Select(Function(k) ToKeyword(k)).ToArray(), {})}
        End Function

        Public Function ToKeyword(k As XElement) As KeywordInfo
            Dim id = Attr(k, "QUAVOVEXKeywordID")
            Return New KeywordInfo With {.KeywordID = IdOf(id), .QUAVOVEXKeywordID = id, .KeywordName = Attr(k, "Name"),
                .KeywordValue = If(k.Attribute("Value") Is Nothing, "", New XElement("Txt", Attr(k, "Value")).ToString(SaveOptions.DisableFormatting)),
                .AuthEnvID = Attr(k, "AuthEnvID"), .KeywordType = CShort(IntAttr(k, "KeywordType")), .SortOrder = k.ElementsBeforeSelf("keyword").Count(),
                .ParentEntityNotation = NotationOf(k.Parent), .HasSVals = k.Elements("value").Any(), .IsEditableByDefault = True,
                .IsComponent = False, .IsAppearsWith = False, .Status = 0, .GuidanceID = id, .CurrentServerTime = Date.Now,
                .LastModifiedDate = Date.Parse(Attr(Caws, "Published")),
                .AppearsWithEntities = Clauses.Where(Function(c) Attr(c, "SuggestedFor") = id).Select(Function(c) ToEntity(c, False)).ToArray()}
        End Function

        Public Function ToSuggestedValue(k As XElement) As SuggestedValue
            If k Is Nothing Then Return Nothing
            Dim n = NotationOf(k.Parent)
            Dim p = n.Split("_"c)
            Return New SuggestedValue With {.QUAVOVEXKeywordId = Attr(k, "QUAVOVEXKeywordID"), .Notation = n, .FriendlyNotation = FriendlyOf(n),
                .Group = p(0), .SubGroup = If(p.Length > 1, p(1), Nothing), .WorkSection = If(p.Length > 2, p(2), Nothing), .Clause = If(p.Length > 3, p(3), Nothing),
                .Values = k.Elements("value").Select(AddressOf ToValueResult).ToArray()}
        End Function

        ''' <summary>A suggested value as the program reads it: its text in a Txt element (Vls, as a job keeps its values).</summary>
        Public Function ToValueResult(v As XElement, i As Integer) As SuggestedValueResult
            Return New SuggestedValueResult With {.Value = New XElement("Vls", New XElement("Txt", v.Value)).ToString(SaveOptions.DisableFormatting),
                .FriendlyValue = v.Value, .ItemPosition = i}
        End Function

        Public Function ToContract(k As XElement) As SuggestedContract
            Dim c As New SuggestedContract With {.Code = Attr(k, "Code"), .ContractName = Attr(k, "ContractName"), .Publisher = Attr(k, "Publisher"),
                .PublisherFullName = Attr(k, "PublisherFullName"), .Role = Attr(k, "Role"), .ContractType = Attr(k, "ContractType"),
                .WorkType = Attr(k, "WorkType"), .Country = Attr(k, "Country"), .Client = Attr(k, "Client"),
                .SourceDocuments = {New SourceDocumentInfo With {.SourceID = IdOf("source"), .Title = Attr(Caws, "Source"), .ServiceLevel = ServiceLevelsOf(k)}}}
            For Each flag In {"BillOfQuantities", "Building", "ContractorDesignPortion", "Engineering", "Landscape", "NominatedSubContracts", "Scheduer", "Sections"}
                GetType(SuggestedContract).GetProperty(flag).SetValue(c, CType(Attr(k, flag, "false") = "true", Boolean?))
            Next
            Return c
        End Function

    End Module

End Namespace
