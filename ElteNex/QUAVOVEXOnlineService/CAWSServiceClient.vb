' Client of the CAWSService service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CAWSServiceClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService)
        Implements ElteNex.QUAVOVEXOnlineService.CAWSService

        ''' <summary>
        ''' Begin-step adapter for GetGroupsAsync. It is set on the first such call and reused, and
        ''' InvokeAsync calls it to start the request.
        ''' </summary>
        Private onBeginGetGroupsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' End-step adapter that turns the reply into the one-element array that InvokeAsync
        ''' reports as Results.
        ''' </summary>
        Private onEndGetGroupsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Callback that InvokeAsync posts back on the caller's synchronization context, where it
        ''' raises GetGroupsCompleted.
        ''' </summary>
        Private onGetGroupsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetSubGroupsAsync. It unpacks the single group argument from the
        ''' packed array.
        ''' </summary>
        Private onBeginGetSubGroupsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the sub-group array for InvokeAsync.
        ''' </summary>
        Private onEndGetSubGroupsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetSubGroupsCompleted on the caller's context.
        ''' </summary>
        Private onGetSubGroupsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetWorkSectionsAsync. It reads group and sub-group from positions
        ''' 0 and 1.
        ''' </summary>
        Private onBeginGetWorkSectionsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the work-section array.
        ''' </summary>
        Private onEndGetWorkSectionsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetWorkSectionsCompleted.
        ''' </summary>
        Private onGetWorkSectionsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetSystemsAsync. It takes three string arguments.
        ''' </summary>
        Private onBeginGetSystemsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the systems array.
        ''' </summary>
        Private onEndGetSystemsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetSystemsCompleted.
        ''' </summary>
        Private onGetSystemsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetClauses2Async. Its fourth argument is an Integer.
        ''' </summary>
        Private onBeginGetClauses2Delegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the clause array.
        ''' </summary>
        Private onEndGetClauses2Delegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetClauses2Completed.
        ''' </summary>
        Private onGetClauses2CompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetClauses3Async. Its fourth argument is an Integer array.
        ''' </summary>
        Private onBeginGetClauses3Delegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the clause array.
        ''' </summary>
        Private onEndGetClauses3Delegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetClauses3Completed.
        ''' </summary>
        Private onGetClauses3CompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetContractCommonWorkSectionsAsync. It has no arguments to
        ''' unpack.
        ''' </summary>
        Private onBeginGetContractCommonWorkSectionsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the work-section array.
        ''' </summary>
        Private onEndGetContractCommonWorkSectionsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetContractCommonWorkSectionsCompleted.
        ''' </summary>
        Private onGetContractCommonWorkSectionsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetContractSpecificWorkSectionsAsync. It unpacks the contract
        ''' code.
        ''' </summary>
        Private onBeginGetContractSpecificWorkSectionsDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the work-section array.
        ''' </summary>
        Private onEndGetContractSpecificWorkSectionsDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetContractSpecificWorkSectionsCompleted.
        ''' </summary>
        Private onGetContractSpecificWorkSectionsCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetClausesInContractSpecificSection2Async. It unpacks four
        ''' strings.
        ''' </summary>
        Private onBeginGetClausesInContractSpecificSection2Delegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the clause array.
        ''' </summary>
        Private onEndGetClausesInContractSpecificSection2Delegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetClausesInContractSpecificSection2Completed.
        ''' </summary>
        Private onGetClausesInContractSpecificSection2CompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Begin-step adapter for GetContractsForWorksectionAndServiceLevelAsync. It unpacks a
        ''' notation and an Integer level.
        ''' </summary>
        Private onBeginGetContractsForWorksectionAndServiceLevelDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Wraps the returned dictionary.
        ''' </summary>
        Private onEndGetContractsForWorksectionAndServiceLevelDelegate As EndOperationDelegate

        ''' <summary>
        ''' Raises GetContractsForWorksectionAndServiceLevelCompleted.
        ''' </summary>
        Private onGetContractsForWorksectionAndServiceLevelCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Takes the address and binding from the single client endpoint configured for the
        ''' CAWSService contract. Construction fails when there is no such endpoint, or more than
        ''' one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' endpointConfigurationName must match the name of a client endpoint entry; an unknown
        ''' name throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' The string address replaces the configured one, while the binding still comes from the
        ''' named entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Like the string form, but takes an EndpointAddress, which can also carry an identity and
        ''' headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Reads no configuration; the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Raised once for each GetGroupsAsync call when it finishes, fails or is cancelled. Only
        ''' handlers attached at that moment receive it.
        ''' </summary>
        Public Event GetGroupsCompleted As System.EventHandler(Of GetGroupsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetSubGroupsAsync call; the caller's userState comes back in the
        ''' arguments.
        ''' </summary>
        Public Event GetSubGroupsCompleted As System.EventHandler(Of GetSubGroupsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetWorkSectionsAsync call.
        ''' </summary>
        Public Event GetWorkSectionsCompleted As System.EventHandler(Of GetWorkSectionsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetSystemsAsync call.
        ''' </summary>
        Public Event GetSystemsCompleted As System.EventHandler(Of GetSystemsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetClauses2Async call.
        ''' </summary>
        Public Event GetClauses2Completed As System.EventHandler(Of GetClauses2CompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetClauses3Async call.
        ''' </summary>
        Public Event GetClauses3Completed As System.EventHandler(Of GetClauses3CompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetContractCommonWorkSectionsAsync call.
        ''' </summary>
        Public Event GetContractCommonWorkSectionsCompleted As System.EventHandler(Of GetContractCommonWorkSectionsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetContractSpecificWorkSectionsAsync call.
        ''' </summary>
        Public Event GetContractSpecificWorkSectionsCompleted As System.EventHandler(Of GetContractSpecificWorkSectionsCompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetClausesInContractSpecificSection2Async call.
        ''' </summary>
        Public Event GetClausesInContractSpecificSection2Completed As System.EventHandler(Of GetClausesInContractSpecificSection2CompletedEventArgs)

        ''' <summary>
        ''' Raised for each GetContractsForWorksectionAndServiceLevelAsync call.
        ''' </summary>
        Public Event GetContractsForWorksectionAndServiceLevelCompleted As System.EventHandler(Of GetContractsForWorksectionAndServiceLevelCompletedEventArgs)

        ''' <summary>
        ''' Blocking call over the client's channel, which ClientBase opens on first use. Service
        ''' faults and communication errors reach the caller as exceptions. Once the channel has
        ''' faulted, this client instance cannot make further calls.
        ''' </summary>
        Public Function GetGroups() As GroupClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetGroups
            Return MyBase.Channel.GetGroups()
        End Function

        ''' <summary>
        ''' Starts the request and returns at once. The callback runs when the reply arrives, and
        ''' EndGetGroups must then be called with the returned IAsyncResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetGroups(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetGroups
            Return MyBase.Channel.BeginGetGroups(callback, asyncState)
        End Function

        ''' <summary>
        ''' Waits if the call has not finished, then returns the groups or throws the call's error.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetGroups(ByVal result As System.IAsyncResult) As GroupClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetGroups
            Return MyBase.Channel.EndGetGroups(result)
        End Function

        ''' <summary>
        ''' GetGroupsAsync passes Nothing as inValues, because the operation has no parameters, so
        ''' inValues is ignored here.
        ''' </summary>
        Private Function OnBeginGetGroups(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginGetGroups(callback, asyncState)
        End Function

        Private Function OnEndGetGroups(ByVal result As System.IAsyncResult) As Object()
            ' The single return value goes into a one-element array, which InvokeAsync hands to
            ' the completion callback as Results.
            Dim retVal As GroupClassificationItem() = Me.EndGetGroups(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetGroupsCompleted(ByVal state As Object)
            ' GetGroupsCompletedEvent is VB's hidden field for the event. When no handler is
            ' attached, no event arguments are built.
            If (Not (Me.GetGroupsCompletedEvent) Is Nothing) Then
                ' state is the InvokeAsyncCompletedEventArgs that ClientBase passes to the
                ' callback. Its Results is the array from OnEndGetGroups.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                ' Error, Cancelled and UserState are copied unchanged, so handlers must check
                ' Error before using the results.
                RaiseEvent GetGroupsCompleted(Me, New GetGroupsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetGroupsAsync()
            ' Starts the call with userState Nothing.
            Me.GetGroupsAsync(Nothing)
        End Sub

        Public Overloads Sub GetGroupsAsync(ByVal userState As Object)
            ' Each of the three delegates is created once per client and reused by later calls.
            If (Me.onBeginGetGroupsDelegate Is Nothing) Then
                Me.onBeginGetGroupsDelegate = AddressOf Me.OnBeginGetGroups
            End If
            If (Me.onEndGetGroupsDelegate Is Nothing) Then
                Me.onEndGetGroupsDelegate = AddressOf Me.OnEndGetGroups
            End If
            If (Me.onGetGroupsCompletedDelegate Is Nothing) Then
                Me.onGetGroupsCompletedDelegate = AddressOf Me.OnGetGroupsCompleted
            End If
            ' Nothing as inValues, since GetGroups takes no arguments.
            MyBase.InvokeAsync(Me.onBeginGetGroupsDelegate, Nothing, Me.onEndGetGroupsDelegate, Me.onGetGroupsCompletedDelegate, userState)
        End Sub

        Public Function GetSubGroups(ByVal strGroup As String) As SubGroupClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetSubGroups
            ' Passes strGroup to the service unchanged, with no local checks.
            Return MyBase.Channel.GetSubGroups(strGroup)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSubGroups(ByVal strGroup As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetSubGroups
            ' Same Begin/End pairing as the groups call; EndGetSubGroups must receive this
            ' IAsyncResult.
            Return MyBase.Channel.BeginGetSubGroups(strGroup, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSubGroups(ByVal result As System.IAsyncResult) As SubGroupClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetSubGroups
            ' Returns the sub-groups or throws the call's error.
            Return MyBase.Channel.EndGetSubGroups(result)
        End Function

        Private Function OnBeginGetSubGroups(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Position 0 holds strGroup, placed there by GetSubGroupsAsync. Changing the array
            ' built there means changing this index too.
            Dim strGroup As String = CType(inValues(0),String)
            Return Me.BeginGetSubGroups(strGroup, callback, asyncState)
        End Function

        Private Function OnEndGetSubGroups(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the sub-group array as the single element of Results.
            Dim retVal As SubGroupClassificationItem() = Me.EndGetSubGroups(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetSubGroupsCompleted(ByVal state As Object)
            ' Builds event arguments only if a handler is attached.
            If (Not (Me.GetSubGroupsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSubGroupsCompleted(Me, New GetSubGroupsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetSubGroupsAsync(ByVal strGroup As String)
            ' Starts the call with no userState.
            Me.GetSubGroupsAsync(strGroup, Nothing)
        End Sub

        Public Overloads Sub GetSubGroupsAsync(ByVal strGroup As String, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetSubGroupsDelegate Is Nothing) Then
                Me.onBeginGetSubGroupsDelegate = AddressOf Me.OnBeginGetSubGroups
            End If
            If (Me.onEndGetSubGroupsDelegate Is Nothing) Then
                Me.onEndGetSubGroupsDelegate = AddressOf Me.OnEndGetSubGroups
            End If
            If (Me.onGetSubGroupsCompletedDelegate Is Nothing) Then
                Me.onGetSubGroupsCompletedDelegate = AddressOf Me.OnGetSubGroupsCompleted
            End If
            ' A one-element array, {strGroup}, which OnBeginGetSubGroups unpacks.
            MyBase.InvokeAsync(Me.onBeginGetSubGroupsDelegate, New Object() {strGroup}, Me.onEndGetSubGroupsDelegate, Me.onGetSubGroupsCompletedDelegate, userState)
        End Sub

        Public Function GetWorkSections(ByVal strGroup As String, ByVal strSubGroup As String) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetWorkSections
            ' Forwards group and sub-group in that order.
            Return MyBase.Channel.GetWorkSections(strGroup, strSubGroup)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorkSections(ByVal strGroup As String, ByVal strSubGroup As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetWorkSections
            ' Begin form; EndGetWorkSections completes it.
            Return MyBase.Channel.BeginGetWorkSections(strGroup, strSubGroup, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetWorkSections
            ' Returns the work sections or throws.
            Return MyBase.Channel.EndGetWorkSections(result)
        End Function

        Private Function OnBeginGetWorkSections(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Position 0 is the group.
            Dim strGroup As String = CType(inValues(0),String)
            ' Position 1 is the sub-group, matching the order of the array in
            ' GetWorkSectionsAsync.
            Dim strSubGroup As String = CType(inValues(1),String)
            Return Me.BeginGetWorkSections(strGroup, strSubGroup, callback, asyncState)
        End Function

        Private Function OnEndGetWorkSections(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the work-section array for Results.
            Dim retVal As WorkSectionClassificationItem() = Me.EndGetWorkSections(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetWorkSectionsCompleted(ByVal state As Object)
            ' Skips the event when nobody listens.
            If (Not (Me.GetWorkSectionsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetWorkSectionsCompleted(Me, New GetWorkSectionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetWorkSectionsAsync(ByVal strGroup As String, ByVal strSubGroup As String)
            ' Starts the call with no userState.
            Me.GetWorkSectionsAsync(strGroup, strSubGroup, Nothing)
        End Sub

        Public Overloads Sub GetWorkSectionsAsync(ByVal strGroup As String, ByVal strSubGroup As String, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetWorkSectionsDelegate Is Nothing) Then
                Me.onBeginGetWorkSectionsDelegate = AddressOf Me.OnBeginGetWorkSections
            End If
            If (Me.onEndGetWorkSectionsDelegate Is Nothing) Then
                Me.onEndGetWorkSectionsDelegate = AddressOf Me.OnEndGetWorkSections
            End If
            If (Me.onGetWorkSectionsCompletedDelegate Is Nothing) Then
                Me.onGetWorkSectionsCompletedDelegate = AddressOf Me.OnGetWorkSectionsCompleted
            End If
            ' The order group, sub-group must match what OnBeginGetWorkSections reads.
            MyBase.InvokeAsync(Me.onBeginGetWorkSectionsDelegate, New Object() {strGroup, strSubGroup}, Me.onEndGetWorkSectionsDelegate, Me.onGetWorkSectionsCompletedDelegate, userState)
        End Sub

        Public Function GetSystems(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetSystems
            ' Forwards group, sub-group and work section, and returns EntityClassificationItem
            ' items.
            Return MyBase.Channel.GetSystems(strGroup, strSubGroup, strWorkSection)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSystems(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetSystems
            ' Begin form; complete it with EndGetSystems.
            Return MyBase.Channel.BeginGetSystems(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSystems(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetSystems
            ' Returns the systems or throws.
            Return MyBase.Channel.EndGetSystems(result)
        End Function

        Private Function OnBeginGetSystems(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Positions 0, 1 and 2 hold group, sub-group and work section, in the order
            ' GetSystemsAsync packs them.
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            Return Me.BeginGetSystems(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function

        Private Function OnEndGetSystems(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the result array.
            Dim retVal As EntityClassificationItem() = Me.EndGetSystems(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetSystemsCompleted(ByVal state As Object)
            ' Raises nothing when no handler is attached.
            If (Not (Me.GetSystemsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSystemsCompleted(Me, New GetSystemsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetSystemsAsync(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String)
            ' Starts the call with no userState.
            Me.GetSystemsAsync(strGroup, strSubGroup, strWorkSection, Nothing)
        End Sub

        Public Overloads Sub GetSystemsAsync(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetSystemsDelegate Is Nothing) Then
                Me.onBeginGetSystemsDelegate = AddressOf Me.OnBeginGetSystems
            End If
            If (Me.onEndGetSystemsDelegate Is Nothing) Then
                Me.onEndGetSystemsDelegate = AddressOf Me.OnEndGetSystems
            End If
            If (Me.onGetSystemsCompletedDelegate Is Nothing) Then
                Me.onGetSystemsCompletedDelegate = AddressOf Me.OnGetSystemsCompleted
            End If
            ' A three-element array that OnBeginGetSystems unpacks by position.
            MyBase.InvokeAsync(Me.onBeginGetSystemsDelegate, New Object() {strGroup, strSubGroup, strWorkSection}, Me.onEndGetSystemsDelegate, Me.onGetSystemsCompletedDelegate, userState)
        End Sub

        Public Function GetClauses(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClauses
            ' Same arguments and result type as GetSystems. This class has only blocking and
            ' Begin/End forms of it, with no completion event.
            Return MyBase.Channel.GetClauses(strGroup, strSubGroup, strWorkSection)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauses(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClauses
            ' Begin form; EndGetClauses completes it.
            Return MyBase.Channel.BeginGetClauses(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauses(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClauses
            ' Returns the clauses or throws.
            Return MyBase.Channel.EndGetClauses(result)
        End Function

        Public Function GetClauses2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClauses2
            ' Adds a single Integer clause type to the three location arguments.
            Return MyBase.Channel.GetClauses2(strGroup, strSubGroup, strWorkSection, intClauseType)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauses2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClauses2
            ' Begin form; complete it with EndGetClauses2.
            Return MyBase.Channel.BeginGetClauses2(strGroup, strSubGroup, strWorkSection, intClauseType, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauses2(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClauses2
            ' Returns the clauses or throws.
            Return MyBase.Channel.EndGetClauses2(result)
        End Function

        Private Function OnBeginGetClauses2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Positions 0 to 2 are the location strings.
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            ' CType unboxes the Integer that GetClauses2Async stored at position 3. Because the
            ' array holds it as Integer, the unboxing matches.
            Dim intClauseType As Integer = CType(inValues(3),Integer)
            Return Me.BeginGetClauses2(strGroup, strSubGroup, strWorkSection, intClauseType, callback, asyncState)
        End Function

        Private Function OnEndGetClauses2(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the clause array.
            Dim retVal As EntityClassificationItem() = Me.EndGetClauses2(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetClauses2Completed(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetClauses2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetClauses2Completed(Me, New GetClauses2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetClauses2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer)
            ' Starts the call with no userState.
            Me.GetClauses2Async(strGroup, strSubGroup, strWorkSection, intClauseType, Nothing)
        End Sub

        Public Overloads Sub GetClauses2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseType As Integer, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetClauses2Delegate Is Nothing) Then
                Me.onBeginGetClauses2Delegate = AddressOf Me.OnBeginGetClauses2
            End If
            If (Me.onEndGetClauses2Delegate Is Nothing) Then
                Me.onEndGetClauses2Delegate = AddressOf Me.OnEndGetClauses2
            End If
            If (Me.onGetClauses2CompletedDelegate Is Nothing) Then
                Me.onGetClauses2CompletedDelegate = AddressOf Me.OnGetClauses2Completed
            End If
            ' Packs the Integer clause type last, where OnBeginGetClauses2 expects it.
            MyBase.InvokeAsync(Me.onBeginGetClauses2Delegate, New Object() {strGroup, strSubGroup, strWorkSection, intClauseType}, Me.onEndGetClauses2Delegate, Me.onGetClauses2CompletedDelegate, userState)
        End Sub

        Public Function GetClauses3(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes As Integer()) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClauses3
            ' Takes several clause types as an Integer array instead of one.
            Return MyBase.Channel.GetClauses3(strGroup, strSubGroup, strWorkSection, intClauseTypes)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClauses3(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes As Integer(), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClauses3
            ' Begin form; EndGetClauses3 completes it.
            Return MyBase.Channel.BeginGetClauses3(strGroup, strSubGroup, strWorkSection, intClauseTypes, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClauses3(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClauses3
            ' Returns the clauses or throws.
            Return MyBase.Channel.EndGetClauses3(result)
        End Function

        Private Function OnBeginGetClauses3(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Positions 0 to 2 are the location strings.
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            ' A reference cast from Object back to Integer(); the array is not copied.
            Dim intClauseTypes As Integer() = CType(inValues(3),Integer())
            Return Me.BeginGetClauses3(strGroup, strSubGroup, strWorkSection, intClauseTypes, callback, asyncState)
        End Function

        Private Function OnEndGetClauses3(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the clause array.
            Dim retVal As EntityClassificationItem() = Me.EndGetClauses3(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetClauses3Completed(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetClauses3CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetClauses3Completed(Me, New GetClauses3CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetClauses3Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes As Integer())
            ' Starts the call with no userState.
            Me.GetClauses3Async(strGroup, strSubGroup, strWorkSection, intClauseTypes, Nothing)
        End Sub

        Public Overloads Sub GetClauses3Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal intClauseTypes As Integer(), ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetClauses3Delegate Is Nothing) Then
                Me.onBeginGetClauses3Delegate = AddressOf Me.OnBeginGetClauses3
            End If
            If (Me.onEndGetClauses3Delegate Is Nothing) Then
                Me.onEndGetClauses3Delegate = AddressOf Me.OnEndGetClauses3
            End If
            If (Me.onGetClauses3CompletedDelegate Is Nothing) Then
                Me.onGetClauses3CompletedDelegate = AddressOf Me.OnGetClauses3Completed
            End If
            ' The array of types travels at position 3.
            MyBase.InvokeAsync(Me.onBeginGetClauses3Delegate, New Object() {strGroup, strSubGroup, strWorkSection, intClauseTypes}, Me.onEndGetClauses3Delegate, Me.onGetClauses3CompletedDelegate, userState)
        End Sub

        Public Function PingWebService() As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.PingWebService
            ' Returns the service's string reply. There is no completion-event form in this class.
            Return MyBase.Channel.PingWebService()
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPingWebService(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginPingWebService
            ' Begin form of the ping; EndPingWebService returns the string.
            Return MyBase.Channel.BeginPingWebService(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPingWebService(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndPingWebService
            ' Returns the reply or throws.
            Return MyBase.Channel.EndPingWebService(result)
        End Function

        Public Function PingWebService2() As WebServiceInfo Implements ElteNex.QUAVOVEXOnlineService.CAWSService.PingWebService2
            ' Returns a WebServiceInfo object instead of a string.
            Return MyBase.Channel.PingWebService2()
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPingWebService2(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginPingWebService2
            ' Begin form; EndPingWebService2 completes it.
            Return MyBase.Channel.BeginPingWebService2(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPingWebService2(ByVal result As System.IAsyncResult) As WebServiceInfo Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndPingWebService2
            ' Returns the info or throws.
            Return MyBase.Channel.EndPingWebService2(result)
        End Function

        Public Function GetClassificationItemTitle(ByVal strNotation As String) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClassificationItemTitle
            ' Sends a notation and returns the title string the service gives for it.
            Return MyBase.Channel.GetClassificationItemTitle(strNotation)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClassificationItemTitle(ByVal strNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClassificationItemTitle
            ' Begin form; EndGetClassificationItemTitle completes it.
            Return MyBase.Channel.BeginGetClassificationItemTitle(strNotation, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClassificationItemTitle(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClassificationItemTitle
            ' Returns the title or throws.
            Return MyBase.Channel.EndGetClassificationItemTitle(result)
        End Function

        Public Function GetContractCommonWorkSections() As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetContractCommonWorkSections
            ' Takes no arguments and returns work sections.
            Return MyBase.Channel.GetContractCommonWorkSections()
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetContractCommonWorkSections(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetContractCommonWorkSections
            ' Begin form; EndGetContractCommonWorkSections completes it.
            Return MyBase.Channel.BeginGetContractCommonWorkSections(callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetContractCommonWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetContractCommonWorkSections
            ' Returns the work sections or throws.
            Return MyBase.Channel.EndGetContractCommonWorkSections(result)
        End Function

        Private Function OnBeginGetContractCommonWorkSections(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' inValues is Nothing for this parameterless call and is ignored.
            Return Me.BeginGetContractCommonWorkSections(callback, asyncState)
        End Function

        Private Function OnEndGetContractCommonWorkSections(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the work-section array.
            Dim retVal As WorkSectionClassificationItem() = Me.EndGetContractCommonWorkSections(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetContractCommonWorkSectionsCompleted(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetContractCommonWorkSectionsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetContractCommonWorkSectionsCompleted(Me, New GetContractCommonWorkSectionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetContractCommonWorkSectionsAsync()
            ' Starts the call with no userState.
            Me.GetContractCommonWorkSectionsAsync(Nothing)
        End Sub

        Public Overloads Sub GetContractCommonWorkSectionsAsync(ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetContractCommonWorkSectionsDelegate Is Nothing) Then
                Me.onBeginGetContractCommonWorkSectionsDelegate = AddressOf Me.OnBeginGetContractCommonWorkSections
            End If
            If (Me.onEndGetContractCommonWorkSectionsDelegate Is Nothing) Then
                Me.onEndGetContractCommonWorkSectionsDelegate = AddressOf Me.OnEndGetContractCommonWorkSections
            End If
            If (Me.onGetContractCommonWorkSectionsCompletedDelegate Is Nothing) Then
                Me.onGetContractCommonWorkSectionsCompletedDelegate = AddressOf Me.OnGetContractCommonWorkSectionsCompleted
            End If
            ' Nothing as inValues, as with GetGroupsAsync.
            MyBase.InvokeAsync(Me.onBeginGetContractCommonWorkSectionsDelegate, Nothing, Me.onEndGetContractCommonWorkSectionsDelegate, Me.onGetContractCommonWorkSectionsCompletedDelegate, userState)
        End Sub

        Public Function GetContractSpecificWorkSections(ByVal strContractCode As String) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetContractSpecificWorkSections
            ' Sends a contract code and returns the work sections for it.
            Return MyBase.Channel.GetContractSpecificWorkSections(strContractCode)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetContractSpecificWorkSections(ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetContractSpecificWorkSections
            ' Begin form; EndGetContractSpecificWorkSections completes it.
            Return MyBase.Channel.BeginGetContractSpecificWorkSections(strContractCode, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetContractSpecificWorkSections(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetContractSpecificWorkSections
            ' Returns the work sections or throws.
            Return MyBase.Channel.EndGetContractSpecificWorkSections(result)
        End Function

        Private Function OnBeginGetContractSpecificWorkSections(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Position 0 is the contract code.
            Dim strContractCode As String = CType(inValues(0),String)
            Return Me.BeginGetContractSpecificWorkSections(strContractCode, callback, asyncState)
        End Function

        Private Function OnEndGetContractSpecificWorkSections(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the work-section array.
            Dim retVal As WorkSectionClassificationItem() = Me.EndGetContractSpecificWorkSections(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetContractSpecificWorkSectionsCompleted(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetContractSpecificWorkSectionsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetContractSpecificWorkSectionsCompleted(Me, New GetContractSpecificWorkSectionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetContractSpecificWorkSectionsAsync(ByVal strContractCode As String)
            ' Starts the call with no userState.
            Me.GetContractSpecificWorkSectionsAsync(strContractCode, Nothing)
        End Sub

        Public Overloads Sub GetContractSpecificWorkSectionsAsync(ByVal strContractCode As String, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetContractSpecificWorkSectionsDelegate Is Nothing) Then
                Me.onBeginGetContractSpecificWorkSectionsDelegate = AddressOf Me.OnBeginGetContractSpecificWorkSections
            End If
            If (Me.onEndGetContractSpecificWorkSectionsDelegate Is Nothing) Then
                Me.onEndGetContractSpecificWorkSectionsDelegate = AddressOf Me.OnEndGetContractSpecificWorkSections
            End If
            If (Me.onGetContractSpecificWorkSectionsCompletedDelegate Is Nothing) Then
                Me.onGetContractSpecificWorkSectionsCompletedDelegate = AddressOf Me.OnGetContractSpecificWorkSectionsCompleted
            End If
            ' A one-element array holding the contract code.
            MyBase.InvokeAsync(Me.onBeginGetContractSpecificWorkSectionsDelegate, New Object() {strContractCode}, Me.onEndGetContractSpecificWorkSectionsDelegate, Me.onGetContractSpecificWorkSectionsCompletedDelegate, userState)
        End Sub

        Public Function GetClausesInContractSpecificSection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClausesInContractSpecificSection2
            ' Sends group, sub-group, work section and contract code, in that order.
            Return MyBase.Channel.GetClausesInContractSpecificSection2(strGroup, strSubGroup, strWorkSection, strContractCode)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClausesInContractSpecificSection2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClausesInContractSpecificSection2
            ' Begin form; EndGetClausesInContractSpecificSection2 completes it.
            Return MyBase.Channel.BeginGetClausesInContractSpecificSection2(strGroup, strSubGroup, strWorkSection, strContractCode, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClausesInContractSpecificSection2(ByVal result As System.IAsyncResult) As EntityClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClausesInContractSpecificSection2
            ' Returns the clauses or throws.
            Return MyBase.Channel.EndGetClausesInContractSpecificSection2(result)
        End Function

        Private Function OnBeginGetClausesInContractSpecificSection2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Positions 0 to 2 are the location strings.
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            ' Position 3 is the contract code, the last element packed by the Async form.
            Dim strContractCode As String = CType(inValues(3),String)
            Return Me.BeginGetClausesInContractSpecificSection2(strGroup, strSubGroup, strWorkSection, strContractCode, callback, asyncState)
        End Function

        Private Function OnEndGetClausesInContractSpecificSection2(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the clause array.
            Dim retVal As EntityClassificationItem() = Me.EndGetClausesInContractSpecificSection2(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetClausesInContractSpecificSection2Completed(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetClausesInContractSpecificSection2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetClausesInContractSpecificSection2Completed(Me, New GetClausesInContractSpecificSection2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetClausesInContractSpecificSection2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String)
            ' Starts the call with no userState.
            Me.GetClausesInContractSpecificSection2Async(strGroup, strSubGroup, strWorkSection, strContractCode, Nothing)
        End Sub

        Public Overloads Sub GetClausesInContractSpecificSection2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetClausesInContractSpecificSection2Delegate Is Nothing) Then
                Me.onBeginGetClausesInContractSpecificSection2Delegate = AddressOf Me.OnBeginGetClausesInContractSpecificSection2
            End If
            If (Me.onEndGetClausesInContractSpecificSection2Delegate Is Nothing) Then
                Me.onEndGetClausesInContractSpecificSection2Delegate = AddressOf Me.OnEndGetClausesInContractSpecificSection2
            End If
            If (Me.onGetClausesInContractSpecificSection2CompletedDelegate Is Nothing) Then
                Me.onGetClausesInContractSpecificSection2CompletedDelegate = AddressOf Me.OnGetClausesInContractSpecificSection2Completed
            End If
            ' Packs the four strings in the order OnBeginGetClausesInContractSpecificSection2
            ' reads them.
            MyBase.InvokeAsync(Me.onBeginGetClausesInContractSpecificSection2Delegate, New Object() {strGroup, strSubGroup, strWorkSection, strContractCode}, Me.onEndGetClausesInContractSpecificSection2Delegate, Me.onGetClausesInContractSpecificSection2CompletedDelegate, userState)
        End Sub

        Public Function GetClausesInContractSpecificSection(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String) As Object Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetClausesInContractSpecificSection
            ' Same arguments as the "2" operation, but the result is typed Object, so callers must
            ' cast it.
            Return MyBase.Channel.GetClausesInContractSpecificSection(strGroup, strSubGroup, strWorkSection, strContractCode)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetClausesInContractSpecificSection(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strContractCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetClausesInContractSpecificSection
            ' Begin form; EndGetClausesInContractSpecificSection completes it.
            Return MyBase.Channel.BeginGetClausesInContractSpecificSection(strGroup, strSubGroup, strWorkSection, strContractCode, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetClausesInContractSpecificSection(ByVal result As System.IAsyncResult) As Object Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetClausesInContractSpecificSection
            ' Returns the Object result or throws.
            Return MyBase.Channel.EndGetClausesInContractSpecificSection(result)
        End Function

        Public Function GetSectionNotationFromAuthoringID(ByVal strID As String) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetSectionNotationFromAuthoringID
            ' Sends an ID string and returns a notation string.
            Return MyBase.Channel.GetSectionNotationFromAuthoringID(strID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSectionNotationFromAuthoringID(ByVal strID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetSectionNotationFromAuthoringID
            ' Begin form; EndGetSectionNotationFromAuthoringID completes it.
            Return MyBase.Channel.BeginGetSectionNotationFromAuthoringID(strID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSectionNotationFromAuthoringID(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetSectionNotationFromAuthoringID
            ' Returns the notation or throws.
            Return MyBase.Channel.EndGetSectionNotationFromAuthoringID(result)
        End Function

        Public Function GetWorkSectionsByTitle(ByVal strTitle As String) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetWorkSectionsByTitle
            ' Looks up work sections by a title string.
            Return MyBase.Channel.GetWorkSectionsByTitle(strTitle)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetWorkSectionsByTitle(ByVal strTitle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetWorkSectionsByTitle
            ' Begin form; EndGetWorkSectionsByTitle completes it.
            Return MyBase.Channel.BeginGetWorkSectionsByTitle(strTitle, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetWorkSectionsByTitle(ByVal result As System.IAsyncResult) As WorkSectionClassificationItem() Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetWorkSectionsByTitle
            ' Returns the work sections or throws.
            Return MyBase.Channel.EndGetWorkSectionsByTitle(result)
        End Function

        Public Function GetContractsForWorksectionAndServiceLevel(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer) As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetContractsForWorksectionAndServiceLevel
            ' Returns a Dictionary(Of String, String) built from the reply.
            Return MyBase.Channel.GetContractsForWorksectionAndServiceLevel(strWorksectionNotation, intServiceLevel)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetContractsForWorksectionAndServiceLevel(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetContractsForWorksectionAndServiceLevel
            ' Begin form; EndGetContractsForWorksectionAndServiceLevel completes it.
            Return MyBase.Channel.BeginGetContractsForWorksectionAndServiceLevel(strWorksectionNotation, intServiceLevel, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetContractsForWorksectionAndServiceLevel(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetContractsForWorksectionAndServiceLevel
            ' Returns the dictionary or throws.
            Return MyBase.Channel.EndGetContractsForWorksectionAndServiceLevel(result)
        End Function

        Private Function OnBeginGetContractsForWorksectionAndServiceLevel(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Position 0 is the notation.
            Dim strWorksectionNotation As String = CType(inValues(0),String)
            ' Unboxes the Integer level stored at position 1.
            Dim intServiceLevel As Integer = CType(inValues(1),Integer)
            Return Me.BeginGetContractsForWorksectionAndServiceLevel(strWorksectionNotation, intServiceLevel, callback, asyncState)
        End Function

        Private Function OnEndGetContractsForWorksectionAndServiceLevel(ByVal result As System.IAsyncResult) As Object()
            ' The dictionary becomes Results(0).
            Dim retVal As System.Collections.Generic.Dictionary(Of String, String) = Me.EndGetContractsForWorksectionAndServiceLevel(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetContractsForWorksectionAndServiceLevelCompleted(ByVal state As Object)
            ' Builds arguments only for attached handlers.
            If (Not (Me.GetContractsForWorksectionAndServiceLevelCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.CAWSService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetContractsForWorksectionAndServiceLevelCompleted(Me, New GetContractsForWorksectionAndServiceLevelCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetContractsForWorksectionAndServiceLevelAsync(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer)
            ' Starts the call with no userState.
            Me.GetContractsForWorksectionAndServiceLevelAsync(strWorksectionNotation, intServiceLevel, Nothing)
        End Sub

        Public Overloads Sub GetContractsForWorksectionAndServiceLevelAsync(ByVal strWorksectionNotation As String, ByVal intServiceLevel As Integer, ByVal userState As Object)
            ' Delegates are created on the first call and reused.
            If (Me.onBeginGetContractsForWorksectionAndServiceLevelDelegate Is Nothing) Then
                Me.onBeginGetContractsForWorksectionAndServiceLevelDelegate = AddressOf Me.OnBeginGetContractsForWorksectionAndServiceLevel
            End If
            If (Me.onEndGetContractsForWorksectionAndServiceLevelDelegate Is Nothing) Then
                Me.onEndGetContractsForWorksectionAndServiceLevelDelegate = AddressOf Me.OnEndGetContractsForWorksectionAndServiceLevel
            End If
            If (Me.onGetContractsForWorksectionAndServiceLevelCompletedDelegate Is Nothing) Then
                Me.onGetContractsForWorksectionAndServiceLevelCompletedDelegate = AddressOf Me.OnGetContractsForWorksectionAndServiceLevelCompleted
            End If
            ' Packs the notation and the level in that order.
            MyBase.InvokeAsync(Me.onBeginGetContractsForWorksectionAndServiceLevelDelegate, New Object() {strWorksectionNotation, intServiceLevel}, Me.onEndGetContractsForWorksectionAndServiceLevelDelegate, Me.onGetContractsForWorksectionAndServiceLevelCompletedDelegate, userState)
        End Sub

        Public Function GetParentXMLForGuidance(ByVal strChildNotation As String) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetParentXMLForGuidance
            ' Sends a notation and returns the service's string reply.
            Return MyBase.Channel.GetParentXMLForGuidance(strChildNotation)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetParentXMLForGuidance(ByVal strChildNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetParentXMLForGuidance
            ' Begin form; EndGetParentXMLForGuidance completes it.
            Return MyBase.Channel.BeginGetParentXMLForGuidance(strChildNotation, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetParentXMLForGuidance(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetParentXMLForGuidance
            ' Returns the string or throws.
            Return MyBase.Channel.EndGetParentXMLForGuidance(result)
        End Function

        Public Function GetParentsForAddToJobWith(ByVal strChildClauseGUID As System.Guid) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetParentsForAddToJobWith
            ' Despite its str prefix, the argument is a Guid. Returns a dictionary keyed by Guid.
            Return MyBase.Channel.GetParentsForAddToJobWith(strChildClauseGUID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetParentsForAddToJobWith(ByVal strChildClauseGUID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetParentsForAddToJobWith
            ' Begin form; EndGetParentsForAddToJobWith completes it.
            Return MyBase.Channel.BeginGetParentsForAddToJobWith(strChildClauseGUID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetParentsForAddToJobWith(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetParentsForAddToJobWith
            ' Returns the dictionary or throws.
            Return MyBase.Channel.EndGetParentsForAddToJobWith(result)
        End Function

        Public Function GetParentsForAnnotator(ByVal strChildClauseGUID As System.Guid) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetParentsForAnnotator
            ' Same shape as GetParentsForAddToJobWith, but a separate operation.
            Return MyBase.Channel.GetParentsForAnnotator(strChildClauseGUID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetParentsForAnnotator(ByVal strChildClauseGUID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetParentsForAnnotator
            ' Begin form; EndGetParentsForAnnotator completes it.
            Return MyBase.Channel.BeginGetParentsForAnnotator(strChildClauseGUID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetParentsForAnnotator(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem) Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetParentsForAnnotator
            ' Returns the dictionary or throws.
            Return MyBase.Channel.EndGetParentsForAnnotator(result)
        End Function

        Public Function GetQUAVOVEXKeywordID(ByVal objKeyordID As System.Guid) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetQUAVOVEXKeywordID
            ' Sends a Guid and returns a string.
            Return MyBase.Channel.GetQUAVOVEXKeywordID(objKeyordID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetQUAVOVEXKeywordID(ByVal objKeyordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetQUAVOVEXKeywordID
            ' Begin form; EndGetQUAVOVEXKeywordID completes it.
            Return MyBase.Channel.BeginGetQUAVOVEXKeywordID(objKeyordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetQUAVOVEXKeywordID(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetQUAVOVEXKeywordID
            ' Returns the string or throws.
            Return MyBase.Channel.EndGetQUAVOVEXKeywordID(result)
        End Function

        Public Function HasParentSystems(ByVal pChildClauseID As System.Guid) As Boolean Implements ElteNex.QUAVOVEXOnlineService.CAWSService.HasParentSystems
            ' Sends a clause Guid and returns the service's Boolean answer.
            Return MyBase.Channel.HasParentSystems(pChildClauseID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginHasParentSystems(ByVal pChildClauseID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginHasParentSystems
            ' Begin form; EndHasParentSystems completes it.
            Return MyBase.Channel.BeginHasParentSystems(pChildClauseID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndHasParentSystems(ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndHasParentSystems
            ' Returns the Boolean or throws.
            Return MyBase.Channel.EndHasParentSystems(result)
        End Function

        Public Function GetNBSIDFromNotation(ByVal strNotation As String) As System.Guid Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetNBSIDFromNotation
            ' Sends a notation string and returns a Guid.
            Return MyBase.Channel.GetNBSIDFromNotation(strNotation)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetNBSIDFromNotation(ByVal strNotation As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetNBSIDFromNotation
            ' Begin form; EndGetNBSIDFromNotation completes it.
            Return MyBase.Channel.BeginGetNBSIDFromNotation(strNotation, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetNBSIDFromNotation(ByVal result As System.IAsyncResult) As System.Guid Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetNBSIDFromNotation
            ' Returns the Guid or throws.
            Return MyBase.Channel.EndGetNBSIDFromNotation(result)
        End Function

        Public Function GetEntType(ByVal EntityID As System.Guid) As Integer Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetEntType
            ' Sends an entity Guid and returns an Integer type code.
            Return MyBase.Channel.GetEntType(EntityID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetEntType(ByVal EntityID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetEntType
            ' Begin form; EndGetEntType completes it.
            Return MyBase.Channel.BeginGetEntType(EntityID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetEntType(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetEntType
            ' Returns the Integer or throws.
            Return MyBase.Channel.EndGetEntType(result)
        End Function

        Public Function GetGlobalTextContent(ByVal ID As System.Guid) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.GetGlobalTextContent
            ' Sends a Guid and returns text content as a string.
            Return MyBase.Channel.GetGlobalTextContent(ID)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetGlobalTextContent(ByVal ID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.CAWSService.BeginGetGlobalTextContent
            ' Begin form; EndGetGlobalTextContent completes it.
            Return MyBase.Channel.BeginGetGlobalTextContent(ID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetGlobalTextContent(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.CAWSService.EndGetGlobalTextContent
            ' Returns the text or throws the call's error.
            Return MyBase.Channel.EndGetGlobalTextContent(result)
        End Function

    End Class
End Namespace
