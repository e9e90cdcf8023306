Option Strict Off
Option Explicit On

Imports System
Imports System.ServiceModel

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' WCF picks the client endpoint whose contract attribute equals this ConfigurationName; if the
    ''' two differ, the proxy finds no endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.CAWSService")>  _
    Public Interface CAWSService
        
        ''' <summary>
        ''' The Action and ReplyAction strings must match the service's exactly, or the call faults
        ''' instead of reaching the operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetGroups", ReplyAction:="http://tempuri.org/CAWSService/GetGroupsResponse")>  _
        Function GetGroups() As GroupClassificationItem()
        
        ''' <summary>
        ''' AsyncPattern pairs this Begin method with the End method of the same name; it shares the
        ''' synchronous Action, so both forms reach the same service operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetGroups", ReplyAction:="http://tempuri.org/CAWSService/GetGroupsResponse")>  _
        Function BeginGetGroups(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Faults and communication errors surface here, not in Begin; calling it before completion
        ''' blocks until the reply arrives. Pass only the IAsyncResult from the matching Begin call.
        ''' </summary>
        Function EndGetGroups(ByVal result As System.IAsyncResult) As GroupClassificationItem()
        
        ''' <summary>
        ''' Parameter names become element names in the request message, so renaming strGroup
        ''' changes what the service receives.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetSubGroups", ReplyAction:="http://tempuri.org/CAWSService/GetSubGroupsResponse")>  _
        Function GetSubGroups(ByVal strGroup As String) As SubGroupClassificationItem()
        
        ''' <summary>
        ''' The last two parameters are the completion callback and a state object handed back
        ''' unchanged as IAsyncResult.AsyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetSubGroups", ReplyAction:="http://tempuri.org/CAWSService/GetSubGroupsResponse")>  _
        Function BeginGetSubGroups(ByVal strGroup As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Call this once for each BeginGetSubGroups, passing the IAsyncResult that call returned
        ''' or that its callback receives. Its return type must be the same
        ''' SubGroupClassificationItem array as GetSubGroups, because WCF treats the Begin/End pair
        ''' and the synchronous method as one operation with one reply shape.
        ''' </summary>
        Function EndGetSubGroups(ByVal result As System.IAsyncResult) As SubGroupClassificationItem()
        
        ''' <summary>
        ''' Each level narrows the one above: group, then subgroup, then work section.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetWorkSectionsResponse")>  _
        Function GetWorkSections(ByVal strGroup As String, ByVal strSubGroup As String) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' Parameters are written into the request in the order they are declared. The group and
        ''' subgroup must keep the same order here as in GetWorkSections, with callback and
        ''' asyncState after them; if the two orders differ, the pair no longer describes the same
        ''' operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetWorkSectionsResponse")>  _
        Function BeginGetWorkSections(ByVal strGroup As String, ByVal strSubGroup As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' If the service sends a nil array, the deserializer hands back Nothing rather than an
        ''' empty array, so check for Nothing before looping over the result.
        ''' </summary>
        Function EndGetWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' GetSystems and GetClauses take the same three levels and return the same item type; only
        ''' the Action tells them apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetSystems", ReplyAction:="http://tempuri.org/CAWSService/GetSystemsResponse")>  _
        Function GetSystems(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As EntityClassificationItem()
        
        ''' <summary>
        ''' Takes the same three levels, in the same order, as GetSystems. Only the trailing
        ''' callback and asyncState are added, and WCF does not send them to the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetSystems", ReplyAction:="http://tempuri.org/CAWSService/GetSystemsResponse")>  _
        Function BeginGetSystems(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' When the callback calls this on a thread-pool thread, any fault it throws is raised on
        ''' that thread, not in the code that called BeginGetSystems. The callback therefore has to
        ''' catch and pass on errors itself.
        ''' </summary>
        Function EndGetSystems(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' GetSystems has the same parameters, so the compiler will not catch a call to it where
        ''' GetClauses was meant. The reply deserializes into EntityClassificationItem either way,
        ''' so the mistake only shows in the data returned.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClauses", ReplyAction:="http://tempuri.org/CAWSService/GetClausesResponse")>  _
        Function GetClauses(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As EntityClassificationItem()
        
        ''' <summary>
        ''' asyncState comes back unchanged in the callback. It lets one callback tell apart several
        ''' BeginGetClauses calls for different work sections that are running at once on the same
        ''' proxy.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClauses", ReplyAction:="http://tempuri.org/CAWSService/GetClausesResponse")>  _
        Function BeginGetClauses(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pass the IAsyncResult from BeginGetClauses, not the one from BeginGetSystems, even
        ''' though both replies have the same element type.
        ''' </summary>
        Function EndGetClauses(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' intClauseType is sent as a plain Integer; no enum here restricts the value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClauses2", ReplyAction:="http://tempuri.org/CAWSService/GetClauses2Response")>  _
        Function GetClauses2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer) As EntityClassificationItem()
        
        ''' <summary>
        ''' intClauseType is a value type, so it always goes into the request. Leaving it unset in
        ''' VB sends 0, not an empty element, and the service cannot tell that from an explicit 0.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClauses2", ReplyAction:="http://tempuri.org/CAWSService/GetClauses2Response")>  _
        Function BeginGetClauses2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same item type as EndGetClauses, so callers can handle both replies the same
        ''' way. The only difference is which clause type the service was asked to filter on.
        ''' </summary>
        Function EndGetClauses2(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Takes several clause types at once, unlike GetClauses2, which takes one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClauses3", ReplyAction:="http://tempuri.org/CAWSService/GetClauses3Response")>  _
        Function GetClauses3(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes() As Integer) As EntityClassificationItem()
        
        ''' <summary>
        ''' Nothing and an empty array serialize differently: Nothing goes as a nil element and an
        ''' empty array as an element with no items. The service may read the two differently. Array
        ''' items are written in index order.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClauses3", ReplyAction:="http://tempuri.org/CAWSService/GetClauses3Response")>  _
        Function BeginGetClauses3(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' As with the other End methods, the IAsyncResult has to come from the matching Begin
        ''' call, here BeginGetClauses3. Each call returns its own EntityClassificationItem array;
        ''' arrays from different calls are not merged.
        ''' </summary>
        Function EndGetClauses3(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Returns a plain String; PingWebService2 returns a WebServiceInfo instead.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/PingWebService", ReplyAction:="http://tempuri.org/CAWSService/PingWebServiceResponse")>  _
        Function PingWebService() As String
        
        ''' <summary>
        ''' The synchronous PingWebService blocks the calling thread until the reply arrives or the
        ''' binding's send timeout expires. This form keeps the caller free while the service is
        ''' slow or unreachable.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/PingWebService", ReplyAction:="http://tempuri.org/CAWSService/PingWebServiceResponse")>  _
        Function BeginPingWebService(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' An unreachable endpoint or an expired timeout raises its exception here, for example
        ''' EndpointNotFoundException or TimeoutException, not from BeginPingWebService.
        ''' </summary>
        Function EndPingWebService(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Returns a WebServiceInfo data contract rather than a String. Its fields are whatever
        ''' WebServiceInfo declares, filled in from the reply's elements by name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/PingWebService2", ReplyAction:="http://tempuri.org/CAWSService/PingWebService2Response")>  _
        Function PingWebService2() As WebServiceInfo
        
        ''' <summary>
        ''' Shares the PingWebService2 Action and Reply Action, so the async and sync calls reach
        ''' the same operation on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/PingWebService2", ReplyAction:="http://tempuri.org/CAWSService/PingWebService2Response")>  _
        Function BeginPingWebService2(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns Nothing if the reply carries a nil WebServiceInfo, so check the result before
        ''' reading its members.
        ''' </summary>
        Function EndPingWebService2(ByVal result As System.IAsyncResult) As WebServiceInfo
        
        ''' <summary>
        ''' strNotation is sent as plain text with no format check on the client. The String reply
        ''' may be Nothing if the service returns nil, so compare it against Nothing and not only
        ''' against an empty string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClassificationItemTitle", ReplyAction:="http://tempuri.org/CAWSService/GetClassificationItemTitleResponse")>  _
        Function GetClassificationItemTitle(ByVal strNotation As String) As String
        
        ''' <summary>
        ''' strNotation comes before callback and asyncState, matching GetClassificationItemTitle;
        ''' WCF drops those two trailing parameters from the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClassificationItemTitle", ReplyAction:="http://tempuri.org/CAWSService/GetClassificationItemTitleResponse")>  _
        Function BeginGetClassificationItemTitle(ByVal strNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Called before the operation completes, this blocks until the reply arrives, so calling
        ''' it right after BeginGetClassificationItemTitle gives no benefit over the synchronous
        ''' form.
        ''' </summary>
        Function EndGetClassificationItemTitle(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Takes no arguments, unlike GetContractSpecificWorkSections, which filters by contract
        ''' code.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetContractCommonWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetContractCommonWorkSectionsResponse")>  _
        Function GetContractCommonWorkSections() As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' There is no request parameter, so the request body carries only the operation wrapper;
        ''' callback and asyncState stay on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetContractCommonWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetContractCommonWorkSectionsResponse")>  _
        Function BeginGetContractCommonWorkSections(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same WorkSectionClassificationItem array type as GetWorkSections, so one
        ''' display routine can handle common and contract-specific sections alike.
        ''' </summary>
        Function EndGetContractCommonWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' strContractCode is the only filter. The result is not narrowed by group or subgroup the
        ''' way GetWorkSections narrows it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetContractSpecificWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetContractSpecificWorkSectionsResponse")>  _
        Function GetContractSpecificWorkSections(ByVal strContractCode As String) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' The contract code goes into the request before callback and asyncState, in the same
        ''' position as in the synchronous declaration.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetContractSpecificWorkSections", ReplyAction:="http://tempuri.org/CAWSService/GetContractSpecificWorkSectionsResponse")>  _
        Function BeginGetContractSpecificWorkSections(ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pass the IAsyncResult from BeginGetContractSpecificWorkSections; the reply type is the
        ''' same as EndGetContractCommonWorkSections, so mixing the two up is not caught at compile
        ''' time.
        ''' </summary>
        Function EndGetContractSpecificWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' Same parameters as GetClausesInContractSpecificSection, but the reply is a typed array
        ''' rather than Object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection2", ReplyAction:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection2Response")>  _
        Function GetClausesInContractSpecificSection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String) As EntityClassificationItem()
        
        ''' <summary>
        ''' The reply type is a concrete array, so this operation needs no ServiceKnownType list.
        ''' The list on GetClausesInContractSpecificSection is attached to that method only and does
        ''' not apply here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection2", ReplyAction:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection2Response")>  _
        Function BeginGetClausesInContractSpecificSection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Gives a typed EntityClassificationItem array directly, so callers need none of the
        ''' runtime type checks that EndGetClausesInContractSpecificSection requires.
        ''' </summary>
        Function EndGetClausesInContractSpecificSection2(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection", ReplyAction:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSectionResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedValue)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedValueResult())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedValueResult)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedValue())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedContract())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuggestedContract)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SourceDocumentInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SourceDocumentInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocumentResult())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocumentResult)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocumentResultReferences())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocumentResultReferences)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupClassificationItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GroupClassificationItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SubGroupClassificationItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SubGroupClassificationItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(WorkSectionClassificationItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(WorkSectionClassificationItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(EntityClassificationItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(EntityClassificationItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(WebServiceInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GetTitleInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfoLite())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfoLite)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterTagInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterTagInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(EntityInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContractInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContractInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocument())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalDocument)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(KeywordInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(KeywordInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(EntityInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LinkInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(clsUserGuidanceComment)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(clsUserGuidanceComment())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexUserNote())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexUserNote)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(clsOfficeValue)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(clsOfficeValue())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexOfficeValue())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexOfficeValue)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ErrorReportDoc)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateSourceItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateSourceItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateSourceItem.SourceType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateSourceItem.ValidateSourceItemType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateResult())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateResult)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateGuidance())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ValidateGuidance)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(UpdateInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterLinkInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterLinkInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfo())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfo.OfficeMasterState)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfoCompressed)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfoCompressed())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(OfficeMasterInfoCompressed.OfficeMasterState)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexOfficeMaster())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ContentIndexOfficeMaster)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(QUAVOVEXOnlineServiceOfficeMastersResult)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(SuperBoxInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Uniclass2015MappedItem())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Uniclass2015MappedItem)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(String())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Integer())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of String, String))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of clsOfficeValue, Integer))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Guid())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Tuple(Of System.Guid, Boolean)())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Tuple(Of System.Guid, Boolean))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.KeyValuePair(Of String, String())))>  _
        Function GetClausesInContractSpecificSection(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String) As Object
        
        ''' <summary>
        ''' The synchronous declaration above returns Object, so its ServiceKnownType list is what
        ''' lets the serializer read the reply; a runtime type not in that list fails to
        ''' deserialize. Element and array types are listed separately because each array is a
        ''' distinct type, so a new reply type needs both entries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSection", ReplyAction:="http://tempuri.org/CAWSService/GetClausesInContractSpecificSectionResponse")>  _
        Function BeginGetClausesInContractSpecificSection(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns Object; test the runtime type before casting, since the reply can be any of the
        ''' listed known types.
        ''' </summary>
        Function EndGetClausesInContractSpecificSection(ByVal result As System.IAsyncResult) As Object
        
        ''' <summary>
        ''' strID is a String, not a Guid, so any text is sent as it is. The client does not check
        ''' that the value looks like an identifier before the call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetSectionNotationFromAuthoringID", ReplyAction:="http://tempuri.org/CAWSService/GetSectionNotationFromAuthoringIDResponse")>  _
        Function GetSectionNotationFromAuthoringID(ByVal strID As String) As String
        
        ''' <summary>
        ''' callback and asyncState follow strID, matching the synchronous form's single parameter;
        ''' only strID goes into the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetSectionNotationFromAuthoringID", ReplyAction:="http://tempuri.org/CAWSService/GetSectionNotationFromAuthoringIDResponse")>  _
        Function BeginGetSectionNotationFromAuthoringID(ByVal strID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The notation comes back as a String that may be Nothing when the service sends nil, so
        ''' check it before using it.
        ''' </summary>
        Function EndGetSectionNotationFromAuthoringID(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' strTitle is sent as it is; the client applies no trimming or case changes. Any matching
        ''' rules, such as partial or case-insensitive matches, depend on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetWorkSectionsByTitle", ReplyAction:="http://tempuri.org/CAWSService/GetWorkSectionsByTitleResponse")>  _
        Function GetWorkSectionsByTitle(ByVal strTitle As String) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' Same single text parameter as GetWorkSectionsByTitle, then the callback and the state
        ''' object returned as AsyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetWorkSectionsByTitle", ReplyAction:="http://tempuri.org/CAWSService/GetWorkSectionsByTitleResponse")>  _
        Function BeginGetWorkSectionsByTitle(ByVal strTitle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same WorkSectionClassificationItem array type as the other work-section
        ''' queries, and may be Nothing if the service sends a nil array.
        ''' </summary>
        Function EndGetWorkSectionsByTitle(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem()
        
        ''' <summary>
        ''' The Dictionary is serialized as a list of key/value entries and rebuilt on the client.
        ''' Dictionary(Of String, String) also appears in the known-type list of
        ''' GetClausesInContractSpecificSection. intServiceLevel is a plain Integer, sent as 0 if
        ''' left unset.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetContractsForWorksectionAndServiceLevel", ReplyAction:="http://tempuri.org/CAWSService/GetContractsForWorksectionAndServiceLevelResponse")>  _
        Function GetContractsForWorksectionAndServiceLevel(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer) As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' Both the notation and the service level come before callback and asyncState, in the same
        ''' order as the synchronous method, so the request elements match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetContractsForWorksectionAndServiceLevel", ReplyAction:="http://tempuri.org/CAWSService/GetContractsForWorksectionAndServiceLevelResponse")>  _
        Function BeginGetContractsForWorksectionAndServiceLevel(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns a fresh Dictionary built from the reply on each call. Changing it on the client
        ''' has no effect on the service.
        ''' </summary>
        Function EndGetContractsForWorksectionAndServiceLevel(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' The XML comes back as a String; callers parse it themselves.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetParentXMLForGuidance", ReplyAction:="http://tempuri.org/CAWSService/GetParentXMLForGuidanceResponse")>  _
        Function GetParentXMLForGuidance(ByVal strChildNotation As String) As String
        
        ''' <summary>
        ''' Only strChildNotation goes into the request. callback and asyncState follow it, as in
        ''' every Begin method here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetParentXMLForGuidance", ReplyAction:="http://tempuri.org/CAWSService/GetParentXMLForGuidanceResponse")>  _
        Function BeginGetParentXMLForGuidance(ByVal strChildNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The XML string comes back unparsed, as with GetParentXMLForGuidance. It may be Nothing,
        ''' so check it before loading it into an XML parser.
        ''' </summary>
        Function EndGetParentXMLForGuidance(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Keep the parameter name as it is; it is sent as the request element name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetParentsForAddToJobWith", ReplyAction:="http://tempuri.org/CAWSService/GetParentsForAddToJobWithResponse")>  _
        Function GetParentsForAddToJobWith(ByVal strChildClauseGUID As System.Guid) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        
        ''' <summary>
        ''' The parameter is a Guid despite its str prefix. Passing Nothing in VB sends the default
        ''' Guid value, not a missing element, because a value type cannot be null.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetParentsForAddToJobWith", ReplyAction:="http://tempuri.org/CAWSService/GetParentsForAddToJobWithResponse")>  _
        Function BeginGetParentsForAddToJobWith(ByVal strChildClauseGUID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The reply Dictionary is keyed by Guid, each key mapping to one EntityClassificationItem.
        ''' It may be Nothing if the service sends nil.
        ''' </summary>
        Function EndGetParentsForAddToJobWith(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        
        ''' <summary>
        ''' Same signature as GetParentsForAddToJobWith; only the Action differs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetParentsForAnnotator", ReplyAction:="http://tempuri.org/CAWSService/GetParentsForAnnotatorResponse")>  _
        Function GetParentsForAnnotator(ByVal strChildClauseGUID As System.Guid) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        
        ''' <summary>
        ''' The request element name is strChildClauseGUID here too, so both parents operations send
        ''' identically shaped requests to different Actions.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetParentsForAnnotator", ReplyAction:="http://tempuri.org/CAWSService/GetParentsForAnnotatorResponse")>  _
        Function BeginGetParentsForAnnotator(ByVal strChildClauseGUID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same Dictionary(Of Guid, EntityClassificationItem) shape as
        ''' EndGetParentsForAddToJobWith, so one handler can read either reply.
        ''' </summary>
        Function EndGetParentsForAnnotator(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        
        ''' <summary>
        ''' objKeyordID is also the request element name, so its spelling must stay.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetQUAVOVEXKeywordID", ReplyAction:="http://tempuri.org/CAWSService/GetQUAVOVEXKeywordIDResponse")>  _
        Function GetQUAVOVEXKeywordID(ByVal objKeyordID As System.Guid) As String
        
        ''' <summary>
        ''' Keeps objKeyordID before callback and asyncState; since it is a Guid, Nothing becomes
        ''' the default Guid value in the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetQUAVOVEXKeywordID", ReplyAction:="http://tempuri.org/CAWSService/GetQUAVOVEXKeywordIDResponse")>  _
        Function BeginGetQUAVOVEXKeywordID(ByVal objKeyordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns a String, not a Guid, so the caller gets the identifier in whatever text form
        ''' the service sends, and may get Nothing.
        ''' </summary>
        Function EndGetQUAVOVEXKeywordID(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Boolean is a value type, so the reply is always True or False and never Nothing. A reply
        ''' with no value deserializes as False.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/HasParentSystems", ReplyAction:="http://tempuri.org/CAWSService/HasParentSystemsResponse")>  _
        Function HasParentSystems(ByVal pChildClauseID As System.Guid) As Boolean
        
        ''' <summary>
        ''' pChildClauseID is the request element name here, unlike strChildClauseGUID in the
        ''' parents operations, though both carry a Guid.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/HasParentSystems", ReplyAction:="http://tempuri.org/CAWSService/HasParentSystemsResponse")>  _
        Function BeginHasParentSystems(ByVal pChildClauseID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Like the synchronous form, returns a plain Boolean. Faults and timeouts come out of this
        ''' call as exceptions, never as a False result.
        ''' </summary>
        Function EndHasParentSystems(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Guid is a value type, so the reply is never Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetNBSIDFromNotation", ReplyAction:="http://tempuri.org/CAWSService/GetNBSIDFromNotationResponse")>  _
        Function GetNBSIDFromNotation(ByVal strNotation As String) As System.Guid
        
        ''' <summary>
        ''' strNotation is text sent without format checks; the result for an unknown notation
        ''' depends entirely on what Guid the service returns.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetNBSIDFromNotation", ReplyAction:="http://tempuri.org/CAWSService/GetNBSIDFromNotationResponse")>  _
        Function BeginGetNBSIDFromNotation(ByVal strNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns a Guid by value, so there is no Nothing to test for. Callers that need a
        ''' not-found case must rely on whatever Guid value the service uses for it.
        ''' </summary>
        Function EndGetNBSIDFromNotation(ByVal result As System.IAsyncResult) As System.Guid
        
        ''' <summary>
        ''' The Integer is returned raw; no enum here gives its values a meaning.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetEntType", ReplyAction:="http://tempuri.org/CAWSService/GetEntTypeResponse")>  _
        Function GetEntType(ByVal EntityID As System.Guid) As Integer
        
        ''' <summary>
        ''' EntityID is the request element name. A Guid left unset in VB is sent as the default
        ''' Guid value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetEntType", ReplyAction:="http://tempuri.org/CAWSService/GetEntTypeResponse")>  _
        Function BeginGetEntType(ByVal EntityID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same raw Integer as GetEntType; a reply with no value deserializes as 0.
        ''' </summary>
        Function EndGetEntType(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' ID is a Guid, so it is always sent. The String reply may be Nothing if the service
        ''' returns nil for that identifier.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/CAWSService/GetGlobalTextContent", ReplyAction:="http://tempuri.org/CAWSService/GetGlobalTextContentResponse")>  _
        Function GetGlobalTextContent(ByVal ID As System.Guid) As String
        
        ''' <summary>
        ''' Shares the Action of GetGlobalTextContent; ID is the only value written into the
        ''' request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/CAWSService/GetGlobalTextContent", ReplyAction:="http://tempuri.org/CAWSService/GetGlobalTextContentResponse")>  _
        Function BeginGetGlobalTextContent(ByVal ID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Called before the operation completes, this blocks until the reply arrives. Faults
        ''' raised by the service or the channel come out of this call.
        ''' </summary>
        Function EndGetGlobalTextContent(ByVal result As System.IAsyncResult) As String
        
    End Interface
    
End Namespace
