' Client of the ClauseDownloadService service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Every operation is a one-line pass-through to MyBase.Channel, the proxy that ClientBase
    ''' builds from the endpoint, so the class adds no caching, validation or state of its own
    ''' beyond what ClientBase holds. The first call through Channel opens the client if it is still
    ''' in the Created state. If a call fails with a communication error, the channel can become
    ''' Faulted; from then on calls on this instance fail and Close throws, so the instance must be
    ''' aborted and replaced rather than reused. DebuggerStepThrough makes the debugger step over
    ''' these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ClauseDownloadServiceClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ClauseDownloadService)
        Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService

        ''' <summary>
        ''' Uses the client endpoint in configuration whose contract matches ClauseDownloadService;
        ''' ClientBase throws InvalidOperationException when there is no such entry, or more than
        ''' one with nothing to choose between them.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Picks the client endpoint by its name attribute, so this is the constructor to use when
        ''' configuration holds several endpoints for this contract; a name that matches no entry
        ''' makes ClientBase throw InvalidOperationException.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Binding and behaviors still come from the named configuration entry, but the address
        ''' given here replaces the configured one; the string is turned into an EndpointAddress, so
        ''' it must be an absolute URI or construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Works like the overload taking a string address, but an EndpointAddress object can also
        ''' carry an identity and headers that a plain URI string cannot.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Reads nothing from configuration: binding and address are both taken as given, so
        ''' endpoint behaviors declared in a configuration file are not applied to clients built
        ''' this way.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Blocks the calling thread until the reply arrives or the binding's send timeout elapses,
        ''' which raises TimeoutException. A fault returned by the service surfaces as a
        ''' FaultException, not as a Nothing result. strNotation and strToken are forwarded
        ''' unchanged; the client keeps no token between calls, so every operation needs it passed
        ''' again.
        ''' </summary>
        Public Function GetClause(ByVal strNotation As String, ByVal strToken As String) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClause
            Return MyBase.Channel.GetClause(strNotation, strToken)
        End Function

        ''' <summary>
        ''' Begin and End split the same operation that GetClause performs: Begin returns at once
        ''' with an IAsyncResult, and callback, if given, runs when the reply is ready, possibly on
        ''' another thread; asyncState comes back on that result's AsyncState property.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClause(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClause
            Return MyBase.Channel.BeginGetClause(strNotation, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Needs the exact IAsyncResult that BeginGetClause returned. It blocks if the call has not
        ''' completed and rethrows any timeout, fault or communication error, so a caller that never
        ''' calls it never sees a failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClause(ByVal result As System.IAsyncResult) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClause
            Return MyBase.Channel.EndGetClause(result)
        End Function

        ''' <summary>
        ''' Sends group, subgroup, work section and clause number as separate arguments instead of
        ''' one notation string; the client neither joins nor splits them, so any mapping between
        ''' the two forms happens on the service side.
        ''' </summary>
        Public Function GetClause2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClause2
            Return MyBase.Channel.GetClause2(strGroup, strSubGroup, strWorkSection, strClauseNumber, strToken)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetClause2 with the same argument order plus callback and state;
        ''' whatever is passed here reaches only the matching EndGetClause2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClause2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClause2
            Return MyBase.Channel.BeginGetClause2(strGroup, strSubGroup, strWorkSection, strClauseNumber, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Accepts only a result from BeginGetClause2; an IAsyncResult from a different Begin
        ''' method belongs to a different operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClause2(ByVal result As System.IAsyncResult) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClause2
            Return MyBase.Channel.EndGetClause2(result)
        End Function

        ''' <summary>
        ''' Takes the same notation and token as GetClause but calls a separate service operation;
        ''' the client handles both identically, so any difference in the returned EntityInfo comes
        ''' from the service.
        ''' </summary>
        Public Function GetClauseSpecGen(ByVal strNotation As String, ByVal strToken As String) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClauseSpecGen
            Return MyBase.Channel.GetClauseSpecGen(strNotation, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetClauseSpecGen; the request is already under way when this returns, and
        ''' EndGetClauseSpecGen collects its outcome.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauseSpecGen(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClauseSpecGen
            Return MyBase.Channel.BeginGetClauseSpecGen(strNotation, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetClauseSpecGen, returning its EntityInfo or rethrowing its error, and
        ''' blocks while the call is still running.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauseSpecGen(ByVal result As System.IAsyncResult) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClauseSpecGen
            Return MyBase.Channel.EndGetClauseSpecGen(result)
        End Function

        ''' <summary>
        ''' Separate-parts form of GetClauseSpecGen, with the same argument order as GetClause2:
        ''' group, subgroup, work section, clause number, then token.
        ''' </summary>
        Public Function GetClause2SpecGen(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClause2SpecGen
            Return MyBase.Channel.GetClause2SpecGen(strGroup, strSubGroup, strWorkSection, strClauseNumber, strToken)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetClause2SpecGen; because all five inputs are strings, a swapped
        ''' order compiles and is sent as given.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClause2SpecGen(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClauseNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClause2SpecGen
            Return MyBase.Channel.BeginGetClause2SpecGen(strGroup, strSubGroup, strWorkSection, strClauseNumber, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetClause2SpecGen only.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClause2SpecGen(ByVal result As System.IAsyncResult) As EntityInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClause2SpecGen
            Return MyBase.Channel.EndGetClause2SpecGen(result)
        End Function

        ''' <summary>
        ''' Returns an EntityClassificationItem instead of an EntityInfo, from the same two inputs
        ''' as GetClauseSpecGen.
        ''' </summary>
        Public Function GetClauseClassificationInfoSpecGen(ByVal strNotation As String, ByVal strToken As String) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClauseClassificationInfoSpecGen
            Return MyBase.Channel.GetClauseClassificationInfoSpecGen(strNotation, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetClauseClassificationInfoSpecGen, paired with the End method below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauseClassificationInfoSpecGen(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClauseClassificationInfoSpecGen
            Return MyBase.Channel.BeginGetClauseClassificationInfoSpecGen(strNotation, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the EntityClassificationItem for a finished
        ''' BeginGetClauseClassificationInfoSpecGen call, or rethrows the error it hit.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauseClassificationInfoSpecGen(ByVal result As System.IAsyncResult) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClauseClassificationInfoSpecGen
            Return MyBase.Channel.EndGetClauseClassificationInfoSpecGen(result)
        End Function

        ''' <summary>
        ''' Returns an array of EntityInfo rather than a single item; its length and order are
        ''' whatever the service sends, because the client neither sorts nor filters it.
        ''' </summary>
        Public Function GetWorksection(ByVal strNotation As String, ByVal strToken As String) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetWorksection
            Return MyBase.Channel.GetWorksection(strNotation, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetWorksection; the array arrives through EndGetWorksection.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorksection(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetWorksection
            Return MyBase.Channel.BeginGetWorksection(strNotation, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetWorksection, blocking if necessary, and hands back the array as
        ''' received.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorksection(ByVal result As System.IAsyncResult) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetWorksection
            Return MyBase.Channel.EndGetWorksection(result)
        End Function

        ''' <summary>
        ''' Four-part form of GetWorksection; unlike GetClause2 it takes no clause number, so the
        ''' token is the fourth argument here, not the fifth.
        ''' </summary>
        Public Function GetWorksection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strToken As String) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetWorksection2
            Return MyBase.Channel.GetWorksection2(strGroup, strSubGroup, strWorkSection, strToken)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetWorksection2 with the four string inputs ahead of callback and
        ''' state.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorksection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetWorksection2
            Return MyBase.Channel.BeginGetWorksection2(strGroup, strSubGroup, strWorkSection, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetWorksection2 only.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorksection2(ByVal result As System.IAsyncResult) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetWorksection2
            Return MyBase.Channel.EndGetWorksection2(result)
        End Function

        ''' <summary>
        ''' Adds strContractCode between the notation and the token; all three are strings, so
        ''' swapping positions compiles but sends the wrong values to the service.
        ''' </summary>
        Public Function GetWorksectionByContractCode(ByVal strNotation As String, ByVal strContractCode As String, ByVal strToken As String) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetWorksectionByContractCode
            Return MyBase.Channel.GetWorksectionByContractCode(strNotation, strContractCode, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetWorksectionByContractCode, keeping the notation, contract code, token
        ''' order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorksectionByContractCode(ByVal strNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetWorksectionByContractCode
            Return MyBase.Channel.BeginGetWorksectionByContractCode(strNotation, strContractCode, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the EntityInfo array for a finished BeginGetWorksectionByContractCode call, or
        ''' rethrows its error.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorksectionByContractCode(ByVal result As System.IAsyncResult) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetWorksectionByContractCode
            Return MyBase.Channel.EndGetWorksectionByContractCode(result)
        End Function

        ''' <summary>
        ''' Four-part form of GetWorksectionByContractCode: the contract code follows the three
        ''' identifying parts and precedes the token.
        ''' </summary>
        Public Function GetWorksectionByContractCode2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal strToken As String) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetWorksectionByContractCode2
            Return MyBase.Channel.GetWorksectionByContractCode2(strGroup, strSubGroup, strWorkSection, strContractCode, strToken)
        End Function

        ''' <summary>
        ''' Asynchronous start of GetWorksectionByContractCode2; five strings, then callback and
        ''' state.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorksectionByContractCode2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetWorksectionByContractCode2
            Return MyBase.Channel.BeginGetWorksectionByContractCode2(strGroup, strSubGroup, strWorkSection, strContractCode, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetWorksectionByContractCode2 only.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorksectionByContractCode2(ByVal result As System.IAsyncResult) As EntityInfo() Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetWorksectionByContractCode2
            Return MyBase.Channel.EndGetWorksectionByContractCode2(result)
        End Function

        ''' <summary>
        ''' Identifies the keyword by a Guid instead of a string; Guid is a value type, so this
        ''' argument can never be Nothing, unlike the string parameters elsewhere.
        ''' </summary>
        Public Function GetKeywordForValidate(ByVal objKeywordID As System.Guid, ByVal strToken As String) As KeywordInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetKeywordForValidate
            Return MyBase.Channel.GetKeywordForValidate(objKeywordID, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetKeywordForValidate; the Guid is passed by value, so later changes by
        ''' the caller do not affect the request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetKeywordForValidate(ByVal objKeywordID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetKeywordForValidate
            Return MyBase.Channel.BeginGetKeywordForValidate(objKeywordID, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the KeywordInfo for a finished BeginGetKeywordForValidate call, or rethrows its
        ''' error.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetKeywordForValidate(ByVal result As System.IAsyncResult) As KeywordInfo Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetKeywordForValidate
            Return MyBase.Channel.EndGetKeywordForValidate(result)
        End Function

        ''' <summary>
        ''' Counterpart of GetClauseClassificationInfoSpecGen with the same inputs and result type,
        ''' calling a different service operation.
        ''' </summary>
        Public Function GetClauseClassificationInfo(ByVal strNotation As String, ByVal strToken As String) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClauseClassificationInfo
            Return MyBase.Channel.GetClauseClassificationInfo(strNotation, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetClauseClassificationInfo.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauseClassificationInfo(ByVal strNotation As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClauseClassificationInfo
            Return MyBase.Channel.BeginGetClauseClassificationInfo(strNotation, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetClauseClassificationInfo, blocking if it is still running.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauseClassificationInfo(ByVal result As System.IAsyncResult) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClauseClassificationInfo
            Return MyBase.Channel.EndGetClauseClassificationInfo(result)
        End Function

        ''' <summary>
        ''' Looks up classification by a Guid entity ID instead of a notation string, returning the
        ''' same EntityClassificationItem type as the notation-based operations.
        ''' </summary>
        Public Function GetClauseClassificationInfoByID(ByVal objEntityID As System.Guid, ByVal strToken As String) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.GetClauseClassificationInfoByID
            Return MyBase.Channel.GetClauseClassificationInfoByID(objEntityID, strToken)
        End Function

        ''' <summary>
        ''' Begin half of GetClauseClassificationInfoByID, paired with the End method below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauseClassificationInfoByID(ByVal objEntityID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.BeginGetClauseClassificationInfoByID
            Return MyBase.Channel.BeginGetClauseClassificationInfoByID(objEntityID, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes BeginGetClauseClassificationInfoByID; as with every End method here, calling
        ''' it once per Begin is what surfaces the result or the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauseClassificationInfoByID(ByVal result As System.IAsyncResult) As EntityClassificationItem Implements ElteNex.QUAVOVEXOnlineService.ClauseDownloadService.EndGetClauseClassificationInfoByID
            Return MyBase.Channel.EndGetClauseClassificationInfoByID(result)
        End Function

    End Class
End Namespace
