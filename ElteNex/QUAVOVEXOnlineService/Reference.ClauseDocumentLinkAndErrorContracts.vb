' Declares the client-side WCF contracts the program uses to talk to a remote online service. Four
' service interfaces declare operations for clause, worksection, keyword and classification data,
' for error reports, for external document lists and for link resolution, and one enum is carried
' as a data contract. A WCF channel or client class built on one of these interfaces turns each
' method call into a SOAP message whose Action header is the string in its OperationContract
' attribute. It then accepts the reply marked with the matching ReplyAction. Every operation
' appears twice, as a blocking method and as a Begin/End pair with the same Action, so one wire
' operation can be called either way; calls on ClauseDownloadService carry a token string as their
' last data argument while the other three interfaces take none.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' ConfigurationName is the text an endpoint's contract setting in the application
    ''' configuration must carry for WCF to attach this interface to that endpoint; renaming the VB
    ''' interface leaves the lookup intact, but editing this string breaks it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.ClauseDownloadService")>  _
    Public Interface ClauseDownloadService
        
        ''' <summary>
        ''' The Action and ReplyAction strings, not the VB method name, are what the service
        ''' dispatches on, so they must stay identical to the service's own contract. strNotation
        ''' carries the clause as one string, and strToken is sent as an ordinary message parameter
        ''' with every call on this contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClause", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseResponse")>  _
        Function GetClause(ByVal strNotation As String, ByVal strToken As String) As EntityInfo
        
        ''' <summary>
        ''' With AsyncPattern set, WCF treats this Begin method and EndGetClause as the asynchronous
        ''' form of GetClause, since all three share one Action. The call starts the request and
        ''' returns an IAsyncResult at once, callback runs when the reply arrives, and asyncState
        ''' comes back through IAsyncResult.AsyncState for the caller's own use.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClause", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseResponse")>  _
        Function BeginGetClause(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' End methods carry no attribute because WCF pairs them with their Begin partner by name.
        ''' Call it once with the IAsyncResult that BeginGetClause returned; it blocks until the
        ''' reply is in, then returns the EntityInfo, and a fault or communication error from the
        ''' call is thrown here rather than from Begin.
        ''' </summary>
        Function EndGetClause(ByVal result As System.IAsyncResult) As EntityInfo
        
        ''' <summary>
        ''' This variant takes the notation split into group, subgroup, worksection and clause
        ''' number instead of one string. It is a separate wire operation with its own Action, not a
        ''' VB overload, so switching between the two forms changes which operation the service
        ''' runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClause2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClause2Response")>  _
        Function GetClause2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String) As EntityInfo
        
        ''' <summary>
        ''' Same Begin/End pairing as GetClause: EndGetClause2 must receive the IAsyncResult from
        ''' this call, not one from another Begin method.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClause2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClause2Response")>  _
        Function BeginGetClause2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClause2(ByVal result As System.IAsyncResult) As EntityInfo
        
        ''' <summary>
        ''' The SpecGen operations take the same parameters and return the same EntityInfo as
        ''' GetClause and GetClause2 but use distinct Actions, so the service can answer them
        ''' differently; nothing in this contract chooses between them, the caller does.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClauseSpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseSpecGenResponse")>  _
        Function GetClauseSpecGen(ByVal strNotation As String, ByVal strToken As String) As EntityInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClauseSpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseSpecGenResponse")>  _
        Function BeginGetClauseSpecGen(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClauseSpecGen(ByVal result As System.IAsyncResult) As EntityInfo
        
        ''' <summary>
        ''' Four-part form of GetClauseSpecGen; argument order matters because all five parameters
        ''' are strings and a swap compiles without complaint.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClause2SpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClause2SpecGenResponse")>  _
        Function GetClause2SpecGen(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String) As EntityInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClause2SpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClause2SpecGenResponse")>  _
        Function BeginGetClause2SpecGen(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClause2SpecGen(ByVal result As System.IAsyncResult) As EntityInfo
        
        ''' <summary>
        ''' Returns an EntityClassificationItem rather than EntityInfo, keyed by one notation
        ''' string. GetClauseClassificationInfo and the Guid-keyed GetClauseClassificationInfoByID
        ''' further down return the same type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoSpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoSpecGenResponse")>  _
        Function GetClauseClassificationInfoSpecGen(ByVal strNotation As String, ByVal strToken As String) As EntityClassificationItem
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoSpecGen", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoSpecGenResponse")>  _
        Function BeginGetClauseClassificationInfoSpecGen(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClauseClassificationInfoSpecGen(ByVal result As System.IAsyncResult) As EntityClassificationItem
        
        ''' <summary>
        ''' Worksection lookups return an EntityInfo array rather than one item, so callers should
        ''' expect an array of any length.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetWorksection", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionResponse")>  _
        Function GetWorksection(ByVal strNotation As String, ByVal strToken As String) As EntityInfo()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetWorksection", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionResponse")>  _
        Function BeginGetWorksection(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetWorksection(ByVal result As System.IAsyncResult) As EntityInfo()
        
        ''' <summary>
        ''' Takes group, subgroup and worksection but no clause number, one part fewer than
        ''' GetClause2.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetWorksection2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksection2Response")>  _
        Function GetWorksection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strToken As String) As EntityInfo()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetWorksection2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksection2Response")>  _
        Function BeginGetWorksection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetWorksection2(ByVal result As System.IAsyncResult) As EntityInfo()
        
        ''' <summary>
        ''' strContractCode is sent as an extra parameter between the notation and the token;
        ''' GetWorksectionByContractCode2 below takes the same code with the notation split into
        ''' three parts.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCodeResponse")>  _
        Function GetWorksectionByContractCode(ByVal strNotation As String, ByVal strContractCode As String, ByVal strToken As String) As EntityInfo()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCodeResponse")>  _
        Function BeginGetWorksectionByContractCode(ByVal strNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetWorksectionByContractCode(ByVal result As System.IAsyncResult) As EntityInfo()
        
        ''' <summary>
        ''' As with the other split forms, five string parameters in a row make an argument swap
        ''' easy to miss, since the compiler cannot catch it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode2Response")>  _
        Function GetWorksectionByContractCode2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal strToken As String) As EntityInfo()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode2", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetWorksectionByContractCode2Response")>  _
        Function BeginGetWorksectionByContractCode2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetWorksectionByContractCode2(ByVal result As System.IAsyncResult) As EntityInfo()
        
        ''' <summary>
        ''' Keyed by a Guid instead of notation text; Guid is a value type, so this argument can
        ''' never be Nothing, unlike the string keys elsewhere.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetKeywordForValidate", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetKeywordForValidateResponse")>  _
        Function GetKeywordForValidate(ByVal objKeywordID As System.Guid, ByVal strToken As String) As KeywordInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetKeywordForValidate", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetKeywordForValidateResponse")>  _
        Function BeginGetKeywordForValidate(ByVal objKeywordID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetKeywordForValidate(ByVal result As System.IAsyncResult) As KeywordInfo
        
        ''' <summary>
        ''' Same parameters and return type as GetClauseClassificationInfoSpecGen, but a different
        ''' Action, so it reaches a different service operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfo", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoResponse")>  _
        Function GetClauseClassificationInfo(ByVal strNotation As String, ByVal strToken As String) As EntityClassificationItem
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfo", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoResponse")>  _
        Function BeginGetClauseClassificationInfo(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClauseClassificationInfo(ByVal result As System.IAsyncResult) As EntityClassificationItem
        
        ''' <summary>
        ''' The only classification lookup keyed by Guid rather than by notation text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoByID", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoByIDResponse")>  _
        Function GetClauseClassificationInfoByID(ByVal objEntityID As System.Guid, ByVal strToken As String) As EntityClassificationItem
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoByID", ReplyAction:="http://tempuri.org/ClauseDownloadService/GetClauseClassificationInfoByIDResponse")>  _
        Function BeginGetClauseClassificationInfoByID(ByVal objEntityID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetClauseClassificationInfoByID(ByVal result As System.IAsyncResult) As EntityClassificationItem
    End Interface
    
    ''' <summary>
    ''' ErrorReport has its own ConfigurationName, so a WCF client for it needs its own endpoint
    ''' entry in configuration, separate from the clause contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.ErrorReport")>  _
    Public Interface ErrorReport
        
        ''' <summary>
        ''' The whole report travels as one ErrorReportDoc data contract, and the reply is a plain
        ''' String.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ErrorReport/SubmitErrorReport", ReplyAction:="http://tempuri.org/ErrorReport/SubmitErrorReportResponse")>  _
        Function SubmitErrorReport(ByVal eReport As ErrorReportDoc) As String
        
        ''' <summary>
        ''' EndSubmitErrorReport must get this call's IAsyncResult, and a failed submission surfaces
        ''' as an exception from End, not from Begin.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ErrorReport/SubmitErrorReport", ReplyAction:="http://tempuri.org/ErrorReport/SubmitErrorReportResponse")>  _
        Function BeginSubmitErrorReport(ByVal eReport As ErrorReportDoc, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndSubmitErrorReport(ByVal result As System.IAsyncResult) As String
    End Interface
    
    ''' <summary>
    ''' No operation here takes a token argument, so these requests carry only their lookup keys.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.ExternalDocuments")>  _
    Public Interface ExternalDocuments
        
        ''' <summary>
        ''' The four lookups in this interface return an ExternalDocumentResult array and differ
        ''' only in the key they send: a reference id, a notation in three parts, the same three
        ''' parts plus a clause, or a name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByReferenceId", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByReferenceIdResponse")>  _
        Function GetExternalDocumentsByReferenceId(ByVal strReferenceId As String) As ExternalDocumentResult()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByReferenceId", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByReferenceIdResponse")>  _
        Function BeginGetExternalDocumentsByReferenceId(ByVal strReferenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetExternalDocumentsByReferenceId(ByVal result As System.IAsyncResult) As ExternalDocumentResult()
        
        ''' <summary>
        ''' CawsNotation1 and CawsNotation2 are distinct Actions, so the clause-level query is not
        ''' the worksection query with an optional argument. Passing Nothing for strClause to the 2
        ''' form still calls the 2 operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation1", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation1Response")>  _
        Function GetExternalDocumentsByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As ExternalDocumentResult()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation1", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation1Response")>  _
        Function BeginGetExternalDocumentsByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetExternalDocumentsByCawsNotation1(ByVal result As System.IAsyncResult) As ExternalDocumentResult()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation2", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation2Response")>  _
        Function GetExternalDocumentsByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As ExternalDocumentResult()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation2", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByCawsNotation2Response")>  _
        Function BeginGetExternalDocumentsByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetExternalDocumentsByCawsNotation2(ByVal result As System.IAsyncResult) As ExternalDocumentResult()
        
        ''' <summary>
        ''' Lookup by name alone; like the other operations here it sends no token.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByName", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByNameResponse")>  _
        Function GetExternalDocumentsByName(ByVal strName As String) As ExternalDocumentResult()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByName", ReplyAction:="http://tempuri.org/ExternalDocuments/GetExternalDocumentsByNameResponse")>  _
        Function BeginGetExternalDocumentsByName(ByVal strName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetExternalDocumentsByName(ByVal result As System.IAsyncResult) As ExternalDocumentResult()
    End Interface
    
    ''' <summary>
    ''' The three operations share the leading strId and intSrc parameters, and each adds one more
    ''' string. They are separate wire operations, so VB overload resolution plays no part in
    ''' choosing between them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.LinkResolver")>  _
    Public Interface LinkResolver
        
        ''' <summary>
        ''' intSrc is sent as a plain Integer; this contract defines no enum or range for it, so any
        ''' value the caller passes goes to the service unchecked.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LinkResolver/ResolveLink1", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink1Response")>  _
        Function ResolveLink1(ByVal strId As String, ByVal intSrc As Integer) As LinkInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/LinkResolver/ResolveLink1", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink1Response")>  _
        Function BeginResolveLink1(ByVal strId As String, ByVal intSrc As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndResolveLink1(ByVal result As System.IAsyncResult) As LinkInfo
        
        ''' <summary>
        ''' Parameter names become element names in the request message, so renaming strTpe here, or
        ''' strTpe2 in ResolveLink3, changes what the service receives even though the VB code still
        ''' compiles.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LinkResolver/ResolveLink2", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink2Response")>  _
        Function ResolveLink2(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String) As LinkInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/LinkResolver/ResolveLink2", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink2Response")>  _
        Function BeginResolveLink2(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndResolveLink2(ByVal result As System.IAsyncResult) As LinkInfo
        
        ''' <summary>
        ''' Adds strTpe2 after strTpe; keep the order and names in step with the service contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/LinkResolver/ResolveLink3", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink3Response")>  _
        Function ResolveLink3(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String) As LinkInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/LinkResolver/ResolveLink3", ReplyAction:="http://tempuri.org/LinkResolver/ResolveLink3Response")>  _
        Function BeginResolveLink3(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndResolveLink3(ByVal result As System.IAsyncResult) As LinkInfo
    End Interface
    
    ''' <summary>
    ''' The DataContract Name and Namespace, not the VB enum name, identify this type on the wire,
    ''' which is why the two names can differ. Both strings must match the service's schema for
    ''' messages containing this enum to deserialize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="QUAVOVEXOnlineService.OfficeMastersResult", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Public Enum QUAVOVEXOnlineServiceOfficeMastersResult As Integer
        
        ''' <summary>
        ''' Each member marked EnumMember travels as its member name, so these names, Sucess
        ''' included, are part of the wire format. Renaming one makes a message carrying the old
        ''' name fail to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ErrorState = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Sucess = 1
        
        ''' <summary>
        ''' Values are fixed explicitly, so code that stores or compares them as integers is
        ''' unaffected if members are reordered in source.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Fail = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NoDuplicateFound = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ConflictDuplicateFound = 4
        
        ''' <summary>
        ''' OkDuplicateFound is 5, the highest value the data contract knows; a number with no
        ''' EnumMember behind it has no wire name to serialize as.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        OkDuplicateFound = 5
        
        ' 014's names for the same answers of DoesAddCauseDuplicate.
        AlreadyExistsAsOfficeMaster = ConflictDuplicateFound
        ''' <summary>
        ''' Neither alias carries EnumMember, so they add no names to the data contract and only
        ''' give the existing values 4 and 2 a second name in code. For example, a reply carrying
        ''' Fail deserializes to 2, so comparing it with InvalidClassificationOrClauseNumber gives
        ''' True. In a Select Case with arms for both Fail and this alias, only the first listed arm
        ''' runs.
        ''' </summary>
        InvalidClassificationOrClauseNumber = Fail
    End Enum
End Namespace
