Option Strict Off
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Contract for the OfficeMasters service, marked as produced by System.ServiceModel tooling,
    ''' so regenerating the service reference overwrites hand edits here. ConfigurationName must
    ''' match the contract attribute of a client endpoint in the configuration file, or creating a
    ''' client for this interface fails with no endpoint found. No operation sets IsOneWay, so every
    ''' call, including the Sub ones, waits for its reply and surfaces service faults as exceptions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.OfficeMasters")>  _
    Public Interface OfficeMasters
        
        ''' <summary>
        ''' Action and ReplyAction are the SOAP action headers the service dispatches on and answers
        ''' with, so they must match the service exactly. Method and parameter names are wire names
        ''' too: the request wrapper element takes the method name and each argument is an element
        ''' named after its parameter. Renaming either here stops the value reaching the service
        ''' even with Action unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterByIDResponse")>  _
        Function GetOfficeMasterByID(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterInfo
        
        ''' <summary>
        ''' Each Begin method repeats the Action of its synchronous twin, so WCF maps both onto the
        ''' same service operation and a caller may use either form. AsyncPattern:=True pairs this
        ''' method with the End method of the same suffix. If that End method is renamed or removed,
        ''' loading the contract fails.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterByIDResponse")>  _
        Function BeginGetOfficeMasterByID(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' End methods carry no OperationContract attribute because WCF finds them by name from the
        ''' Begin method. Pass the IAsyncResult returned by the matching Begin call. It blocks until
        ''' the reply arrives, then returns the result or rethrows any fault or communication error
        ''' from the call.
        ''' </summary>
        Function EndGetOfficeMasterByID(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfo
        
        ''' <summary>
        ''' The numbered 2 operations have Action strings of their own, so they are separate service
        ''' operations, not aliases of the unnumbered ones. They exchange OfficeMasterInfoCompressed
        ''' instead of OfficeMasterInfo, and the two types are not interchangeable in either
        ''' direction.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID2Response")>  _
        Function GetOfficeMasterByID2(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' Sends the same request as GetOfficeMasterByID2. Only objOfficeMasterID and strToken go
        ''' into the message. callback and asyncState stay on the client, and asyncState comes back
        ''' unchanged as the AsyncState of the IAsyncResult that is returned here and handed to the
        ''' callback.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterByID2Response")>  _
        Function BeginGetOfficeMasterByID2(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with the IAsyncResult from BeginGetOfficeMasterByID2. The typed result is
        ''' OfficeMasterInfoCompressed, the type that request's reply carries. It may be Nothing if
        ''' the reply holds a nil element, so check before use.
        ''' </summary>
        Function EndGetOfficeMasterByID2(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' The two Boolean flags sit on either side of strToken, so a positional call that swaps
        ''' bTryCheckout and bGetPublished still compiles. Named arguments avoid that, here and in
        ''' the 2 variant below.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditorResponse")>  _
        Function GetOfficeMasterForEditor(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfo
        
        ''' <summary>
        ''' The four operation arguments keep the order of the synchronous call, with callback and
        ''' asyncState appended last. The risk of swapping bTryCheckout and bGetPublished applies
        ''' here as well.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditorResponse")>  _
        Function BeginGetOfficeMasterForEditor(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' If the reply to BeginGetOfficeMasterForEditor has not yet arrived, this waits for it.
        ''' Calling it from the callback avoids that wait, because by then the reply is already in.
        ''' </summary>
        Function EndGetOfficeMasterForEditor(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfo
        
        ''' <summary>
        ''' The argument list is identical to GetOfficeMasterForEditor. Switching a caller between
        ''' the two changes only the reply type it must handle: OfficeMasterInfoCompressed instead
        ''' of OfficeMasterInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor2Response")>  _
        Function GetOfficeMasterForEditor2(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' The callback receives the IAsyncResult that must go to EndGetOfficeMasterForEditor2. It
        ''' may run on a thread other than the one that called Begin, so it must not touch
        ''' thread-bound objects directly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterForEditor2Response")>  _
        Function BeginGetOfficeMasterForEditor2(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The returned OfficeMasterInfoCompressed can be Nothing when the reply element is nil, so
        ''' test it before reading members.
        ''' </summary>
        Function EndGetOfficeMasterForEditor2(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' strQuery is sent exactly as given, with no client-side trimming or validation, and
        ''' boolIncludeDrafts comes last, after strToken. The reply array of OfficeMasterInfoLite
        ''' may be Nothing or empty, so check for both.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersBySearchString", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersBySearchStringResponse")>  _
        Function GetOfficeMastersBySearchString(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' The synchronous search holds the calling thread for the whole exchange. This form
        ''' returns an IAsyncResult without waiting for the reply, so a slow search need not freeze
        ''' the caller.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersBySearchString", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersBySearchStringResponse")>  _
        Function BeginGetOfficeMastersBySearchString(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The OfficeMasterInfoLite array is built from the reply message in the order its elements
        ''' appear there. No sorting or filtering happens on the client.
        ''' </summary>
        Function EndGetOfficeMastersBySearchString(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' keywordOfficeMasterId and parentEntityOfficeMasterId are both Guid and adjacent, so
        ''' passing them in the wrong order compiles and sends each id under the other's name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterKeywordForValidate", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterKeywordForValidateResponse")>  _
        Function GetOfficeMasterKeywordForValidate(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String) As QUAVOVEXOnlineService.KeywordInfo
        
        ''' <summary>
        ''' The message arguments run keyword id, parent id, isDraft, strToken, with callback and
        ''' asyncState after them. In this operation the draft flag comes before strToken.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterKeywordForValidate", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterKeywordForValidateResponse")>  _
        Function BeginGetOfficeMasterKeywordForValidate(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' A fault for the validate request surfaces only when this is called. Error handling
        ''' around BeginGetOfficeMasterKeywordForValidate alone does not catch it.
        ''' </summary>
        Function EndGetOfficeMasterKeywordForValidate(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.KeywordInfo
        
        ''' <summary>
        ''' Unlike every other operation in this contract, this one takes a licence id and no
        ''' strToken. It returns nothing, but as a request-reply call it still blocks until the
        ''' service answers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/RemoveOfficeMasterLocks", ReplyAction:="http://tempuri.org/OfficeMasters/RemoveOfficeMasterLocksResponse")>  _
        Sub RemoveOfficeMasterLocks(ByVal strLicenceID As String)
        
        ''' <summary>
        ''' The synchronous form is a Sub, but this Begin method still returns an IAsyncResult. Pass
        ''' that result to EndRemoveOfficeMasterLocks to learn whether the request succeeded.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/RemoveOfficeMasterLocks", ReplyAction:="http://tempuri.org/OfficeMasters/RemoveOfficeMasterLocksResponse")>  _
        Function BeginRemoveOfficeMasterLocks(ByVal strLicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns nothing. Its only job is to complete the exchange and rethrow a fault, so if it
        ''' is skipped, a failed lock removal goes unnoticed.
        ''' </summary>
        Sub EndRemoveOfficeMasterLocks(ByVal result As System.IAsyncResult)
        
        ''' <summary>
        ''' Request-reply like the other Sub operations: it returns only after the service answers.
        ''' With no return value, a failure shows up only as an exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/UncheckoutOfficeMasterIfThisUser", ReplyAction:="http://tempuri.org/OfficeMasters/UncheckoutOfficeMasterIfThisUserResponse")>  _
        Sub UncheckoutOfficeMasterIfThisUser(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
        
        ''' <summary>
        ''' objOfficeMasterID is a Guid, a value type, so it is always sent as a value. Among the
        ''' message arguments, only strToken can be Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/UncheckoutOfficeMasterIfThisUser", ReplyAction:="http://tempuri.org/OfficeMasters/UncheckoutOfficeMasterIfThisUserResponse")>  _
        Function BeginUncheckoutOfficeMasterIfThisUser(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Call this even though there is no result, because it is the point where an error from
        ''' the uncheckout request is raised on the client.
        ''' </summary>
        Sub EndUncheckoutOfficeMasterIfThisUser(ByVal result As System.IAsyncResult)
        
        ''' <summary>
        ''' All ids travel in one request. Nothing and an empty array serialize differently (a nil
        ''' element versus an empty one), so the service can see the two as different inputs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/UncheckoutAllOfficeMasterIfThisUser", ReplyAction:="http://tempuri.org/OfficeMasters/UncheckoutAllOfficeMasterIfThisUserResponse")>  _
        Sub UncheckoutAllOfficeMasterIfThisUser(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String)
        
        ''' <summary>
        ''' One request covers every id in arrOfficeMasterID. A single End call therefore reports
        ''' the outcome for the whole batch, not for each id.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/UncheckoutAllOfficeMasterIfThisUser", ReplyAction:="http://tempuri.org/OfficeMasters/UncheckoutAllOfficeMasterIfThisUserResponse")>  _
        Function BeginUncheckoutAllOfficeMasterIfThisUser(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Gives no per-id result. Returning normally means the reply arrived without a fault, not
        ''' that each id was affected.
        ''' </summary>
        Sub EndUncheckoutAllOfficeMasterIfThisUser(ByVal result As System.IAsyncResult)
        
        ''' <summary>
        ''' Every element of the array goes in a single request message, so the total size is
        ''' bounded by the message size limits configured for the binding on the receiving side.
        ''' This applies equally to the other array-taking save, publish and link operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/SaveToDraft", ReplyAction:="http://tempuri.org/OfficeMasters/SaveToDraftResponse")>  _
        Function SaveToDraft(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean) As Integer
        
        ''' <summary>
        ''' bKeepCheckout is the third argument, after strToken. It travels with the whole
        ''' objArrOfficeMaster array in the one request, ahead of the local callback and asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/SaveToDraft", ReplyAction:="http://tempuri.org/OfficeMasters/SaveToDraftResponse")>  _
        Function BeginSaveToDraft(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the reply unchanged. The client does not interpret it, so
        ''' whatever its values mean is set by the service.
        ''' </summary>
        Function EndSaveToDraft(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Takes OfficeMasterInfoCompressed elements where SaveToDraft takes OfficeMasterInfo.
        ''' strToken and bKeepCheckout follow the array in the same positions, and the reply is an
        ''' Integer as well.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/SaveToDraft2", ReplyAction:="http://tempuri.org/OfficeMasters/SaveToDraft2Response")>  _
        Function SaveToDraft2(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean) As Integer
        
        ''' <summary>
        ''' asyncState can carry the array being saved, so the callback can match the Integer from
        ''' EndSaveToDraft2 to that batch without a shared field.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/SaveToDraft2", ReplyAction:="http://tempuri.org/OfficeMasters/SaveToDraft2Response")>  _
        Function BeginSaveToDraft2(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with the IAsyncResult from BeginSaveToDraft2, which records the request
        ''' it belongs to.
        ''' </summary>
        Function EndSaveToDraft2(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Unlike SaveToDraft there is no keep-checkout flag. The request carries only the array
        ''' and strToken, and the reply is a single Integer for the whole array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/PublishOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/PublishOfficeMasterResponse")>  _
        Function PublishOfficeMaster(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Sends the same array and strToken as PublishOfficeMaster. callback and asyncState are
        ''' kept on the client and are not written into the message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/PublishOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/PublishOfficeMasterResponse")>  _
        Function BeginPublishOfficeMaster(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the publish reply's Integer, or rethrows if the exchange failed.
        ''' </summary>
        Function EndPublishOfficeMaster(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Each reply entry carries its own Guid, so match results to the ids sent by Item1, not by
        ''' position in the array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DoOfficeMastersExist", ReplyAction:="http://tempuri.org/OfficeMasters/DoOfficeMastersExistResponse")>  _
        Function DoOfficeMastersExist(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String) As System.Tuple(Of System.Guid, Boolean)()
        
        ''' <summary>
        ''' officeMasterIDs and strToken form the message. The ids are sent in the order of the
        ''' array, but the reply need not keep that order.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DoOfficeMastersExist", ReplyAction:="http://tempuri.org/OfficeMasters/DoOfficeMastersExistResponse")>  _
        Function BeginDoOfficeMastersExist(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Each element is a Tuple whose Item1 is an id and whose Item2 is its Boolean. For ids A
        ''' and B, a reply of (B, True), (A, False) means only B exists. System.Tuple is immutable,
        ''' so entries cannot be changed in place.
        ''' </summary>
        Function EndDoOfficeMastersExist(ByVal result As System.IAsyncResult) As System.Tuple(Of System.Guid, Boolean)()
        
        ''' <summary>
        ''' The compressed counterpart of PublishOfficeMaster. It takes the same strToken after the
        ''' array and returns an Integer for the batch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/PublishOfficeMaster2", ReplyAction:="http://tempuri.org/OfficeMasters/PublishOfficeMaster2Response")>  _
        Function PublishOfficeMaster2(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Sends the OfficeMasterInfoCompressed array and strToken in one request. callback and
        ''' asyncState follow them in the signature but stay local.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/PublishOfficeMaster2", ReplyAction:="http://tempuri.org/OfficeMasters/PublishOfficeMaster2Response")>  _
        Function BeginPublishOfficeMaster2(ByVal objArrOfficeMaster() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginPublishOfficeMaster2. It returns the Integer from that reply.
        ''' </summary>
        Function EndPublishOfficeMaster2(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' objLastDateChecked is written according to its Kind: a Utc value gets a Z suffix, a
        ''' Local value gets the machine's offset, and an Unspecified value gets neither. Keep the
        ''' Kind consistent between calls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DoesCacheNeedUpdate", ReplyAction:="http://tempuri.org/OfficeMasters/DoesCacheNeedUpdateResponse")>  _
        Function DoesCacheNeedUpdate(ByVal objLastDateChecked As Date, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' objLastDateChecked is a Date, a value type. Passing Nothing for it in Visual Basic gives
        ''' the default Date, which is then sent as an actual value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DoesCacheNeedUpdate", ReplyAction:="http://tempuri.org/OfficeMasters/DoesCacheNeedUpdateResponse")>  _
        Function BeginDoesCacheNeedUpdate(ByVal objLastDateChecked As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' False here comes only from the reply, because a failed exchange throws instead of
        ''' returning a default.
        ''' </summary>
        Function EndDoesCacheNeedUpdate(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' The only filter is boolIncludeDrafts, so the reply holds the whole set in one message.
        ''' Its size is limited by the maximum received message size configured on the client
        ''' binding.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersForContentIndex", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersForContentIndexResponse")>  _
        Function GetAllOfficeMastersForContentIndex(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.ContentIndexOfficeMaster()
        
        ''' <summary>
        ''' Sends only strToken and boolIncludeDrafts. For a large reply this keeps the calling
        ''' thread free while the message is received.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersForContentIndex", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersForContentIndexResponse")>  _
        Function BeginGetAllOfficeMastersForContentIndex(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The ContentIndexOfficeMaster array may be Nothing or empty, so check for both before
        ''' iterating.
        ''' </summary>
        Function EndGetAllOfficeMastersForContentIndex(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.ContentIndexOfficeMaster()
        
        ''' <summary>
        ''' Takes the same arguments as GetAllOfficeMastersForContentIndex but returns
        ''' OfficeMasterInfoLite. GetAllOfficeMastersLite2 adds boolDoNotUpdateValidate between
        ''' strToken and boolIncludeDrafts.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLiteResponse")>  _
        Function GetAllOfficeMastersLite(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' The same two message arguments as the synchronous call, followed by the local callback
        ''' and asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLiteResponse")>  _
        Function BeginGetAllOfficeMastersLite(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the OfficeMasterInfoLite array from the reply, or rethrows the failure of that
        ''' exchange.
        ''' </summary>
        Function EndGetAllOfficeMastersLite(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' boolDoNotUpdateValidate and boolIncludeDrafts are adjacent Booleans, so a positional
        ''' call that swaps them still compiles. The same holds for GetOfficeMastersLite below.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite2", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite2Response")>  _
        Function GetAllOfficeMastersLite2(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' boolDoNotUpdateValidate is second and boolIncludeDrafts third. For example, (token,
        ''' True, False, cb, st) sends boolDoNotUpdateValidate as True and boolIncludeDrafts as
        ''' False.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite2", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllOfficeMastersLite2Response")>  _
        Function BeginGetAllOfficeMastersLite2(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginGetAllOfficeMastersLite2. The array element type matches
        ''' GetAllOfficeMastersLite, so results from the two can be handled by the same code.
        ''' </summary>
        Function EndGetAllOfficeMastersLite2(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' Here strToken comes first, ahead of the ids, unlike most operations in this contract,
        ''' where it follows them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersLiteResponse")>  _
        Function GetOfficeMastersLite(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' Message order is strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts,
        ''' followed by callback and asyncState, which are not sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersLiteResponse")>  _
        Function BeginGetOfficeMastersLite(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The number and order of entries come from the reply, not from officeMasterIds. Do not
        ''' pair entries with requested ids by position without checking.
        ''' </summary>
        Function EndGetOfficeMastersLite(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' strWorkectionNotation is the element name on the wire, so it must keep this exact
        ''' spelling for the value to reach the service. It is also adjacent to strContractCode, and
        ''' both are String.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSectionResponse")>  _
        Function GetOfficeMastersPMClausesforWorkSection(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfo()
        
        ''' <summary>
        ''' strWorkectionNotation and then strContractCode precede strToken. callback and asyncState
        ''' follow boolIncludeDrafts.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSectionResponse")>  _
        Function BeginGetOfficeMastersPMClausesforWorkSection(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns full OfficeMasterInfo entries, not Lite ones, so the reply for a broad work
        ''' section can be large.
        ''' </summary>
        Function EndGetOfficeMastersPMClausesforWorkSection(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfo()
        
        ''' <summary>
        ''' Same four arguments as GetOfficeMastersPMClausesforWorkSection, in the same order. It
        ''' returns an OfficeMasterInfoCompressed array instead.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection2Response")>  _
        Function GetOfficeMastersPMClausesforWorkSection2(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed()
        
        ''' <summary>
        ''' The same argument order as the synchronous form, with the local callback and asyncState
        ''' last.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection2", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMastersPMClausesforWorkSection2Response")>  _
        Function BeginGetOfficeMastersPMClausesforWorkSection2(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginGetOfficeMastersPMClausesforWorkSection2. The array may be
        ''' Nothing or empty.
        ''' </summary>
        Function EndGetOfficeMastersPMClausesforWorkSection2(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoCompressed()
        
        ''' <summary>
        ''' Takes only the published office master's id and strToken. The reply is an Integer, so
        ''' any draft created is not returned by this call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/CreateDraftFromPublished", ReplyAction:="http://tempuri.org/OfficeMasters/CreateDraftFromPublishedResponse")>  _
        Function CreateDraftFromPublished(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Only objOfficeMasterID and strToken are written into the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/CreateDraftFromPublished", ReplyAction:="http://tempuri.org/OfficeMasters/CreateDraftFromPublishedResponse")>  _
        Function BeginCreateDraftFromPublished(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the create-draft reply, or rethrows the failure.
        ''' </summary>
        Function EndCreateDraftFromPublished(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' The method name forms the request wrapper element, so LinkEntites and UnLinkEntites must
        ''' keep this exact spelling to match the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/LinkEntites", ReplyAction:="http://tempuri.org/OfficeMasters/LinkEntitesResponse")>  _
        Function LinkEntites(ByVal objArrOfficeMasterLinks() As QUAVOVEXOnlineService.OfficeMasterLinkInfo, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Carries every OfficeMasterLinkInfo in objArrOfficeMasterLinks in one request, the same
        ''' as the synchronous call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/LinkEntites", ReplyAction:="http://tempuri.org/OfficeMasters/LinkEntitesResponse")>  _
        Function BeginLinkEntites(ByVal objArrOfficeMasterLinks() As QUAVOVEXOnlineService.OfficeMasterLinkInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the link reply. End must be paired with the matching Begin of
        ''' this operation.
        ''' </summary>
        Function EndLinkEntites(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Has the same signature as LinkEntites, so calling the wrong one compiles. Only the
        ''' Action sent tells the service whether to link or unlink.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/UnLinkEntites", ReplyAction:="http://tempuri.org/OfficeMasters/UnLinkEntitesResponse")>  _
        Function UnLinkEntites(ByVal objArrOfficeMasterLinks() As QUAVOVEXOnlineService.OfficeMasterLinkInfo, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Same message shape as BeginLinkEntites, so check the method name rather than relying on
        ''' the compiler to catch a mix-up.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/UnLinkEntites", ReplyAction:="http://tempuri.org/OfficeMasters/UnLinkEntitesResponse")>  _
        Function BeginUnLinkEntites(ByVal objArrOfficeMasterLinks() As QUAVOVEXOnlineService.OfficeMasterLinkInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the unlink reply.
        ''' </summary>
        Function EndUnLinkEntites(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' bUseDrafts sits between the id and strToken here, not after strToken.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOMChildrenLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOMChildrenLiteResponse")>  _
        Function GetOMChildrenLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' Sends objOfficeMasterID, bUseDrafts and strToken. callback and asyncState follow them
        ''' but stay local.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOMChildrenLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOMChildrenLiteResponse")>  _
        Function BeginGetOMChildrenLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the children array from the reply. It may be Nothing or empty when the service
        ''' reports none.
        ''' </summary>
        Function EndGetOMChildrenLite(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' Has the same signature as GetOMChildrenLite, so swapping the two method names still
        ''' compiles. Only the Action string tells the service which one is meant. Like the children
        ''' call, it returns an array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOMParentLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOMParentLiteResponse")>  _
        Function GetOMParentLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' Same argument order as BeginGetOMChildrenLite.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOMParentLite", ReplyAction:="http://tempuri.org/OfficeMasters/GetOMParentLiteResponse")>  _
        Function BeginGetOMParentLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns an OfficeMasterInfoLite array, not a single entry, so handle any number of
        ''' elements, including none.
        ''' </summary>
        Function EndGetOMParentLite(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' bCreateDraft and bApplyToOrphenedChildren are adjacent Booleans, so swapping them
        ''' positionally compiles without warning. The parameter names are wire names and keep this
        ''' spelling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DeletePublishedOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/DeletePublishedOfficeMasterResponse")>  _
        Function DeletePublishedOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Message order is id, bCreateDraft, bApplyToOrphenedChildren, strToken, then the local
        ''' callback and asyncState. For example, (id, True, False, token, cb, st) sends
        ''' bCreateDraft as True and bApplyToOrphenedChildren as False.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DeletePublishedOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/DeletePublishedOfficeMasterResponse")>  _
        Function BeginDeletePublishedOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the delete reply, or rethrows the failure of the exchange.
        ''' </summary>
        Function EndDeletePublishedOfficeMaster(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' There is no bCreateDraft here, and the single flag bApplyToOrphenedChildren is second. A
        ''' call moved over from DeletePublishedOfficeMaster must drop one Boolean, not just change
        ''' the method name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DeleteDraftOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/DeleteDraftOfficeMasterResponse")>  _
        Function DeleteDraftOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Sends objOfficeMasterID, bApplyToOrphenedChildren and strToken, followed by the local
        ''' callback and asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DeleteDraftOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/DeleteDraftOfficeMasterResponse")>  _
        Function BeginDeleteDraftOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginDeleteDraftOfficeMaster. It returns that reply's Integer.
        ''' </summary>
        Function EndDeleteDraftOfficeMaster(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' strNotation, strNumber and strToken are all String, so only their order tells them
        ''' apart. A misordered call compiles and sends the token under the wrong element name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetDuplicateOMLites", ReplyAction:="http://tempuri.org/OfficeMasters/GetDuplicateOMLitesResponse")>  _
        Function GetDuplicateOMLites(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' The same three Strings in the same order as the synchronous call, followed by callback
        ''' and asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetDuplicateOMLites", ReplyAction:="http://tempuri.org/OfficeMasters/GetDuplicateOMLitesResponse")>  _
        Function BeginGetDuplicateOMLites(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the OfficeMasterInfoLite entries from the reply. The array may be Nothing or
        ''' empty, so check for both.
        ''' </summary>
        Function EndGetDuplicateOMLites(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterInfoLite()
        
        ''' <summary>
        ''' strNotation, strNumber and strTitle are three adjacent String parameters, so a
        ''' positional misorder compiles. Here objGUIDtoIgnore comes after strToken, not before it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DoesAddCauseDuplicate", ReplyAction:="http://tempuri.org/OfficeMasters/DoesAddCauseDuplicateResponse")>  _
        Function DoesAddCauseDuplicate(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid) As QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult
        
        ''' <summary>
        ''' strTags is a String array between strTitle and strToken. objGUIDtoIgnore is the last
        ''' message argument, and callback and asyncState come after it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DoesAddCauseDuplicate", ReplyAction:="http://tempuri.org/OfficeMasters/DoesAddCauseDuplicateResponse")>  _
        Function BeginDoesAddCauseDuplicate(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the QUAVOVEXOnlineServiceOfficeMastersResult read from the reply, or Nothing if
        ''' that element is nil.
        ''' </summary>
        Function EndDoesAddCauseDuplicate(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult
        
        ''' <summary>
        ''' One id and strToken go in, and an array of SourceDocumentInfo comes back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetSourceDocumentsForOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/GetSourceDocumentsForOfficeMasterResponse")>  _
        Function GetSourceDocumentsForOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As QUAVOVEXOnlineService.SourceDocumentInfo()
        
        ''' <summary>
        ''' Only objOfficeMasterID and strToken are sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetSourceDocumentsForOfficeMaster", ReplyAction:="http://tempuri.org/OfficeMasters/GetSourceDocumentsForOfficeMasterResponse")>  _
        Function BeginGetSourceDocumentsForOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The SourceDocumentInfo array may be Nothing or empty when no documents are reported.
        ''' </summary>
        Function EndGetSourceDocumentsForOfficeMaster(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.SourceDocumentInfo()
        
        ''' <summary>
        ''' Returns tags as plain text in a String array. EditTag, DeleteTag and MergeTags take Guid
        ''' tag ids, which this array does not carry.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetAllTags", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllTagsResponse")>  _
        Function GetAllTags(ByVal strToken As String) As String()
        
        ''' <summary>
        ''' strToken is the only message argument.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetAllTags", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllTagsResponse")>  _
        Function BeginGetAllTags(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the String array from the reply. It may be Nothing or empty.
        ''' </summary>
        Function EndGetAllTags(ByVal result As System.IAsyncResult) As String()
        
        ''' <summary>
        ''' Returns OfficeMasterTagInfo entries rather than the plain strings from GetAllTags. Only
        ''' strToken is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetAllTagInfos", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllTagInfosResponse")>  _
        Function GetAllTagInfos(ByVal strToken As String) As QUAVOVEXOnlineService.OfficeMasterTagInfo()
        
        ''' <summary>
        ''' strToken is the only message argument, and callback and asyncState stay local.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetAllTagInfos", ReplyAction:="http://tempuri.org/OfficeMasters/GetAllTagInfosResponse")>  _
        Function BeginGetAllTagInfos(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginGetAllTagInfos. The array may be Nothing or empty.
        ''' </summary>
        Function EndGetAllTagInfos(ByVal result As System.IAsyncResult) As QUAVOVEXOnlineService.OfficeMasterTagInfo()
        
        ''' <summary>
        ''' Takes the tag text, not an id. The Integer reply is all that comes back, so this call
        ''' does not return a Guid for the new tag.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/AddTag", ReplyAction:="http://tempuri.org/OfficeMasters/AddTagResponse")>  _
        Function AddTag(ByVal strTagToAdd As String, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Sends strTagToAdd and strToken. callback and asyncState follow them but are not sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/AddTag", ReplyAction:="http://tempuri.org/OfficeMasters/AddTagResponse")>  _
        Function BeginAddTag(ByVal strTagToAdd As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the add reply, or rethrows the failure.
        ''' </summary>
        Function EndAddTag(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Identifies the tag by Guid and sends strTag with it, whereas AddTag takes text alone.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/EditTag", ReplyAction:="http://tempuri.org/OfficeMasters/EditTagResponse")>  _
        Function EditTag(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Message order is objTagID, strTag, strToken, then the local callback and asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/EditTag", ReplyAction:="http://tempuri.org/OfficeMasters/EditTagResponse")>  _
        Function BeginEditTag(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the edit reply.
        ''' </summary>
        Function EndEditTag(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Takes only the tag's Guid and strToken. The Integer reply is the whole result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/DeleteTag", ReplyAction:="http://tempuri.org/OfficeMasters/DeleteTagResponse")>  _
        Function DeleteTag(ByVal objTagID As System.Guid, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Sends objTagID and strToken in one request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/DeleteTag", ReplyAction:="http://tempuri.org/OfficeMasters/DeleteTagResponse")>  _
        Function BeginDeleteTag(ByVal objTagID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Pair this only with BeginDeleteTag. It returns that reply's Integer.
        ''' </summary>
        Function EndDeleteTag(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' objTagMain and objTagSub are both Guid, so swapping them compiles but sends each id
        ''' under the other's name.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/MergeTags", ReplyAction:="http://tempuri.org/OfficeMasters/MergeTagsResponse")>  _
        Function MergeTags(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Both Guid arguments come before strToken, with callback and asyncState after them, so
        ''' the two ids keep the same positions as in MergeTags.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/MergeTags", ReplyAction:="http://tempuri.org/OfficeMasters/MergeTagsResponse")>  _
        Function BeginMergeTags(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the merge reply, or rethrows the failure of the exchange.
        ''' </summary>
        Function EndMergeTags(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Here bIsDraft comes after strToken, while most other operations put their draft flag
        ''' before it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/AddTagsToOM", ReplyAction:="http://tempuri.org/OfficeMasters/AddTagsToOMResponse")>  _
        Function AddTagsToOM(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean) As Integer
        
        ''' <summary>
        ''' objTags is an array of tag text, not tag Guids. It is sent together with objOMID,
        ''' strToken and bIsDraft in one request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/AddTagsToOM", ReplyAction:="http://tempuri.org/OfficeMasters/AddTagsToOMResponse")>  _
        Function BeginAddTagsToOM(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Integer from the add-tags reply.
        ''' </summary>
        Function EndAddTagsToOM(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' When the reply is read, a value ending in Z becomes Utc, one with an offset is converted
        ''' to Local, and one with neither stays Unspecified. Bring dates to the same Kind before
        ''' comparing them, for example with the value passed to DoesCacheNeedUpdate.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterLastModifiedDate", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterLastModifiedDateResponse")>  _
        Function GetOfficeMasterLastModifiedDate(ByVal strToken As String) As Date
        
        ''' <summary>
        ''' strToken is the only message argument. callback and asyncState stay on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/OfficeMasters/GetOfficeMasterLastModifiedDate", ReplyAction:="http://tempuri.org/OfficeMasters/GetOfficeMasterLastModifiedDateResponse")>  _
        Function BeginGetOfficeMasterLastModifiedDate(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The returned Date's Kind follows the reply text in the same way as for the synchronous
        ''' form. Bring it to one Kind before storing it for a later DoesCacheNeedUpdate call.
        ''' </summary>
        Function EndGetOfficeMasterLastModifiedDate(ByVal result As System.IAsyncResult) As Date
        
    End Interface
    
End Namespace
