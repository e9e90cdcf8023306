' Client of the Validate service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Every contract method below passes its arguments unchanged to MyBase.Channel, the proxy that
    ''' ClientBase builds for the chosen endpoint, and returns what that proxy returns. The class
    ''' keeps no state of its own. DebuggerStepThrough makes the debugger step over these forwarding
    ''' bodies instead of into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ValidateClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Validate)
        Implements ElteNex.QUAVOVEXOnlineService.Validate

        Public Sub New()
            ' With no name given, ClientBase looks for the one client endpoint in configuration
            ' whose contract is Validate. It throws if it finds none or more than one, so a
            ' configuration with several such endpoints needs the named overload.
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            ' endpointConfigurationName must equal the name attribute of a client endpoint
            ' element, and the binding, address and behaviours are all read from that element. A
            ' missing or misspelt name therefore fails while the client is being constructed
            ' rather than at the first call.
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Takes the binding and behaviours from the named endpoint but replaces its address.
            ' The string is turned into an EndpointAddress, so it must be an absolute URI.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Works like the string overload, but an EndpointAddress can also carry an identity
            ' and headers, which a plain URI string cannot.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Reads no configuration at all: timeouts, message quotas and security are exactly
            ' what the caller set on binding.
            MyBase.New(binding, remoteAddress)
        End Sub

        Public Function IsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.IsQUAVOVEXChanged
            ' Both dates are ByRef: their values go out to the service, and the values the service
            ' sends back overwrite the caller's variables when the call returns. The first access
            ' to Channel opens the client, and the call blocks until the reply arrives or the send
            ' timeout runs out. A service fault or a broken connection is thrown as an exception,
            ' after which this client's channel can be left faulted and unusable.
            Return MyBase.Channel.IsQUAVOVEXChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginIsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginIsQUAVOVEXChanged
            ' Sends the request and returns at once. The returned IAsyncResult must be passed to
            ' EndIsQUAVOVEXChanged, which is where the flag, the service's dates and any fault
            ' come back; the ByRef dates here only carry input.
            Return MyBase.Channel.BeginIsQUAVOVEXChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndIsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.EndIsQUAVOVEXChanged
            ' Blocks if the call started by Begin is still running, then writes the service's
            ' dates into these ByRef arguments and returns the flag. Call it exactly once for each
            ' IAsyncResult.
            Return MyBase.Channel.EndIsQUAVOVEXChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, result)
        End Function

        Public Function IsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.IsOfficeMasterChanged
            ' Overwrites the two ByRef dates just as IsQUAVOVEXChanged does. Passing the same
            ' variables to both calls therefore leaves them holding only the later call's values.
            Return MyBase.Channel.IsOfficeMasterChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginIsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginIsOfficeMasterChanged
            ' As with the other Begin methods, the dates passed here are not updated; read them
            ' from EndIsOfficeMasterChanged.
            Return MyBase.Channel.BeginIsOfficeMasterChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndIsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.EndIsOfficeMasterChanged
            Return MyBase.Channel.EndIsOfficeMasterChanged(dteLastSuccessfulPollDate, dteEarliestGuidanceSinceLastPoll, result)
        End Function

        Public Function IsSourceItemsChanged(ByVal objSourceItems As ValidateSourceItem(), ByVal strToken As String) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.IsSourceItemsChanged
            ' The whole array goes into one request message. If it grows past the receiving side's
            ' message size limit, the call fails as a whole rather than sending part of the array.
            Return MyBase.Channel.IsSourceItemsChanged(objSourceItems, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginIsSourceItemsChanged(ByVal objSourceItems As ValidateSourceItem(), ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginIsSourceItemsChanged
            Return MyBase.Channel.BeginIsSourceItemsChanged(objSourceItems, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndIsSourceItemsChanged(ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.Validate.EndIsSourceItemsChanged
            ' End takes only the IAsyncResult here, because this operation has no ByRef values to
            ' return.
            Return MyBase.Channel.EndIsSourceItemsChanged(result)
        End Function

        Public Function GetValidateGuidance(ByVal objQUAVOVEXSourceItems As ValidateSourceItem(), ByVal objOfficeMasterSourceItems As ValidateSourceItem(), ByVal bGetGuidanceXML As String, ByVal strToken As String) As ValidateResult() Implements ElteNex.QUAVOVEXOnlineService.Validate.GetValidateGuidance
            ' Both source item arrays travel in the same request, and one ValidateResult array
            ' comes back. bGetGuidanceXML is a String, not a Boolean, and is passed on as given.
            Return MyBase.Channel.GetValidateGuidance(objQUAVOVEXSourceItems, objOfficeMasterSourceItems, bGetGuidanceXML, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetValidateGuidance(ByVal objQUAVOVEXSourceItems As ValidateSourceItem(), ByVal objOfficeMasterSourceItems As ValidateSourceItem(), ByVal bGetGuidanceXML As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetValidateGuidance
            Return MyBase.Channel.BeginGetValidateGuidance(objQUAVOVEXSourceItems, objOfficeMasterSourceItems, bGetGuidanceXML, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetValidateGuidance(ByVal result As System.IAsyncResult) As ValidateResult() Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetValidateGuidance
            Return MyBase.Channel.EndGetValidateGuidance(result)
        End Function

        Public Function GetValidateGuidanceByGuidanceID(ByVal objValGuidanceID As System.Guid, ByVal objSourceType As ValidateSourceItem.SourceType, ByVal bGetGuidanceXML As String, ByVal strToken As String) As ValidateGuidance Implements ElteNex.QUAVOVEXOnlineService.Validate.GetValidateGuidanceByGuidanceID
            ' objSourceType is an enum nested in ValidateSourceItem and is serialized by member
            ' name. A value that is not one of the enum's members cannot be serialized, so the
            ' call fails on the client before anything is sent.
            Return MyBase.Channel.GetValidateGuidanceByGuidanceID(objValGuidanceID, objSourceType, bGetGuidanceXML, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetValidateGuidanceByGuidanceID(ByVal objValGuidanceID As System.Guid, ByVal objSourceType As ValidateSourceItem.SourceType, ByVal bGetGuidanceXML As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetValidateGuidanceByGuidanceID
            Return MyBase.Channel.BeginGetValidateGuidanceByGuidanceID(objValGuidanceID, objSourceType, bGetGuidanceXML, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetValidateGuidanceByGuidanceID(ByVal result As System.IAsyncResult) As ValidateGuidance Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetValidateGuidanceByGuidanceID
            Return MyBase.Channel.EndGetValidateGuidanceByGuidanceID(result)
        End Function

        Public Function GetUpdateInfo(ByVal objUpdateID As System.Guid, ByVal strToken As String) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.GetUpdateInfo
            ' Returns a single UpdateInfo for the given Guid, whereas GetCurrentUpdateInfo and
            ' GetPreviousUpdateInfo pick the update by token and date alone.
            Return MyBase.Channel.GetUpdateInfo(objUpdateID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetUpdateInfo(ByVal objUpdateID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetUpdateInfo
            Return MyBase.Channel.BeginGetUpdateInfo(objUpdateID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetUpdateInfo
            Return MyBase.Channel.EndGetUpdateInfo(result)
        End Function

        Public Function GetCurrentUpdateInfo(ByVal strToken As String) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.GetCurrentUpdateInfo
            Return MyBase.Channel.GetCurrentUpdateInfo(strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetCurrentUpdateInfo(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetCurrentUpdateInfo
            Return MyBase.Channel.BeginGetCurrentUpdateInfo(strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetCurrentUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetCurrentUpdateInfo
            Return MyBase.Channel.EndGetCurrentUpdateInfo(result)
        End Function

        Public Function GetPreviousUpdateInfo(ByVal strToken As String, ByVal objCurrentUpdateDate As System.Nullable(Of Date)) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.GetPreviousUpdateInfo
            ' objCurrentUpdateDate is nullable, so Nothing is sent as an absent value rather than
            ' as a default Date, and the service can tell the two apart.
            Return MyBase.Channel.GetPreviousUpdateInfo(strToken, objCurrentUpdateDate)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetPreviousUpdateInfo(ByVal strToken As String, ByVal objCurrentUpdateDate As System.Nullable(Of Date), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetPreviousUpdateInfo
            Return MyBase.Channel.BeginGetPreviousUpdateInfo(strToken, objCurrentUpdateDate, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetPreviousUpdateInfo(ByVal result As System.IAsyncResult) As UpdateInfo Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetPreviousUpdateInfo
            Return MyBase.Channel.EndGetPreviousUpdateInfo(result)
        End Function

        Public Function GetCurrentServerTime() As Date Implements ElteNex.QUAVOVEXOnlineService.Validate.GetCurrentServerTime
            ' The only operation in the contract that takes no token.
            Return MyBase.Channel.GetCurrentServerTime()
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetCurrentServerTime(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Validate.BeginGetCurrentServerTime
            ' The callback runs when the reply arrives, usually on a thread other than the
            ' caller's, so any UI work it does must be marshalled back to the UI thread.
            Return MyBase.Channel.BeginGetCurrentServerTime(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetCurrentServerTime(ByVal result As System.IAsyncResult) As Date Implements ElteNex.QUAVOVEXOnlineService.Validate.EndGetCurrentServerTime
            ' Returns the server's Date, or rethrows here any fault from the call started by
            ' BeginGetCurrentServerTime.
            Return MyBase.Channel.EndGetCurrentServerTime(result)
        End Function

    End Class
End Namespace
