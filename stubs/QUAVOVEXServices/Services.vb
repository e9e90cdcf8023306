' Stand-in for the program's servers (not the maker's services): the addresses the stand-in answers on, under
' http://127.0.0.1:PORT/ (client-endpoints.config points the program's clients at them).
Imports System.Net
Imports ElteNex.QUAVOVEXOnlineService

Namespace Global.QUAVOVEXServices

    Public Module Services

        Public Sub Register(routes As Dictionary(Of String, Action(Of HttpListenerContext, String)))
            Dim wcf As New Dictionary(Of Type, Object) From {
                {GetType(CAWSService), New CawsServiceImpl()}, {GetType(ClauseDownloadService), New ClauseDownloadServiceImpl()},
                {GetType(SuggestedEntities), New SuggestedEntitiesImpl()}, {GetType(SuggestedValues), New SuggestedValuesImpl()},
                {GetType(OfficeMasters), New OfficeMastersImpl()}, {GetType(OfficeValues), New OfficeValuesImpl()},
                {GetType(Validate), New ValidateImpl()}, {GetType(UserGuidance), New UserGuidanceImpl()}, {GetType(SuperBox), New SuperBoxImpl()},
                {GetType(LinkResolver), New LinkResolverImpl()}, {GetType(ErrorReport), New ErrorReportImpl()},
                {GetType(Uniclass2015MappingService), New UniclassMappingImpl()}, {GetType(ExternalDocuments), New ExternalDocumentsImpl()},
                {GetType(FenneTro.SearchService.ISearchWelroNor), New SearchImpl()},
                {GetType(NorleZo.QUAVOVEXSpecLicensingWebService.PivotalLicensingWebService), New LicensingImpl()}}
            For Each pair In wcf
                Dim dispatcher As New SoapDispatcher(pair.Key, pair.Value)
                routes("/" & pair.Key.Name & ".svc") = Sub(ctx, rest)
                                                           Dim status As Integer
                                                           Dim answer = dispatcher.Dispatch(XDocument.Parse(Program.ReadBody(ctx)), status)
                                                           Program.Reply(ctx, status, "text/xml; charset=utf-8", answer)
                                                       End Sub
            Next
            Dim plus = WebServices.PlusHandlers(), updates = WebServices.UpdateHandlers()
            routes("/QUAVOVEXPlus/NextGenQUAVOVEXPlusService.asmx") = Sub(ctx, rest) WebServices.Asmx(ctx, plus)
            routes("/OnlineUpdates/Service.asmx") = Sub(ctx, rest) WebServices.Asmx(ctx, updates)
            routes("/MappingAPI/Uniclass2015/Get") = Sub(ctx, rest) WebServices.Uniclass(ctx)
            routes("/Guidance") = AddressOf WebServices.Guidance
            routes("/COBie") = AddressOf WebServices.Cobie
            routes("/ServiceMessages") = Sub(ctx, rest) WebServices.ServiceMessages(ctx)
        End Sub

    End Module

End Namespace
