' Declares the client-side WCF service contracts for five remote services: clause and entity
' lookup, suggested values and contracts, office values with their lock and in-use records,
' SuperBox results, and Uniclass2015 code mapping. Each operation appears three times: a blocking
' method, and a Begin/End pair that shares the same action strings, so the same request and reply
' messages go over the wire whichever style a caller picks. Channels or proxies built on these
' interfaces find their endpoint through each contract's ConfigurationName. Many calls carry a
' strToken with every request, and an End method must receive the IAsyncResult returned by its own
' Begin call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Contract for clause and entity lookups; every reply is an EntityClassificationItem array
    ''' except the search call, which returns a GetTitleInfo. ConfigurationName is the key the
    ''' client endpoint configuration must name, so changing it requires the same change in
    ''' configuration, while renaming the VB interface alone does not affect that lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.SuggestedEntities")>  _
    Public Interface SuggestedEntities
        
        ''' <summary>
        ''' Blocking call that waits for the reply message. WCF dispatches on the Action string and
        ''' matches the reply by ReplyAction, so both must equal the service's values exactly.
        ''' Parameter names become the element names in the request body, so renaming intClauseType
        ''' would change the message the service receives.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetAllClauses", ReplyAction:="http://tempuri.org/SuggestedEntities/GetAllClausesResponse")>  _
        Function GetAllClauses(ByVal intClauseType As Integer) As EntityClassificationItem()
        
        ''' <summary>
        ''' AsyncPattern true makes WCF treat this Begin/End pair and GetAllClauses as one
        ''' operation, which is why all three share an Action. The callback runs when the reply
        ''' arrives, and asyncState comes back unchanged as IAsyncResult.AsyncState so the callback
        ''' can find its context.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetAllClauses", ReplyAction:="http://tempuri.org/SuggestedEntities/GetAllClausesResponse")>  _
        Function BeginGetAllClauses(ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Carries no attribute because WCF pairs it with BeginGetAllClauses by name. Call it once
        ''' with that Begin call's IAsyncResult; it blocks until the reply is in, and faults or
        ''' communication errors are raised here rather than from Begin.
        ''' </summary>
        Function EndGetAllClauses(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Same reply type as GetAllClauses, but the request carries no clause type at all; it is a
        ''' separate action, so the two are not interchangeable on the service side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetAllClauses2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetAllClauses2Response")>  _
        Function GetAllClauses2() As EntityClassificationItem()
        
        ''' <summary>
        ''' With no operation arguments, the Begin call takes only the callback and state; the
        ''' request still uses the GetAllClauses2 action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetAllClauses2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetAllClauses2Response")>  _
        Function BeginGetAllClauses2(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the GetAllClauses2 reply array; the IAsyncResult must come from
        ''' BeginGetAllClauses2, not from another operation's Begin.
        ''' </summary>
        Function EndGetAllClauses2(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Looks up sub-entities by a keyword ID passed as a String, so the contract itself places
        ''' no format on that text.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntitiesResponse")>  _
        Function GetSuggestedSubEntities(ByVal strQUAVOVEXKeywordID As String) As EntityClassificationItem()
        
        ''' <summary>
        ''' Asynchronous form of the string-keyed lookup; the argument comes before the callback and
        ''' state, the same order as the blocking call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntitiesResponse")>  _
        Function BeginGetSuggestedSubEntities(ByVal strQUAVOVEXKeywordID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes the string-keyed lookup and yields its EntityClassificationItem array or
        ''' throws the call's error.
        ''' </summary>
        Function EndGetSuggestedSubEntities(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Guid-keyed counterpart of GetSuggestedSubEntities. Guid is a value type, so a caller
        ''' cannot send Nothing here; an unset variable is sent as Guid.Empty.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities2Response")>  _
        Function GetSuggestedSubEntities2(ByVal objKeywordID As System.Guid) As EntityClassificationItem()
        
        ''' <summary>
        ''' Asynchronous Guid-keyed lookup; objKeywordID is passed by value, so later changes to the
        ''' caller's variable do not affect the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSuggestedSubEntities2Response")>  _
        Function BeginGetSuggestedSubEntities2(ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the Guid-keyed lookup and returns its array.
        ''' </summary>
        Function EndGetSuggestedSubEntities2(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Title search with no clause type; GetClausesByTitle2 and GetClausesByTitle3 add one type
        ''' or an array of types, each under its own action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitleResponse")>  _
        Function GetClausesByTitle(ByVal strTitle As String) As EntityClassificationItem()
        
        ''' <summary>
        ''' Asynchronous title search; strTitle is the only operation argument.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitleResponse")>  _
        Function BeginGetClausesByTitle(ByVal strTitle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Finishes the title-only search and returns its items.
        ''' </summary>
        Function EndGetClausesByTitle(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Title search narrowed by a single Integer clause type, sent alongside the title in one
        ''' request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitle2Response")>  _
        Function GetClausesByTitle2(ByVal strTitle As String, ByVal intClauseType As Integer) As EntityClassificationItem()
        
        ''' <summary>
        ''' Asynchronous form of the single-type title search; argument order matches the blocking
        ''' call, then callback and state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle2", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitle2Response")>  _
        Function BeginGetClausesByTitle2(ByVal strTitle As String, ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the single-type title search.
        ''' </summary>
        Function EndGetClausesByTitle2(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Takes an Integer array of clause types instead of one value. The contract sets no length
        ''' for the array, and the parameter keeps the name intClauseType although it now holds
        ''' several values.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle3", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitle3Response")>  _
        Function GetClausesByTitle3(ByVal strTitle As String, ByVal intClauseType() As Integer) As EntityClassificationItem()
        
        ''' <summary>
        ''' Asynchronous array form; the array is serialized when the request is sent, so the
        ''' service sees the contents as they stood at that point.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetClausesByTitle3", ReplyAction:="http://tempuri.org/SuggestedEntities/GetClausesByTitle3Response")>  _
        Function BeginGetClausesByTitle3(ByVal strTitle As String, ByVal intClauseType() As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the array-typed title search and returns its items.
        ''' </summary>
        Function EndGetClausesByTitle3(ByVal result As System.IAsyncResult) As EntityClassificationItem()
        
        ''' <summary>
        ''' Free-text search that, unlike the other lookups here, returns one GetTitleInfo rather
        ''' than an array. It combines a query, clause types, the caller's token and a Boolean flag
        ''' in one request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedEntities/GetSearchResultsForString", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSearchResultsForStringResponse")>  _
        Function GetSearchResultsForString(ByVal strQuery As String, ByVal intClauseType() As Integer, ByVal strToken As String, ByVal boolIncludeDraftOfficeMasters As Boolean) As GetTitleInfo
        
        ''' <summary>
        ''' Asynchronous search; the four operation arguments keep the blocking call's order before
        ''' callback and state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedEntities/GetSearchResultsForString", ReplyAction:="http://tempuri.org/SuggestedEntities/GetSearchResultsForStringResponse")>  _
        Function BeginGetSearchResultsForString(ByVal strQuery As String, ByVal intClauseType() As Integer, ByVal strToken As String, ByVal boolIncludeDraftOfficeMasters As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the single GetTitleInfo, or throws the fault the service sent back.
        ''' </summary>
        Function EndGetSearchResultsForString(ByVal result As System.IAsyncResult) As GetTitleInfo
    End Interface
    
    ''' <summary>
    ''' Contract for suggested values and suggested contracts; lookups by one key return a single
    ''' SuggestedValue or SuggestedContract, and the notation- and filter-based lookups return
    ''' arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.SuggestedValues")>  _
    Public Interface SuggestedValues
        
        ''' <summary>
        ''' Guid-keyed lookup that returns one SuggestedValue, not an array, so callers handle a
        ''' single object.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByKeywordId", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByKeywordIdResponse")>  _
        Function GetSuggestedValuesByKeywordId(ByVal KeywordID As System.Guid) As SuggestedValue
        
        ''' <summary>
        ''' Asynchronous Guid lookup; KeywordID keeps the service's parameter name, which is also
        ''' the request element name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByKeywordId", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByKeywordIdResponse")>  _
        Function BeginGetSuggestedValuesByKeywordId(ByVal KeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the single SuggestedValue of the Guid lookup.
        ''' </summary>
        Function EndGetSuggestedValuesByKeywordId(ByVal result As System.IAsyncResult) As SuggestedValue
        
        ''' <summary>
        ''' String-keyed twin of the Guid lookup, sent under its own action with a String argument.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByQUAVOVEXKeywordId", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByQUAVOVEXKeywordIdResponse")>  _
        Function GetSuggestedValuesByQUAVOVEXKeywordId(ByVal strQUAVOVEXKeywordId As String) As SuggestedValue
        
        ''' <summary>
        ''' Asynchronous string-keyed lookup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByQUAVOVEXKeywordId", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByQUAVOVEXKeywordIdResponse")>  _
        Function BeginGetSuggestedValuesByQUAVOVEXKeywordId(ByVal strQUAVOVEXKeywordId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the string-keyed lookup and returns its SuggestedValue.
        ''' </summary>
        Function EndGetSuggestedValuesByQUAVOVEXKeywordId(ByVal result As System.IAsyncResult) As SuggestedValue
        
        ''' <summary>
        ''' Looks up values by three strings (group, sub-group, work section) and returns an array;
        ''' GetSuggestedValuesByCawsNotation2 adds a fourth, strClause.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation1", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation1Response")>  _
        Function GetSuggestedValuesByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As SuggestedValue()
        
        ''' <summary>
        ''' Asynchronous three-part lookup; the three strings go in the same order as the blocking
        ''' call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation1", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation1Response")>  _
        Function BeginGetSuggestedValuesByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the three-part lookup and returns its array.
        ''' </summary>
        Function EndGetSuggestedValuesByCawsNotation1(ByVal result As System.IAsyncResult) As SuggestedValue()
        
        ''' <summary>
        ''' Four-part lookup; the strings are positional, so swapping two arguments of the same type
        ''' compiles but sends them under the wrong element names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation2", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation2Response")>  _
        Function GetSuggestedValuesByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As SuggestedValue()
        
        ''' <summary>
        ''' Asynchronous four-part lookup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation2", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesByCawsNotation2Response")>  _
        Function BeginGetSuggestedValuesByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the four-part lookup.
        ''' </summary>
        Function EndGetSuggestedValuesByCawsNotation2(ByVal result As System.IAsyncResult) As SuggestedValue()
        
        ''' <summary>
        ''' ReplyAction is built by joining a literal with an empty string; the result is still a
        ''' constant, as attribute arguments require, and equals the single unbroken string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesForProjectDetailsKeyword", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesForProjectDetailsKeywordResponse"& _ 
            "")>  _
        Function GetSuggestedValuesForProjectDetailsKeyword(ByVal strKeywordName As String) As SuggestedValue
        
        ''' <summary>
        ''' Same split ReplyAction as the blocking form; both must produce the identical string for
        ''' WCF to treat them as one operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/GetSuggestedValuesForProjectDetailsKeyword", ReplyAction:="http://tempuri.org/SuggestedValues/GetSuggestedValuesForProjectDetailsKeywordResponse"& _ 
            "")>  _
        Function BeginGetSuggestedValuesForProjectDetailsKeyword(ByVal strKeywordName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the single SuggestedValue for a keyword given by name.
        ''' </summary>
        Function EndGetSuggestedValuesForProjectDetailsKeyword(ByVal result As System.IAsyncResult) As SuggestedValue
        
        ''' <summary>
        ''' Sends nine filter strings in one request and gets a SuggestedContract array. All nine
        ''' are the same type, so argument order is checked only by position; a misplaced value
        ''' compiles and reaches the service under the wrong name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/ReturnContractList", ReplyAction:="http://tempuri.org/SuggestedValues/ReturnContractListResponse")>  _
        Function ReturnContractList(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String) As SuggestedContract()
        
        ''' <summary>
        ''' Asynchronous form; the nine filters come first, in the blocking call's order, then
        ''' callback and state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/ReturnContractList", ReplyAction:="http://tempuri.org/SuggestedValues/ReturnContractListResponse")>  _
        Function BeginReturnContractList(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the contract-list request and returns its array.
        ''' </summary>
        Function EndReturnContractList(ByVal result As System.IAsyncResult) As SuggestedContract()
        
        ''' <summary>
        ''' Returns a single SuggestedContract for a code string, unlike ReturnContractList, which
        ''' returns an array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuggestedValues/ReturnSuggestedContractForCode", ReplyAction:="http://tempuri.org/SuggestedValues/ReturnSuggestedContractForCodeResponse")>  _
        Function ReturnSuggestedContractForCode(ByVal strCode As String) As SuggestedContract
        
        ''' <summary>
        ''' Asynchronous code lookup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuggestedValues/ReturnSuggestedContractForCode", ReplyAction:="http://tempuri.org/SuggestedValues/ReturnSuggestedContractForCodeResponse")>  _
        Function BeginReturnSuggestedContractForCode(ByVal strCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the code lookup.
        ''' </summary>
        Function EndReturnSuggestedContractForCode(ByVal result As System.IAsyncResult) As SuggestedContract
    End Interface
    
    ''' <summary>
    ''' Contract for office values. Reads and writes of the values take strToken, while the lock and
    ''' in-use calls are keyed by a licence ID string, and most of them also by a keyword Guid.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.OfficeValues")>  _
    Public Interface OfficeValues
        
        ''' <summary>
        ''' Sends one clsOfficeValue with the token and gets a single Integer back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/InsertOfficeValue", ReplyAction:="http://tempuri.org/OfficeValues/InsertOfficeValueResponse")>  _
        Function InsertOfficeValue(ByVal objOfficeValue As clsOfficeValue, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Asynchronous insert; the object is serialized when the request is sent, so changes made
        ''' to it after Begin returns are not part of that request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/InsertOfficeValue", ReplyAction:="http://tempuri.org/OfficeValues/InsertOfficeValueResponse")>  _
        Function BeginInsertOfficeValue(ByVal objOfficeValue As clsOfficeValue, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the insert.
        ''' </summary>
        Function EndInsertOfficeValue(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Takes a Dictionary keyed by clsOfficeValue objects with Integer values, plus a flag and
        ''' the token, and returns a Boolean. Dictionary keys are compared with clsOfficeValue's own
        ''' equality, so whether two instances clash as duplicate keys depends on that type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/UpdateOfficeValues", ReplyAction:="http://tempuri.org/OfficeValues/UpdateOfficeValuesResponse")>  _
        Function UpdateOfficeValues(ByVal dicValues As System.Collections.Generic.Dictionary(Of clsOfficeValue, Integer), ByVal bUpdatePriorities As Boolean, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Asynchronous update; same three operation arguments as the blocking call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/UpdateOfficeValues", ReplyAction:="http://tempuri.org/OfficeValues/UpdateOfficeValuesResponse")>  _
        Function BeginUpdateOfficeValues(ByVal dicValues As System.Collections.Generic.Dictionary(Of clsOfficeValue, Integer), ByVal bUpdatePriorities As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the update's Boolean reply.
        ''' </summary>
        Function EndUpdateOfficeValues(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Fetches one clsOfficeValue by Integer ID with the token.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetOfficeValue", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValueResponse")>  _
        Function GetOfficeValue(ByVal intID As Integer, ByVal strToken As String) As clsOfficeValue
        
        ''' <summary>
        ''' Asynchronous single fetch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetOfficeValue", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValueResponse")>  _
        Function BeginGetOfficeValue(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the single fetch.
        ''' </summary>
        Function EndGetOfficeValue(ByVal result As System.IAsyncResult) As clsOfficeValue
        
        ''' <summary>
        ''' Keyword lookup by String ID; GetOfficeValuesByKeywordID2 is the Guid-keyed twin under a
        ''' separate action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordIDResponse")>  _
        Function GetOfficeValuesByKeywordID(ByVal strKeywordID As String, ByVal strToken As String) As clsOfficeValue()
        
        ''' <summary>
        ''' Asynchronous string-keyed office value lookup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordIDResponse")>  _
        Function BeginGetOfficeValuesByKeywordID(ByVal strKeywordID As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the string-keyed lookup and returns its clsOfficeValue array.
        ''' </summary>
        Function EndGetOfficeValuesByKeywordID(ByVal result As System.IAsyncResult) As clsOfficeValue()
        
        ''' <summary>
        ''' Requests every office value the service returns for the token; the reply arrives as one
        ''' array in a single message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetAllOfficeValues", ReplyAction:="http://tempuri.org/OfficeValues/GetAllOfficeValuesResponse")>  _
        Function GetAllOfficeValues(ByVal strToken As String) As clsOfficeValue()
        
        ''' <summary>
        ''' Asynchronous full fetch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetAllOfficeValues", ReplyAction:="http://tempuri.org/OfficeValues/GetAllOfficeValuesResponse")>  _
        Function BeginGetAllOfficeValues(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the full fetch.
        ''' </summary>
        Function EndGetAllOfficeValues(ByVal result As System.IAsyncResult) As clsOfficeValue()
        
        ''' <summary>
        ''' Like GetAllOfficeValues but returns ContentIndexOfficeValue items, a different type from
        ''' clsOfficeValue.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetAllOfficeValuesForContentIndex", ReplyAction:="http://tempuri.org/OfficeValues/GetAllOfficeValuesForContentIndexResponse")>  _
        Function GetAllOfficeValuesForContentIndex(ByVal strToken As String) As ContentIndexOfficeValue()
        
        ''' <summary>
        ''' Asynchronous content-index fetch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetAllOfficeValuesForContentIndex", ReplyAction:="http://tempuri.org/OfficeValues/GetAllOfficeValuesForContentIndexResponse")>  _
        Function BeginGetAllOfficeValuesForContentIndex(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the content-index fetch.
        ''' </summary>
        Function EndGetAllOfficeValuesForContentIndex(ByVal result As System.IAsyncResult) As ContentIndexOfficeValue()
        
        ''' <summary>
        ''' Takes no token, only a licence ID and a keyword ID, and returns String-to-String pairs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetOfficeValuesLockData", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesLockDataResponse")>  _
        Function GetOfficeValuesLockData(ByVal strLicenceID As String, ByVal strKeywordID As String) As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' Asynchronous lock data request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetOfficeValuesLockData", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesLockDataResponse")>  _
        Function BeginGetOfficeValuesLockData(ByVal strLicenceID As String, ByVal strKeywordID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the lock data request and returns its Dictionary.
        ''' </summary>
        Function EndGetOfficeValuesLockData(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' A Sub, yet it has a ReplyAction and is not marked one-way, so the caller still waits for
        ''' an empty reply and a service fault still reaches it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/RemoveOfficeValueLocks", ReplyAction:="http://tempuri.org/OfficeValues/RemoveOfficeValueLocksResponse")>  _
        Sub RemoveOfficeValueLocks(ByVal strLicenceID As String)
        
        ''' <summary>
        ''' Begin form of a Sub still returns an IAsyncResult for tracking completion.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/RemoveOfficeValueLocks", ReplyAction:="http://tempuri.org/OfficeValues/RemoveOfficeValueLocksResponse")>  _
        Function BeginRemoveOfficeValueLocks(ByVal strLicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Has no return value, but calling it is the only way to observe completion and any fault
        ''' of the request.
        ''' </summary>
        Sub EndRemoveOfficeValueLocks(ByVal result As System.IAsyncResult)
        
        ''' <summary>
        ''' Guid-keyed twin of GetOfficeValuesByKeywordID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID2", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID2Response")>  _
        Function GetOfficeValuesByKeywordID2(ByVal objKeywordID As System.Guid, ByVal strToken As String) As clsOfficeValue()
        
        ''' <summary>
        ''' Asynchronous Guid-keyed lookup.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID2", ReplyAction:="http://tempuri.org/OfficeValues/GetOfficeValuesByKeywordID2Response")>  _
        Function BeginGetOfficeValuesByKeywordID2(ByVal objKeywordID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the Guid-keyed lookup.
        ''' </summary>
        Function EndGetOfficeValuesByKeywordID2(ByVal result As System.IAsyncResult) As clsOfficeValue()
        
        ''' <summary>
        ''' Checks a licence ID and keyword Guid pair and returns a Boolean. It is a separate
        ''' request from AddOfficeValueInUse2 and RemoveOfficeValueInUse2, which take the same pair.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/IsOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/IsOfficeValueInUse2Response")>  _
        Function IsOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid) As Boolean
        
        ''' <summary>
        ''' Asynchronous in-use check.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/IsOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/IsOfficeValueInUse2Response")>  _
        Function BeginIsOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the in-use Boolean.
        ''' </summary>
        Function EndIsOfficeValueInUse2(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Sends the same licence and keyword pair plus a user name and a Date. The Date is sent as
        ''' a DateTime, so its Kind affects how the time is written into the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/AddOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/AddOfficeValueInUse2Response")>  _
        Sub AddOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal strUser As String, ByVal dtCheckOutDate As Date)
        
        ''' <summary>
        ''' Asynchronous add; all four operation arguments precede callback and state.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/AddOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/AddOfficeValueInUse2Response")>  _
        Function BeginAddOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal strUser As String, ByVal dtCheckOutDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the add; call it to surface any fault.
        ''' </summary>
        Sub EndAddOfficeValueInUse2(ByVal result As System.IAsyncResult)
        
        ''' <summary>
        ''' Takes only the licence and keyword pair, with no user or date, unlike the add.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeValues/RemoveOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/RemoveOfficeValueInUse2Response")>  _
        Sub RemoveOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid)
        
        ''' <summary>
        ''' Asynchronous remove.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeValues/RemoveOfficeValueInUse2", ReplyAction:="http://tempuri.org/OfficeValues/RemoveOfficeValueInUse2Response")>  _
        Function BeginRemoveOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the remove and raises any fault.
        ''' </summary>
        Sub EndRemoveOfficeValueInUse2(ByVal result As System.IAsyncResult)
    End Interface
    
    ''' <summary>
    ''' Contract for SuperBox results; every operation returns a single SuperBoxInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.SuperBox")>  _
    Public Interface SuperBox
        
        ''' <summary>
        ''' String-keyed request with token.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuperBox/GetSuperBoxResults", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResultsResponse")>  _
        Function GetSuperBoxResults(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String) As SuperBoxInfo
        
        ''' <summary>
        ''' Asynchronous string-keyed request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuperBox/GetSuperBoxResults", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResultsResponse")>  _
        Function BeginGetSuperBoxResults(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the string-keyed request.
        ''' </summary>
        Function EndGetSuperBoxResults(ByVal result As System.IAsyncResult) As SuperBoxInfo
        
        ''' <summary>
        ''' Both Guid parameters are Nullable, so a caller may send either as Nothing; that is the
        ''' only shown call here whose Guid arguments may be left out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuperBox/GetSuperBoxResults2", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResults2Response")>  _
        Function GetSuperBoxResults2(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String) As SuperBoxInfo
        
        ''' <summary>
        ''' Asynchronous form with the same Nullable arguments.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuperBox/GetSuperBoxResults2", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResults2Response")>  _
        Function BeginGetSuperBoxResults2(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the GetSuperBoxResults2 request.
        ''' </summary>
        Function EndGetSuperBoxResults2(ByVal result As System.IAsyncResult) As SuperBoxInfo
        
        ''' <summary>
        ''' Has exactly the same signature as GetSuperBoxResults2; only the action string tells the
        ''' two apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/SuperBox/GetSuperBoxResults3", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResults3Response")>  _
        Function GetSuperBoxResults3(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String) As SuperBoxInfo
        
        ''' <summary>
        ''' Asynchronous form; same arguments as GetSuperBoxResults2, sent under the
        ''' GetSuperBoxResults3 action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/SuperBox/GetSuperBoxResults3", ReplyAction:="http://tempuri.org/SuperBox/GetSuperBoxResults3Response")>  _
        Function BeginGetSuperBoxResults3(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the GetSuperBoxResults3 request.
        ''' </summary>
        Function EndGetSuperBoxResults3(ByVal result As System.IAsyncResult) As SuperBoxInfo
    End Interface
    
    ''' <summary>
    ''' Contract for converting QUAVOVEX codes to Uniclass2015 items, storing mappings and fetching
    ''' titles; it takes no token.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.Uniclass2015MappingService")>  _
    Public Interface Uniclass2015MappingService
        
        ''' <summary>
        ''' Sends a String array in one request and returns an array of Uniclass2015MappedItem.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Uniclass2015MappingService/ConvertQUAVOVEXCodes", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/ConvertQUAVOVEXCodesResponse")>  _
        Function ConvertQUAVOVEXCodes(ByVal quavovexCodes() As String) As Uniclass2015MappedItem()
        
        ''' <summary>
        ''' Asynchronous conversion.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Uniclass2015MappingService/ConvertQUAVOVEXCodes", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/ConvertQUAVOVEXCodesResponse")>  _
        Function BeginConvertQUAVOVEXCodes(ByVal quavovexCodes() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the conversion and returns its array.
        ''' </summary>
        Function EndConvertQUAVOVEXCodes(ByVal result As System.IAsyncResult) As Uniclass2015MappedItem()
        
        ''' <summary>
        ''' Pairs one String key with a String array. The parameter named result is a String here,
        ''' not the IAsyncResult of the same name in EndStoreMappedItems. allUniClassTitles has the
        ''' same type as GetTitles' reply, so that reply can be passed in directly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Uniclass2015MappingService/StoreMappedItems", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/StoreMappedItemsResponse")>  _
        Function StoreMappedItems(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String)) As Uniclass2015MappedItem
        
        ''' <summary>
        ''' Asynchronous store; the three operation arguments keep the blocking call's order.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Uniclass2015MappingService/StoreMappedItems", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/StoreMappedItemsResponse")>  _
        Function BeginStoreMappedItems(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the store; its result parameter is the IAsyncResult from BeginStoreMappedItems.
        ''' </summary>
        Function EndStoreMappedItems(ByVal result As System.IAsyncResult) As Uniclass2015MappedItem
        
        ''' <summary>
        ''' Takes no arguments and returns String-to-String pairs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Uniclass2015MappingService/GetTitles", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/GetTitlesResponse")>  _
        Function GetTitles() As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' Asynchronous title fetch; only callback and state are passed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Uniclass2015MappingService/GetTitles", ReplyAction:="http://tempuri.org/Uniclass2015MappingService/GetTitlesResponse")>  _
        Function BeginGetTitles(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Ends the title fetch and returns its Dictionary.
        ''' </summary>
        Function EndGetTitles(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String)
    End Interface
    
End Namespace
