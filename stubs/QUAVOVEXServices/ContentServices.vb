' Stand-in for the program's servers (not the maker's service): the content services of the QUAVOVEXOnlineService
' contracts (CAWSService, ClauseDownloadService, SuggestedEntities, SuggestedValues, SuperBox, LinkResolver,
' ExternalDocuments, Uniclass2015MappingService). Each operation selects from the data of Content and the store.
' Method names and parameters are those of the contract operations (SoapDispatcher calls them by name).
Imports ElteNex.QUAVOVEXOnlineService

Namespace Global.QUAVOVEXServices

    Public Class CawsServiceImpl

        Public Function GetGroups() As GroupClassificationItem()
            Return Content.Groups.Select(AddressOf Content.ToGroup).ToArray()
        End Function

        Public Function GetSubGroups(strGroup As String) As SubGroupClassificationItem()
            Return Content.Find(strGroup)?.Elements("subgroup").Select(AddressOf Content.ToSubGroup).ToArray()
        End Function

        Public Function GetWorkSections(strGroup As String, strSubGroup As String) As WorkSectionClassificationItem()
            Return Content.Find(strGroup, strSubGroup)?.Elements("worksection").Select(AddressOf Content.ToWorkSection).ToArray()
        End Function

        Private Function ClausesIn(g As String, sg As String, ws As String, keep As Func(Of XElement, Boolean)) As EntityClassificationItem()
            Return Content.Find(g, sg, ws)?.Elements("clause").Where(keep).Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetSystems(strGroup As String, strSubGroup As String, strWorkSection As String) As EntityClassificationItem()
            Return ClausesIn(strGroup, strSubGroup, strWorkSection, Function(c) Content.IntAttr(c, "Type") <= 1)
        End Function

        Public Function GetClauses(strGroup As String, strSubGroup As String, strWorkSection As String) As EntityClassificationItem()
            Return ClausesIn(strGroup, strSubGroup, strWorkSection, Function(c) True)
        End Function

        Public Function GetClauses2(strGroup As String, strSubGroup As String, strWorkSection As String, intClauseType As Integer) As EntityClassificationItem()
            Return ClausesIn(strGroup, strSubGroup, strWorkSection, Function(c) Content.IntAttr(c, "Type") = intClauseType)
        End Function

        Public Function GetClauses3(strGroup As String, strSubGroup As String, strWorkSection As String, intClauseTypes As Integer()) As EntityClassificationItem()
            Return ClausesIn(strGroup, strSubGroup, strWorkSection, Function(c) intClauseTypes Is Nothing OrElse intClauseTypes.Contains(Content.IntAttr(c, "Type")))
        End Function

        Public Function PingWebService() As String
            Return "Service " & Content.Attr(Content.Service, "ServiceVersion") & " at " & Date.Now.ToString("o")
        End Function

        Public Function PingWebService2() As WebServiceInfo
            Return New WebServiceInfo With {.ServiceVersion = Content.Attr(Content.Service, "ServiceVersion"),
                                            .MinimumClientVersion = Content.Attr(Content.Service, "MinimumClientVersion")}
        End Function

        Public Function GetClassificationItemTitle(strNotation As String) As String
            Dim el = Content.Caws.Descendants().FirstOrDefault(Function(e) e.Attribute("Notation") IsNot Nothing AndAlso
                        (Content.Attr(e, "Notation") = strNotation OrElse Content.FriendlyOf(Content.Attr(e, "Notation")) = strNotation))
            If el Is Nothing Then el = Content.FindClause(strNotation)
            Return Content.Attr(el, "Title")
        End Function

        Public Function GetContractCommonWorkSections() As WorkSectionClassificationItem()
            Return Content.WorkSections.Where(Function(w) Content.IntAttr(w, "Type") = 2).Select(AddressOf Content.ToWorkSection).ToArray()
        End Function

        Private Shared Function HasContract(c As XElement, code As String) As Boolean
            Return c.Elements("contract").Any(Function(k) Content.Attr(k, "Code") = code)
        End Function

        Public Function GetContractSpecificWorkSections(strContractCode As String) As WorkSectionClassificationItem()
            Return Content.WorkSections.Where(Function(w) Content.IntAttr(w, "Type") = 1 AndAlso w.Elements("clause").Any(Function(c) HasContract(c, strContractCode))).
                Select(AddressOf Content.ToWorkSection).ToArray()
        End Function

        Public Function GetClausesInContractSpecificSection2(strGroup As String, strSubGroup As String, strWorkSection As String, strContractCode As String) As EntityClassificationItem()
            Return ClausesIn(strGroup, strSubGroup, strWorkSection, Function(c) HasContract(c, strContractCode))
        End Function

        Public Function GetWorkSectionsByTitle(strTitle As String) As WorkSectionClassificationItem()
            Return Content.WorkSections.Where(Function(w) Content.Attr(w, "Title").IndexOf(strTitle, StringComparison.OrdinalIgnoreCase) >= 0).
                Select(AddressOf Content.ToWorkSection).ToArray()
        End Function

        Public Function GetContractsForWorksectionAndServiceLevel(strWorksectionNotation As String, intServiceLevel As Integer) As Dictionary(Of String, String)
            Dim result As New Dictionary(Of String, String)
            Dim ws = Content.WorkSections.FirstOrDefault(Function(w) Content.Attr(w, "Notation") = strWorksectionNotation OrElse Content.FriendlyOf(Content.Attr(w, "Notation")) = strWorksectionNotation)
            If ws Is Nothing OrElse (Content.ServiceLevelsOf(ws) And intServiceLevel) = 0 Then Return result
            For Each code In ws.Descendants("contract").Select(Function(k) Content.Attr(k, "Code")).Distinct()
                result(code) = Content.Attr(Content.Caws.Elements("contract").FirstOrDefault(Function(k) Content.Attr(k, "Code") = code), "ContractName", code)
            Next
            Return result
        End Function

        ''' <summary>The clauses with a clause item that the child clause is suggested for, by that clause item's ID.</summary>
        Public Function GetParentsForAddToJobWith(strChildClauseGUID As Guid) As Dictionary(Of Guid, EntityClassificationItem)
            Dim result As New Dictionary(Of Guid, EntityClassificationItem)
            Dim child = Content.Clauses.FirstOrDefault(Function(c) Content.IdOf(Content.NotationOf(c)) = strChildClauseGUID)
            Dim kw = Content.Keywords.FirstOrDefault(Function(k) Content.Attr(k, "QUAVOVEXKeywordID") = Content.Attr(child, "SuggestedFor"))
            If kw IsNot Nothing Then result(Content.IdOf(Content.Attr(kw, "QUAVOVEXKeywordID"))) = Content.ToClauseItem(kw.Parent)
            Return result
        End Function

        Public Function GetParentsForAnnotator(strChildClauseGUID As Guid) As Dictionary(Of Guid, EntityClassificationItem)
            Return GetParentsForAddToJobWith(strChildClauseGUID)
        End Function

        Public Function HasParentSystems(pChildClauseID As Guid) As Boolean
            Return GetParentsForAddToJobWith(pChildClauseID).Values.Any(Function(p) p.Type.GetValueOrDefault <= 1)
        End Function

        Public Function GetNBSIDFromNotation(strNotation As String) As Guid
            Dim c = Content.FindClause(strNotation)
            Return If(c Is Nothing, Guid.Empty, Content.IdOf(Content.NotationOf(c)))
        End Function

        Public Function GetEntType(EntityID As Guid) As Integer
            Dim c = Content.Clauses.FirstOrDefault(Function(x) Content.IdOf(Content.NotationOf(x)) = EntityID)
            Return If(c Is Nothing, -1, Content.IntAttr(c, "Type"))
        End Function

        Public Function GetQUAVOVEXKeywordID(objKeyordID As Guid) As String
            Return Content.Attr(Content.Keywords.FirstOrDefault(Function(k) Content.IdOf(Content.Attr(k, "QUAVOVEXKeywordID")) = objKeyordID), "QUAVOVEXKeywordID")
        End Function

    End Class

    Public Class ClauseDownloadServiceImpl

        Private Shared Function ClauseAt(g As String, sg As String, ws As String, number As String) As XElement
            Return Content.Find(g, sg, ws)?.Elements("clause").FirstOrDefault(Function(c) Content.Attr(c, "Number") = number)
        End Function

        Private Shared Function Entity(c As XElement) As EntityInfo
            Return If(c Is Nothing, Nothing, Content.ToEntity(c))
        End Function

        Public Function GetClause(strNotation As String, strToken As String) As EntityInfo
            Return Entity(Content.FindClause(strNotation))
        End Function

        Public Function GetClause2(strGroup As String, strSubGroup As String, strWorkSection As String, strClauseNumber As String, strToken As String) As EntityInfo
            Return Entity(ClauseAt(strGroup, strSubGroup, strWorkSection, strClauseNumber))
        End Function

        Public Function GetWorksection(strNotation As String, strToken As String) As EntityInfo()
            Dim ws = Content.WorkSections.FirstOrDefault(Function(w) Content.Attr(w, "Notation") = strNotation OrElse Content.FriendlyOf(Content.Attr(w, "Notation")) = strNotation)
            Return ws?.Elements("clause").Select(AddressOf Entity).ToArray()
        End Function

        Public Function GetWorksection2(strGroup As String, strSubGroup As String, strWorkSection As String, strToken As String) As EntityInfo()
            Return Content.Find(strGroup, strSubGroup, strWorkSection)?.Elements("clause").Select(AddressOf Entity).ToArray()
        End Function

        Public Function GetWorksectionByContractCode2(strGroup As String, strSubGroup As String, strWorkSection As String, strContractCode As String, strToken As String) As EntityInfo()
            Return Content.Find(strGroup, strSubGroup, strWorkSection)?.Elements("clause").
                Where(Function(c) Not c.Elements("contract").Any() OrElse c.Elements("contract").Any(Function(k) Content.Attr(k, "Code") = strContractCode)).
                Select(AddressOf Entity).ToArray()
        End Function

        Public Function GetWorksectionByContractCode(strNotation As String, strContractCode As String, strToken As String) As EntityInfo()
            Dim p = strNotation.Split("_"c)
            Return If(p.Length < 3, Nothing, GetWorksectionByContractCode2(p(0), p(1), p(2), strContractCode, strToken))
        End Function

        Public Function GetKeywordForValidate(objKeywordID As Guid, strToken As String) As KeywordInfo
            Dim k = Content.Keywords.FirstOrDefault(Function(x) Content.IdOf(Content.Attr(x, "QUAVOVEXKeywordID")) = objKeywordID)
            Return If(k Is Nothing, Nothing, Content.ToKeyword(k))
        End Function

        Public Function GetClauseClassificationInfo(strNotation As String, strToken As String) As EntityClassificationItem
            Dim c = Content.FindClause(strNotation)
            Return If(c Is Nothing, Nothing, Content.ToClauseItem(c))
        End Function

        Public Function GetClauseClassificationInfoByID(objEntityID As Guid, strToken As String) As EntityClassificationItem
            Dim c = Content.Clauses.FirstOrDefault(Function(x) Content.IdOf(Content.NotationOf(x)) = objEntityID)
            Return If(c Is Nothing, Nothing, Content.ToClauseItem(c))
        End Function

    End Class

    Public Class SuggestedEntitiesImpl

        Public Function GetSuggestedSubEntities(strQUAVOVEXKeywordID As String) As EntityClassificationItem()
            Return Content.Clauses.Where(Function(c) Content.Attr(c, "SuggestedFor") = strQUAVOVEXKeywordID).Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetSuggestedSubEntities2(objKeywordID As Guid) As EntityClassificationItem()
            Return Content.Clauses.Where(Function(c) c.Attribute("SuggestedFor") IsNot Nothing AndAlso Content.IdOf(Content.Attr(c, "SuggestedFor")) = objKeywordID).
                Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetAllClauses(intClauseType As Integer) As EntityClassificationItem()
            Return Content.Clauses.Where(Function(c) Content.IntAttr(c, "Type") = intClauseType).Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetAllClauses2() As EntityClassificationItem()
            Return Content.Clauses.Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetClausesByTitle3(strTitle As String, intClauseType As Integer()) As EntityClassificationItem()
            Return Content.Clauses.Where(Function(c) Content.Attr(c, "Title").IndexOf(strTitle, StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
                                             (intClauseType Is Nothing OrElse intClauseType.Length = 0 OrElse intClauseType.Contains(Content.IntAttr(c, "Type")))).
                Select(AddressOf Content.ToClauseItem).ToArray()
        End Function

        Public Function GetClausesByTitle(strTitle As String) As EntityClassificationItem()
            Return GetClausesByTitle3(strTitle, Nothing)
        End Function

        Public Function GetClausesByTitle2(strTitle As String, intClauseType As Integer) As EntityClassificationItem()
            Return GetClausesByTitle3(strTitle, {intClauseType})
        End Function

        ''' <summary>Clauses, work sections and office masters (drafts when asked) whose title holds the words asked for.</summary>
        Public Function GetSearchResultsForString(strQuery As String, intClauseType As Integer(), strToken As String, boolIncludeDraftOfficeMasters As Boolean) As GetTitleInfo
            Return New GetTitleInfo With {.Clauses = GetClausesByTitle3(strQuery, intClauseType),
                .WorkSections = Content.WorkSections.Where(Function(w) Content.Attr(w, "Title").IndexOf(strQuery, StringComparison.OrdinalIgnoreCase) >= 0).Select(AddressOf Content.ToWorkSection).ToArray(),
                .OfficeMasters = New OfficeMastersImpl().GetOfficeMastersBySearchString(strQuery, strToken, boolIncludeDraftOfficeMasters)}
        End Function

    End Class

    Public Class SuggestedValuesImpl

        Private Shared Function KeywordOf(id As String) As XElement
            Return Content.Keywords.FirstOrDefault(Function(k) Content.Attr(k, "QUAVOVEXKeywordID") = id)
        End Function

        Public Function GetSuggestedValuesByKeywordId(KeywordID As Guid) As SuggestedValue
            Return Content.ToSuggestedValue(Content.Keywords.FirstOrDefault(Function(k) Content.IdOf(Content.Attr(k, "QUAVOVEXKeywordID")) = KeywordID))
        End Function

        Public Function GetSuggestedValuesByQUAVOVEXKeywordId(strQUAVOVEXKeywordId As String) As SuggestedValue
            Return Content.ToSuggestedValue(KeywordOf(strQUAVOVEXKeywordId))
        End Function

        Public Function GetSuggestedValuesByCawsNotation1(strGroup As String, strSubGroup As String, strWorkSection As String) As SuggestedValue()
            Return Content.Find(strGroup, strSubGroup, strWorkSection)?.Descendants("keyword").Select(AddressOf Content.ToSuggestedValue).ToArray()
        End Function

        Public Function GetSuggestedValuesByCawsNotation2(strGroup As String, strSubGroup As String, strWorkSection As String, strClause As String) As SuggestedValue()
            Return Content.Find(strGroup, strSubGroup, strWorkSection)?.Elements("clause").Where(Function(c) Content.Attr(c, "Number") = strClause).
                Elements("keyword").Select(AddressOf Content.ToSuggestedValue).ToArray()
        End Function

        Public Function GetSuggestedValuesForProjectDetailsKeyword(strKeywordName As String) As SuggestedValue
            Dim d = Content.Caws.Elements("projectdetail").FirstOrDefault(Function(p) String.Equals(Content.Attr(p, "Name"), strKeywordName, StringComparison.OrdinalIgnoreCase))
            If d Is Nothing Then Return Nothing
            Return New SuggestedValue With {.QUAVOVEXKeywordId = Content.Attr(d, "Name"),
                .Values = d.Elements("value").Select(AddressOf Content.ToValueResult).ToArray()}
        End Function

        ''' <summary>The contracts that fit every criterion given (an empty criterion fits all).</summary>
        Public Function ReturnContractList(strCSLocation As String, strCSPublisher As String, strCSRole As String, strCSContractType As String, strCSWorkType As String,
                                           strCSSections As String, strCSNominatedSubContracts As String, strCSBillOfQuantities As String, strCSContractsDesignPortion As String) As SuggestedContract()
            Dim criteria = {("Country", strCSLocation), ("Publisher", strCSPublisher), ("Role", strCSRole), ("ContractType", strCSContractType), ("WorkType", strCSWorkType),
                            ("Sections", strCSSections), ("NominatedSubContracts", strCSNominatedSubContracts), ("BillOfQuantities", strCSBillOfQuantities),
                            ("ContractorDesignPortion", strCSContractsDesignPortion)}
            Return Content.Caws.Elements("contract").
                Where(Function(k) criteria.All(Function(c) String.IsNullOrEmpty(c.Item2) OrElse String.Equals(Content.Attr(k, c.Item1, "false"), c.Item2, StringComparison.OrdinalIgnoreCase))).
                Select(AddressOf Content.ToContract).ToArray()
        End Function

        Public Function ReturnSuggestedContractForCode(strCode As String) As SuggestedContract
            Dim k = Content.Caws.Elements("contract").FirstOrDefault(Function(x) Content.Attr(x, "Code") = strCode)
            Return If(k Is Nothing, Nothing, Content.ToContract(k))
        End Function

    End Class

    Public Class SuperBoxImpl

        ''' <summary>For a clause item: its suggested values and default, the clauses suggested for it, the office values and the office masters stored for it.</summary>
        Public Function GetSuperBoxResults3(objKeywordSourceId As Guid?, objOfficeValuesOverride As Guid?, strToken As String) As SuperBoxInfo
            Dim id = objKeywordSourceId.GetValueOrDefault
            Dim suggested = New SuggestedValuesImpl().GetSuggestedValuesByKeywordId(id)
            Dim valuesFor = If(objOfficeValuesOverride, id)
            Return New SuperBoxInfo With {._SuggestedValue = suggested,
                ._DefaultValue = If(suggested?.Values?.FirstOrDefault(), Nothing),
                ._SuggestedClauses = New SuggestedEntitiesImpl().GetSuggestedSubEntities2(id),
                ._OfficeValues = New OfficeValuesImpl().GetOfficeValuesByKeywordID2(valuesFor, strToken),
                ._OfficeMastersCompressed = Store.Read(Function(s) s.Published.Where(Function(o) o.ChildOMLinks IsNot Nothing AndAlso
                                                            o.ChildOMLinks.Any(Function(l) l._ParentKW_IDs IsNot Nothing AndAlso l._ParentKW_IDs.Contains(id))).ToArray()),
                ._OfficeMasters = {}}
        End Function

        Public Function GetSuperBoxResults2(objKeywordSourceId As Guid?, objOfficeValuesOverride As Guid?, strToken As String) As SuperBoxInfo
            Return GetSuperBoxResults3(objKeywordSourceId, objOfficeValuesOverride, strToken)
        End Function

    End Class

    Public Class LinkResolverImpl

        ''' <summary>A reference from the data (a contract, or a clause by notation); an unknown ID gives an empty link.</summary>
        Public Function ResolveLink3(strId As String, intSrc As Integer, strTpe As String, strTpe2 As String) As LinkInfo
            Dim k = Content.Caws.Elements("contract").FirstOrDefault(Function(x) Content.Attr(x, "Code") = strId)
            If k IsNot Nothing Then Return New LinkInfo With {.LinkId = strId, .LinkType = If(strTpe, "contract"), .RefDocTitle = Content.Attr(k, "ContractName"),
                .PubCode = Content.Attr(k, "Publisher"), .OrganisationName = Content.Attr(k, "PublisherFullName"), .RefDocIsActive = True, .RefDocStatus = "Current"}
            Dim c = Content.FindClause(strId)
            If c IsNot Nothing Then Return New LinkInfo With {.LinkId = strId, .LinkType = If(strTpe, "clause"), .RefDocTitle = Content.Attr(c, "Title"),
                .PopUpTitle = Content.FriendlyOf(Content.NotationOf(c)), .PopUpText = c.Element("guidance")?.Value, .RefDocIsActive = True}
            Return New LinkInfo With {.LinkId = strId, .LinkType = strTpe, .RefDocIsActive = False, .RefDocStatus = "Unknown"}
        End Function

        Public Function ResolveLink1(strId As String, intSrc As Integer) As LinkInfo
            Return ResolveLink3(strId, intSrc, Nothing, Nothing)
        End Function

        Public Function ResolveLink2(strId As String, intSrc As Integer, strTpe As String) As LinkInfo
            Return ResolveLink3(strId, intSrc, strTpe, Nothing)
        End Function

    End Class

    Public Class ExternalDocumentsImpl

        ''' <summary>The contracts cited by the clauses under the notation given, as external documents.</summary>
        Private Shared Function DocumentsUnder(el As XElement) As ExternalDocumentResult()
            If el Is Nothing Then Return {}
            Return el.DescendantsAndSelf("clause").SelectMany(Function(c) c.Elements("contract").Select(Function(k) (c, Content.Attr(k, "Code")))).
                GroupBy(Function(x) x.Item2).Select(Function(g) New ExternalDocumentResult With {.LinkId = g.Key, .Tpe = "contract",
                    .VisibleText = New SuggestedValuesImpl().ReturnSuggestedContractForCode(g.Key)?.ContractName,
                    .CawsReferences = g.Select(Function(x) New ExternalDocumentResultReferences With {.Notation = Content.NotationOf(x.c),
                        .FriendlyNotation = Content.FriendlyOf(Content.NotationOf(x.c)), .ReferenceID = g.Key}).ToArray()}).ToArray()
        End Function

        Public Function GetExternalDocumentsByReferenceId(strReferenceId As String) As ExternalDocumentResult()
            Return DocumentsUnder(Content.Caws).Where(Function(d) d.LinkId = strReferenceId).ToArray()
        End Function

        Public Function GetExternalDocumentsByCawsNotation1(strGroup As String, strSubGroup As String, strWorkSection As String) As ExternalDocumentResult()
            Return DocumentsUnder(Content.Find(strGroup, strSubGroup, strWorkSection))
        End Function

        Public Function GetExternalDocumentsByCawsNotation2(strGroup As String, strSubGroup As String, strWorkSection As String, strClause As String) As ExternalDocumentResult()
            Return DocumentsUnder(Content.Find(strGroup, strSubGroup, strWorkSection)?.Elements("clause").FirstOrDefault(Function(c) Content.Attr(c, "Number") = strClause))
        End Function

        Public Function GetExternalDocumentsByName(strName As String) As ExternalDocumentResult()
            Return DocumentsUnder(Content.Caws).Where(Function(d) If(d.VisibleText, "").IndexOf(strName, StringComparison.OrdinalIgnoreCase) >= 0).ToArray()
        End Function

    End Class

    Public Class UniclassMappingImpl

        ''' <summary>The Uniclass 2015 codes that the data maps each code to (clause attribute Uniclass="code|title;...").</summary>
        Public Function ConvertQUAVOVEXCodes(quavovexCodes As String()) As Uniclass2015MappedItem()
            Return quavovexCodes.Select(Function(code) New Uniclass2015MappedItem With {.QUAVOVEXCode = code, .UniClass2015Codes = Content.UniclassFor(code),
                                                                                      .ExceptionMessage = CShort(If(Content.FindClause(code) Is Nothing AndAlso Content.UniclassFor(code).Count = 0, 1, 0))}).ToArray()
        End Function

        Public Function GetTitles() As Dictionary(Of String, String)
            Return Content.Caws.Descendants().Where(Function(e) e.Attribute("Uniclass") IsNot Nothing).SelectMany(Function(e) Content.UniclassFor(Content.NotationOf(e))).
                GroupBy(Function(p) p.Key).ToDictionary(Function(g) g.Key, Function(g) g.First().Value)
        End Function

    End Class

End Namespace
