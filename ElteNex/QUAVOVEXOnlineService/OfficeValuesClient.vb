' Client of the OfficeValues service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Each member passes its arguments unchanged to MyBase.Channel, the proxy that ClientBase
    ''' builds from the OfficeValues contract. Serialization, timeouts and faults are therefore
    ''' handled by WCF, not here. DebuggerStepThrough makes the debugger step over these wrappers. A
    ''' client should be closed after use. If a call has left it faulted, it should be aborted
    ''' instead, because a faulted client cannot make further calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class OfficeValuesClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeValues)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeValues

        ''' <summary>
        ''' With no name given, ClientBase looks up the configured endpoint for this contract. It
        ''' throws InvalidOperationException if there is no such endpoint or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' This picks the client endpoint whose name attribute equals endpointConfigurationName,
        ''' and takes both the binding and the address from that entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' This keeps the named endpoint's binding but sends to remoteAddress instead of the
        ''' configured address. The string must be a valid absolute URI or construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' This is the same as the string form, but the address is already built, so it can carry
        ''' identity or headers set by the caller.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' The endpoint is built entirely in code and no configuration is read, so endpoint
        ''' behaviors declared in configuration are not applied.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' This blocks until the reply or a fault arrives. The Integer is returned exactly as the
        ''' service sent it, and nothing here checks it. As in every token-carrying operation of
        ''' this class, the token is the last argument.
        ''' </summary>
        Public Function InsertOfficeValue(ByVal objOfficeValue As clsOfficeValue, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.InsertOfficeValue
            Return MyBase.Channel.InsertOfficeValue(objOfficeValue, strToken)
        End Function

        ''' <summary>
        ''' EditorBrowsable Advanced only hides the Begin/End pairs from IntelliSense by default,
        ''' and they still compile and run. Begin returns at once. The callback, if one is given,
        ''' runs when the reply arrives, and asyncState comes back to it as result.AsyncState.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginInsertOfficeValue(ByVal objOfficeValue As clsOfficeValue, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginInsertOfficeValue
            Return MyBase.Channel.BeginInsertOfficeValue(objOfficeValue, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' This must be given the IAsyncResult from BeginInsertOfficeValue on this same client. It
        ''' waits if the call is still running, and it rethrows any error that the call raised.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndInsertOfficeValue(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndInsertOfficeValue
            Return MyBase.Channel.EndInsertOfficeValue(result)
        End Function

        ''' <summary>
        ''' The whole dictionary is serialized into the request, with each clsOfficeValue key paired
        ''' with its Integer. bUpdatePriorities goes over as a plain flag, and what it changes is up
        ''' to the service. The Boolean reply is returned unchanged.
        ''' </summary>
        Public Function UpdateOfficeValues(ByVal dicValues As System.Collections.Generic.Dictionary(Of clsOfficeValue, Integer), ByVal bUpdatePriorities As Boolean, ByVal strToken As String) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.UpdateOfficeValues
            Return MyBase.Channel.UpdateOfficeValues(dicValues, bUpdatePriorities, strToken)
        End Function

        ''' <summary>
        ''' This Begin/End pair follows the same pattern as InsertOfficeValue's: the synchronous
        ''' arguments plus callback and asyncState, then End with the matching IAsyncResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUpdateOfficeValues(ByVal dicValues As System.Collections.Generic.Dictionary(Of clsOfficeValue, Integer), ByVal bUpdatePriorities As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginUpdateOfficeValues
            Return MyBase.Channel.BeginUpdateOfficeValues(dicValues, bUpdatePriorities, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndUpdateOfficeValues(ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndUpdateOfficeValues
            Return MyBase.Channel.EndUpdateOfficeValues(result)
        End Function

        ''' <summary>
        ''' A single Integer id fetches one clsOfficeValue. A null reply from the service arrives
        ''' here as Nothing and is passed straight on.
        ''' </summary>
        Public Function GetOfficeValue(ByVal intID As Integer, ByVal strToken As String) As clsOfficeValue Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetOfficeValue
            Return MyBase.Channel.GetOfficeValue(intID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeValue(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetOfficeValue
            Return MyBase.Channel.BeginGetOfficeValue(intID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeValue(ByVal result As System.IAsyncResult) As clsOfficeValue Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetOfficeValue
            Return MyBase.Channel.EndGetOfficeValue(result)
        End Function

        ''' <summary>
        ''' The keyword is given as a String here, while GetOfficeValuesByKeywordID2 takes a Guid in
        ''' its place. The array is returned exactly as deserialized, so an empty or missing reply
        ''' reaches the caller as it was sent.
        ''' </summary>
        Public Function GetOfficeValuesByKeywordID(ByVal strKeywordID As String, ByVal strToken As String) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetOfficeValuesByKeywordID
            Return MyBase.Channel.GetOfficeValuesByKeywordID(strKeywordID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeValuesByKeywordID(ByVal strKeywordID As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetOfficeValuesByKeywordID
            Return MyBase.Channel.BeginGetOfficeValuesByKeywordID(strKeywordID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeValuesByKeywordID(ByVal result As System.IAsyncResult) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetOfficeValuesByKeywordID
            Return MyBase.Channel.EndGetOfficeValuesByKeywordID(result)
        End Function

        ''' <summary>
        ''' Only the token is sent, and the full result set comes back in one reply. Its size is
        ''' therefore bounded by the binding's maximum received message size, and a larger reply
        ''' fails with a communication error instead of returning part of the data.
        ''' </summary>
        Public Function GetAllOfficeValues(ByVal strToken As String) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetAllOfficeValues
            Return MyBase.Channel.GetAllOfficeValues(strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllOfficeValues(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetAllOfficeValues
            Return MyBase.Channel.BeginGetAllOfficeValues(strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllOfficeValues(ByVal result As System.IAsyncResult) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetAllOfficeValues
            Return MyBase.Channel.EndGetAllOfficeValues(result)
        End Function

        ''' <summary>
        ''' This sends the same token-only request as GetAllOfficeValues but returns a different
        ''' element type, ContentIndexOfficeValue.
        ''' </summary>
        Public Function GetAllOfficeValuesForContentIndex(ByVal strToken As String) As ContentIndexOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetAllOfficeValuesForContentIndex
            Return MyBase.Channel.GetAllOfficeValuesForContentIndex(strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllOfficeValuesForContentIndex(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetAllOfficeValuesForContentIndex
            Return MyBase.Channel.BeginGetAllOfficeValuesForContentIndex(strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllOfficeValuesForContentIndex(ByVal result As System.IAsyncResult) As ContentIndexOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetAllOfficeValuesForContentIndex
            Return MyBase.Channel.EndGetAllOfficeValuesForContentIndex(result)
        End Function

        ''' <summary>
        ''' Unlike the operations above it, this call and the lock and in-use calls below take a
        ''' licence id and no token. The reply maps String keys to String values exactly as the
        ''' service filled them.
        ''' </summary>
        Public Function GetOfficeValuesLockData(ByVal strLicenceID As String, ByVal strKeywordID As String) As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetOfficeValuesLockData
            Return MyBase.Channel.GetOfficeValuesLockData(strLicenceID, strKeywordID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeValuesLockData(ByVal strLicenceID As String, ByVal strKeywordID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetOfficeValuesLockData
            Return MyBase.Channel.BeginGetOfficeValuesLockData(strLicenceID, strKeywordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeValuesLockData(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetOfficeValuesLockData
            Return MyBase.Channel.EndGetOfficeValuesLockData(result)
        End Function

        ''' <summary>
        ''' This is a Sub, so there is no result. An error raised by the call still surfaces here as
        ''' an exception.
        ''' </summary>
        Public Sub RemoveOfficeValueLocks(ByVal strLicenceID As String) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.RemoveOfficeValueLocks
            MyBase.Channel.RemoveOfficeValueLocks(strLicenceID)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginRemoveOfficeValueLocks(ByVal strLicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginRemoveOfficeValueLocks
            Return MyBase.Channel.BeginRemoveOfficeValueLocks(strLicenceID, callback, asyncState)
        End Function

        ''' <summary>
        ''' This still has to be called after BeginRemoveOfficeValueLocks, because it is where an
        ''' error from that call is rethrown.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndRemoveOfficeValueLocks(ByVal result As System.IAsyncResult) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndRemoveOfficeValueLocks
            MyBase.Channel.EndRemoveOfficeValueLocks(result)
        End Sub

        ''' <summary>
        ''' This is the Guid form of GetOfficeValuesByKeywordID. Guid is a value type, so an unset
        ''' id is sent as Guid.Empty, never as Nothing.
        ''' </summary>
        Public Function GetOfficeValuesByKeywordID2(ByVal objKeywordID As System.Guid, ByVal strToken As String) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.GetOfficeValuesByKeywordID2
            Return MyBase.Channel.GetOfficeValuesByKeywordID2(objKeywordID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeValuesByKeywordID2(ByVal objKeywordID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginGetOfficeValuesByKeywordID2
            Return MyBase.Channel.BeginGetOfficeValuesByKeywordID2(objKeywordID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeValuesByKeywordID2(ByVal result As System.IAsyncResult) As clsOfficeValue() Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndGetOfficeValuesByKeywordID2
            Return MyBase.Channel.EndGetOfficeValuesByKeywordID2(result)
        End Function

        ''' <summary>
        ''' The Boolean answer for this licence and keyword pair comes straight from the service,
        ''' and the client keeps no cached state between calls.
        ''' </summary>
        Public Function IsOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.IsOfficeValueInUse2
            Return MyBase.Channel.IsOfficeValueInUse2(strLicenceID, objKeywordID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginIsOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginIsOfficeValueInUse2
            Return MyBase.Channel.BeginIsOfficeValueInUse2(strLicenceID, objKeywordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndIsOfficeValueInUse2(ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndIsOfficeValueInUse2
            Return MyBase.Channel.EndIsOfficeValueInUse2(result)
        End Function

        ''' <summary>
        ''' dtCheckOutDate is serialized together with its DateTimeKind. A Local value and a Utc
        ''' value with the same clock reading therefore go on the wire in different forms.
        ''' </summary>
        Public Sub AddOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal strUser As String, ByVal dtCheckOutDate As Date) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.AddOfficeValueInUse2
            MyBase.Channel.AddOfficeValueInUse2(strLicenceID, objKeywordID, strUser, dtCheckOutDate)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginAddOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal strUser As String, ByVal dtCheckOutDate As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginAddOfficeValueInUse2
            Return MyBase.Channel.BeginAddOfficeValueInUse2(strLicenceID, objKeywordID, strUser, dtCheckOutDate, callback, asyncState)
        End Function

        ''' <summary>
        ''' As with EndRemoveOfficeValueLocks, this returns no value. It is still the point where an
        ''' error from BeginAddOfficeValueInUse2 is rethrown.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndAddOfficeValueInUse2(ByVal result As System.IAsyncResult) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndAddOfficeValueInUse2
            MyBase.Channel.EndAddOfficeValueInUse2(result)
        End Sub

        ''' <summary>
        ''' This takes the same licence and keyword pair as AddOfficeValueInUse2 and
        ''' IsOfficeValueInUse2, but no user and no date.
        ''' </summary>
        Public Sub RemoveOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.RemoveOfficeValueInUse2
            MyBase.Channel.RemoveOfficeValueInUse2(strLicenceID, objKeywordID)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginRemoveOfficeValueInUse2(ByVal strLicenceID As String, ByVal objKeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.BeginRemoveOfficeValueInUse2
            Return MyBase.Channel.BeginRemoveOfficeValueInUse2(strLicenceID, objKeywordID, callback, asyncState)
        End Function

        ''' <summary>
        ''' End returns nothing here as well, but it rethrows any error from
        ''' BeginRemoveOfficeValueInUse2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndRemoveOfficeValueInUse2(ByVal result As System.IAsyncResult) Implements ElteNex.QUAVOVEXOnlineService.OfficeValues.EndRemoveOfficeValueInUse2
            MyBase.Channel.EndRemoveOfficeValueInUse2(result)
        End Sub

    End Class
End Namespace
