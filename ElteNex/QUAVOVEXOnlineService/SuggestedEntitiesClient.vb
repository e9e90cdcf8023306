' Client of the SuggestedEntities service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Each operation member forwards its arguments unchanged to MyBase.Channel, the proxy that
    ''' ClientBase builds for the SuggestedEntities contract. Reply shapes, faults and timeouts
    ''' therefore come from the contract and the chosen endpoint. DebuggerStepThrough makes the
    ''' debugger step over these one-line bodies. An instance wraps one channel, and a WCF client
    ''' whose channel has faulted cannot be reused, so after a failed call it is aborted and a new
    ''' client is built.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SuggestedEntitiesClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuggestedEntities)
        Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities

        ''' <summary>
        ''' With no name given, ClientBase looks in configuration for the single client endpoint
        ''' whose contract is SuggestedEntities. If it finds none, or more than one, construction
        ''' throws InvalidOperationException.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The name must match the name attribute of an endpoint under &lt;client&gt;. Binding,
        ''' behaviours and address are all read from that one entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Binding and behaviours still come from the named entry, but this address replaces the
        ''' configured one. For example, the same binding can be pointed at another host. The string
        ''' is turned into an EndpointAddress, so it has to be an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Works like the string overload, except that an EndpointAddress can also carry identity
        ''' and headers for the endpoint.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' No configuration is read here. The binding and address passed in define the endpoint on
        ''' their own, so they must agree; for example, an http address needs an http-based binding.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Blocks the calling thread until the reply arrives or the binding's send timeout passes.
        ''' The first call on an unopened client opens it implicitly. The array is whatever the
        ''' reply carried, so callers allow for Nothing as well as for an empty array.
        ''' </summary>
        Public Function GetAllClauses(ByVal intClauseType As Integer) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetAllClauses
            Return MyBase.Channel.GetAllClauses(intClauseType)
        End Function

        ''' <summary>
        ''' Begin half of the asynchronous pair. It returns at once with an IAsyncResult and later
        ''' invokes callback, if one is given, on a worker thread. asyncState comes back as
        ''' IAsyncResult.AsyncState, so the caller can recover its context there.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllClauses(ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetAllClauses
            Return MyBase.Channel.BeginGetAllClauses(intClauseType, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must be given the IAsyncResult returned by BeginGetAllClauses on this same client, and
        ''' it is where the reply is read. Any fault or communication error of the call is thrown
        ''' here, not from Begin. If the call has not finished yet, this blocks until it does.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllClauses(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetAllClauses
            Return MyBase.Channel.EndGetAllClauses(result)
        End Function

        ''' <summary>
        ''' Returns the same item type as GetAllClauses but sends no clause type; what the result
        ''' holds is decided entirely by the service.
        ''' </summary>
        Public Function GetAllClauses2() As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetAllClauses2
            Return MyBase.Channel.GetAllClauses2()
        End Function

        ''' <summary>
        ''' This pair, and every Begin/End pair below, follows the GetAllClauses pair. Each End
        ''' needs the IAsyncResult from its own Begin on this client, and errors surface from End.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllClauses2(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetAllClauses2
            Return MyBase.Channel.BeginGetAllClauses2(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllClauses2(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetAllClauses2
            Return MyBase.Channel.EndGetAllClauses2(result)
        End Function

        ''' <summary>
        ''' Sends the key as a String. GetSuggestedSubEntities2 below takes a System.Guid instead.
        ''' </summary>
        Public Function GetSuggestedSubEntities(ByVal strQUAVOVEXKeywordID As String) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetSuggestedSubEntities
            Return MyBase.Channel.GetSuggestedSubEntities(strQUAVOVEXKeywordID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedSubEntities(ByVal strQUAVOVEXKeywordID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetSuggestedSubEntities
            Return MyBase.Channel.BeginGetSuggestedSubEntities(strQUAVOVEXKeywordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedSubEntities(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetSuggestedSubEntities
            Return MyBase.Channel.EndGetSuggestedSubEntities(result)
        End Function

        ''' <summary>
        ''' Guid is a value type, so passing Nothing from VB sends Guid.Empty rather than a missing
        ''' value.
        ''' </summary>
        Public Function GetSuggestedSubEntities2(ByVal objKeywordID As System.Guid) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetSuggestedSubEntities2
            Return MyBase.Channel.GetSuggestedSubEntities2(objKeywordID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedSubEntities2(ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetSuggestedSubEntities2
            Return MyBase.Channel.BeginGetSuggestedSubEntities2(objKeywordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedSubEntities2(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetSuggestedSubEntities2
            Return MyBase.Channel.EndGetSuggestedSubEntities2(result)
        End Function

        ''' <summary>
        ''' strTitle is sent exactly as given. The client does no trimming, case folding or null
        ''' check, and how titles are matched is left to the service.
        ''' </summary>
        Public Function GetClausesByTitle(ByVal strTitle As String) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetClausesByTitle
            Return MyBase.Channel.GetClausesByTitle(strTitle)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClausesByTitle(ByVal strTitle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetClausesByTitle
            Return MyBase.Channel.BeginGetClausesByTitle(strTitle, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClausesByTitle(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetClausesByTitle
            Return MyBase.Channel.EndGetClausesByTitle(result)
        End Function

        ''' <summary>
        ''' Adds one clause type to the title query. GetClausesByTitle3 takes an array of clause
        ''' types instead.
        ''' </summary>
        Public Function GetClausesByTitle2(ByVal strTitle As String, ByVal intClauseType As Integer) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetClausesByTitle2
            Return MyBase.Channel.GetClausesByTitle2(strTitle, intClauseType)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClausesByTitle2(ByVal strTitle As String, ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetClausesByTitle2
            Return MyBase.Channel.BeginGetClausesByTitle2(strTitle, intClauseType, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClausesByTitle2(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetClausesByTitle2
            Return MyBase.Channel.EndGetClausesByTitle2(result)
        End Function

        ''' <summary>
        ''' The Integer() is serialized whole. An empty array and Nothing therefore reach the
        ''' service as different values, and the client neither sorts the array nor removes
        ''' duplicates from it.
        ''' </summary>
        Public Function GetClausesByTitle3(ByVal strTitle As String, ByVal intClauseType As Integer()) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetClausesByTitle3
            Return MyBase.Channel.GetClausesByTitle3(strTitle, intClauseType)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClausesByTitle3(ByVal strTitle As String, ByVal intClauseType As Integer(), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetClausesByTitle3
            Return MyBase.Channel.BeginGetClausesByTitle3(strTitle, intClauseType, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClausesByTitle3(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetClausesByTitle3
            Return MyBase.Channel.EndGetClausesByTitle3(result)
        End Function

        ''' <summary>
        ''' The only operation in this contract that returns a GetTitleInfo rather than an array.
        ''' All four arguments, strToken and the Boolean flag included, travel in the request
        ''' unchanged.
        ''' </summary>
        Public Function GetSearchResultsForString(ByVal strQuery As String, ByVal intClauseType As Integer(), ByVal strToken As String, ByVal boolIncludeDraftOfficeMasters As Boolean) As GetTitleInfo Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.GetSearchResultsForString
            Return MyBase.Channel.GetSearchResultsForString(strQuery, intClauseType, strToken, boolIncludeDraftOfficeMasters)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSearchResultsForString(ByVal strQuery As String, ByVal intClauseType As Integer(), ByVal strToken As String, ByVal boolIncludeDraftOfficeMasters As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.BeginGetSearchResultsForString
            Return MyBase.Channel.BeginGetSearchResultsForString(strQuery, intClauseType, strToken, boolIncludeDraftOfficeMasters, callback, asyncState)
        End Function

        ''' <summary>
        ''' Rethrows any error of the call, and must receive the IAsyncResult that
        ''' BeginGetSearchResultsForString returned on this client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSearchResultsForString(ByVal result As System.IAsyncResult) As GetTitleInfo Implements ElteNex.QUAVOVEXOnlineService.SuggestedEntities.EndGetSearchResultsForString
            Return MyBase.Channel.EndGetSearchResultsForString(result)
        End Function

    End Class
End Namespace
