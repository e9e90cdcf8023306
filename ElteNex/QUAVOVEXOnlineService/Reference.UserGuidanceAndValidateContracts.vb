' Client-side WCF contracts for two remote services. UserGuidance adds, updates, deletes and reads
' guidance comments, and also creates a user database and lists notes for a content index.
' Validate polls for changed content, fetches validation guidance and update records, and reads
' the server clock. Every operation comes in two forms: a blocking method, and a Begin/End pair
' marked AsyncPattern that shares its Action and ReplyAction, so both forms send and receive the
' same messages. The End call must receive the IAsyncResult returned by its matching Begin. Every
' operation except GetCurrentServerTime sends a strToken string.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.CompilerServices
Imports System.ServiceModel
Imports System.ServiceModel.Description


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' ConfigurationName is the key WCF uses to find this contract's endpoint entry in
    ''' configuration, so renaming it without changing the config leaves client creation unable to
    ''' find an endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.UserGuidance")>  _
    Public Interface UserGuidance
        
        ''' <summary>
        ''' Blocking form; the call returns only when the reply arrives or the call fails. The
        ''' Integer is the reply's return value as declared by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/InsertGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/InsertGuidanceCommentResponse")>  _
        Function InsertGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String) As Integer
        
        ''' <summary>
        ''' Returns at once; WCF invokes callback when the reply is in, and asyncState is handed
        ''' back unchanged through the IAsyncResult's AsyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/InsertGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/InsertGuidanceCommentResponse")>  _
        Function BeginInsertGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' End methods carry no OperationContract attribute; WCF pairs them with the Begin method
        ''' by name. Calling End before completion blocks, and any fault or transport error from the
        ''' call is thrown here rather than from Begin.
        ''' </summary>
        Function EndInsertGuidanceComment(ByVal result As System.IAsyncResult) As Integer
        
        ''' <summary>
        ''' Sends the whole comment object, not just changed fields, so the request carries every
        ''' serialized member of clsUserGuidanceComment.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/UpdateGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/UpdateGuidanceCommentResponse")>  _
        Function UpdateGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Same request as UpdateGuidanceComment; the Boolean result is only available from
        ''' EndUpdateGuidanceComment.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/UpdateGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/UpdateGuidanceCommentResponse")>  _
        Function BeginUpdateGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndUpdateGuidanceComment(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' The comment is addressed by an Integer intID here and in GetGuidanceComment.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/DeleteGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/DeleteGuidanceCommentResponse")>  _
        Function DeleteGuidanceComment(ByVal intID As Integer, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Begin half of the delete; nothing is confirmed until EndDeleteGuidanceComment returns
        ''' its Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/DeleteGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/DeleteGuidanceCommentResponse")>  _
        Function BeginDeleteGuidanceComment(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndDeleteGuidanceComment(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Returns a single clsUserGuidanceComment built from the reply for the given intID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/GetGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/GetGuidanceCommentResponse")>  _
        Function GetGuidanceComment(ByVal intID As Integer, ByVal strToken As String) As clsUserGuidanceComment
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/GetGuidanceComment", ReplyAction:="http://tempuri.org/UserGuidance/GetGuidanceCommentResponse")>  _
        Function BeginGetGuidanceComment(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the comment object deserialized from the reply message.
        ''' </summary>
        Function EndGetGuidanceComment(ByVal result As System.IAsyncResult) As clsUserGuidanceComment
        
        ''' <summary>
        ''' Filters by a string classification ID and an Integer guidance type.
        ''' bGetChildEntityComments is a real Boolean here, unlike the String-typed bGetGuidanceXML
        ''' in the Validate operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/GetGuidanceCommentByClassification", ReplyAction:="http://tempuri.org/UserGuidance/GetGuidanceCommentByClassificationResponse")>  _
        Function GetGuidanceCommentByClassification(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String) As clsUserGuidanceComment()
        
        ''' <summary>
        ''' All four filter arguments travel in the Begin request; End supplies only the resulting
        ''' array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/GetGuidanceCommentByClassification", ReplyAction:="http://tempuri.org/UserGuidance/GetGuidanceCommentByClassificationResponse")>  _
        Function BeginGetGuidanceCommentByClassification(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetGuidanceCommentByClassification(ByVal result As System.IAsyncResult) As clsUserGuidanceComment()
        
        ''' <summary>
        ''' The token is the only argument, so no other value in the request identifies which
        ''' database is meant.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/CreateUserDatabaseIfNotExists", ReplyAction:="http://tempuri.org/UserGuidance/CreateUserDatabaseIfNotExistsResponse")>  _
        Function CreateUserDatabaseIfNotExists(ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Begin half; the Boolean outcome comes from EndCreateUserDatabaseIfNotExists.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/CreateUserDatabaseIfNotExists", ReplyAction:="http://tempuri.org/UserGuidance/CreateUserDatabaseIfNotExistsResponse")>  _
        Function BeginCreateUserDatabaseIfNotExists(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCreateUserDatabaseIfNotExists(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Returns ContentIndexUserNote elements, a different type from the clsUserGuidanceComment
        ''' used by the other reads.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UserGuidance/GetAllGuidanceCommentsForContentIndex", ReplyAction:="http://tempuri.org/UserGuidance/GetAllGuidanceCommentsForContentIndexResponse")>  _
        Function GetAllGuidanceCommentsForContentIndex(ByVal strToken As String) As ContentIndexUserNote()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/UserGuidance/GetAllGuidanceCommentsForContentIndex", ReplyAction:="http://tempuri.org/UserGuidance/GetAllGuidanceCommentsForContentIndexResponse")>  _
        Function BeginGetAllGuidanceCommentsForContentIndex(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes the content index read started by BeginGetAllGuidanceCommentsForContentIndex.
        ''' </summary>
        Function EndGetAllGuidanceCommentsForContentIndex(ByVal result As System.IAsyncResult) As ContentIndexUserNote()
    End Interface
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXOnlineService.Validate")>  _
    Public Interface Validate
        
        ''' <summary>
        ''' Both dates are ByRef, so WCF sends them in the request and overwrites the caller's
        ''' variables with the reply's values. For example, a caller that passes its stored poll
        ''' date gets back, in that same variable, whatever date the service returned. The Boolean
        ''' is reported separately.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/IsQUAVOVEXChanged", ReplyAction:="http://tempuri.org/Validate/IsQUAVOVEXChangedResponse")>  _
        Function IsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Dates passed to Begin are only sent. The updated values arrive through the ByRef
        ''' arguments of EndIsQUAVOVEXChanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/IsQUAVOVEXChanged", ReplyAction:="http://tempuri.org/Validate/IsQUAVOVEXChangedResponse")>  _
        Function BeginIsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Call once with the IAsyncResult from BeginIsQUAVOVEXChanged; the dates written here are
        ''' the reply values.
        ''' </summary>
        Function EndIsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Same in/out date handling as IsQUAVOVEXChanged, applied to office master content.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/IsOfficeMasterChanged", ReplyAction:="http://tempuri.org/Validate/IsOfficeMasterChangedResponse")>  _
        Function IsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' As with BeginIsQUAVOVEXChanged, the dates passed here are only sent; read the updated
        ''' values from the End call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/IsOfficeMasterChanged", ReplyAction:="http://tempuri.org/Validate/IsOfficeMasterChangedResponse")>  _
        Function BeginIsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Writes the reply's two dates into the caller's variables and returns the changed flag.
        ''' </summary>
        Function EndIsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Sends an array of ValidateSourceItem and gets back a single Boolean for the whole set,
        ''' not one per item.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/IsSourceItemsChanged", ReplyAction:="http://tempuri.org/Validate/IsSourceItemsChangedResponse")>  _
        Function IsSourceItemsChanged(ByVal objSourceItems() As ValidateSourceItem, ByVal strToken As String) As Boolean
        
        ''' <summary>
        ''' Begin half; the array is serialized when the request is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/IsSourceItemsChanged", ReplyAction:="http://tempuri.org/Validate/IsSourceItemsChangedResponse")>  _
        Function BeginIsSourceItemsChanged(ByVal objSourceItems() As ValidateSourceItem, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Supplies the set-wide Boolean from IsSourceItemsChanged.
        ''' </summary>
        Function EndIsSourceItemsChanged(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' QUAVOVEX and office master items go in separate arrays. bGetGuidanceXML is declared as
        ''' String, so it is sent as text, not as a Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetValidateGuidance", ReplyAction:="http://tempuri.org/Validate/GetValidateGuidanceResponse")>  _
        Function GetValidateGuidance(ByVal objQUAVOVEXSourceItems() As ValidateSourceItem, ByVal objOfficeMasterSourceItems() As ValidateSourceItem, ByVal bGetGuidanceXML As String, ByVal strToken As String) As ValidateResult()
        
        ''' <summary>
        ''' All four arguments, including both source item arrays, go out in the Begin request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetValidateGuidance", ReplyAction:="http://tempuri.org/Validate/GetValidateGuidanceResponse")>  _
        Function BeginGetValidateGuidance(ByVal objQUAVOVEXSourceItems() As ValidateSourceItem, ByVal objOfficeMasterSourceItems() As ValidateSourceItem, ByVal bGetGuidanceXML As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns one ValidateResult array covering the items sent to the Begin call.
        ''' </summary>
        Function EndGetValidateGuidance(ByVal result As System.IAsyncResult) As ValidateResult()
        
        ''' <summary>
        ''' Looks up one guidance entry by Guid. objSourceType is the enum type nested in
        ''' ValidateSourceItem, and bGetGuidanceXML is a String, as in GetValidateGuidance.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetValidateGuidanceByGuidanceID", ReplyAction:="http://tempuri.org/Validate/GetValidateGuidanceByGuidanceIDResponse")>  _
        Function GetValidateGuidanceByGuidanceID(ByVal objValGuidanceID As System.Guid, ByVal objSourceType As ValidateSourceItem.SourceType, ByVal bGetGuidanceXML As String, ByVal strToken As String) As ValidateGuidance
        
        ''' <summary>
        ''' Same arguments as GetValidateGuidanceByGuidanceID, sent without waiting for the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetValidateGuidanceByGuidanceID", ReplyAction:="http://tempuri.org/Validate/GetValidateGuidanceByGuidanceIDResponse")>  _
        Function BeginGetValidateGuidanceByGuidanceID(ByVal objValGuidanceID As System.Guid, ByVal objSourceType As ValidateSourceItem.SourceType, ByVal bGetGuidanceXML As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the single ValidateGuidance for the Guid given to Begin.
        ''' </summary>
        Function EndGetValidateGuidanceByGuidanceID(ByVal result As System.IAsyncResult) As ValidateGuidance
        
        ''' <summary>
        ''' Fetches the UpdateInfo record identified by objUpdateID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetUpdateInfoResponse")>  _
        Function GetUpdateInfo(ByVal objUpdateID As System.Guid, ByVal strToken As String) As UpdateInfo
        
        ''' <summary>
        ''' Begin half of GetUpdateInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetUpdateInfoResponse")>  _
        Function BeginGetUpdateInfo(ByVal objUpdateID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the UpdateInfo from the reply.
        ''' </summary>
        Function EndGetUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo
        
        ''' <summary>
        ''' Takes only the token; no identifier is sent, so the service picks which record to
        ''' return.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetCurrentUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetCurrentUpdateInfoResponse")>  _
        Function GetCurrentUpdateInfo(ByVal strToken As String) As UpdateInfo
        
        ''' <summary>
        ''' Begin half of GetCurrentUpdateInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetCurrentUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetCurrentUpdateInfoResponse")>  _
        Function BeginGetCurrentUpdateInfo(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the UpdateInfo from the reply.
        ''' </summary>
        Function EndGetCurrentUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo
        
        ''' <summary>
        ''' strToken comes first here, unlike every other operation, so positional arguments must
        ''' keep that order. objCurrentUpdateDate is nullable, so Nothing is a valid value to send.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetPreviousUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetPreviousUpdateInfoResponse")>  _
        Function GetPreviousUpdateInfo(ByVal strToken As String, ByVal objCurrentUpdateDate As System.Nullable(Of Date)) As UpdateInfo
        
        ''' <summary>
        ''' Same argument order as GetPreviousUpdateInfo, with the token first and then the nullable
        ''' date.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetPreviousUpdateInfo", ReplyAction:="http://tempuri.org/Validate/GetPreviousUpdateInfoResponse")>  _
        Function BeginGetPreviousUpdateInfo(ByVal strToken As String, ByVal objCurrentUpdateDate As System.Nullable(Of Date), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Yields the UpdateInfo from the reply.
        ''' </summary>
        Function EndGetPreviousUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo
        
        ''' <summary>
        ''' The only operation in either contract without a token, so it can be called before any
        ''' token is obtained.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/Validate/GetCurrentServerTime", ReplyAction:="http://tempuri.org/Validate/GetCurrentServerTimeResponse")>  _
        Function GetCurrentServerTime() As Date
        
        ''' <summary>
        ''' Begin half of GetCurrentServerTime.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/Validate/GetCurrentServerTime", ReplyAction:="http://tempuri.org/Validate/GetCurrentServerTimeResponse")>  _
        Function BeginGetCurrentServerTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the Date carried in the reply.
        ''' </summary>
        Function EndGetCurrentServerTime(ByVal result As System.IAsyncResult) As Date
    End Interface
    
End Namespace
