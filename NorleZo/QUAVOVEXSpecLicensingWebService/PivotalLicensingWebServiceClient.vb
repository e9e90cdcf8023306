Option Strict On
Option Explicit On


Namespace QUAVOVEXSpecLicensingWebService
    
    ''' <summary>
    ''' Every operation of the PivotalLicensingWebService contract is offered three ways: a blocking
    ''' call, a Begin/End pair, and an Async method that reports through a Completed event. All
    ''' three go through the single channel held by ClientBase. Once that channel has faulted, this
    ''' instance can make no further calls. It has to be aborted and replaced by a new client,
    ''' because Close on a faulted channel throws.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class PivotalLicensingWebServiceClient
        Inherits System.ServiceModel.ClientBase(Of PivotalLicensingWebService)
        Implements PivotalLicensingWebService
        
        ''' <summary>
        ''' Each operation keeps three delegates. The first unpacks the argument array into a Begin
        ''' call, the second packs the End result into an object array, and the third raises the
        ''' event. All stay Nothing until that operation's Async method is first used.
        ''' </summary>
        Private onBeginAddNewUserDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndAddNewUser the first time AddNewUserAsync runs. InvokeAsync calls it once
        ''' per call, after the reply or a failure arrives, and the array it returns is what later
        ''' surfaces as e.Results in the AddNewUserCompleted handler.
        ''' </summary>
        Private onEndAddNewUserDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' SendOrPostCallback is the signature SynchronizationContext.Post expects, which is how
        ''' the completion reaches the caller's thread.
        ''' </summary>
        Private onAddNewUserCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for ChangeUserAccount, bound to OnBeginChangeUserAccount. It always
        ''' receives the five-element array built by ChangeUserAccountAsync, in the order licence
        ''' id, existing account, new account, partialFill, NonAdminCanUpdate.
        ''' </summary>
        Private onBeginChangeUserAccountDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndChangeUserAccount. The one-element array it returns carries the
        ''' LicenceInfo reply, the same reply type AddNewUser produces.
        ''' </summary>
        Private onEndChangeUserAccountDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Bound to OnChangeUserAccountCompleted, which InvokeAsync posts through the
        ''' synchronization context captured when ChangeUserAccountAsync began.
        ''' </summary>
        Private onChangeUserAccountCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for VerifyUserAccount. The array it unpacks holds two strings, the
        ''' username at index 0 and the password at index 1.
        ''' </summary>
        Private onBeginVerifyUserAccountDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndVerifyUserAccount, which wraps the ResultObj reply as the only element of
        ''' e.Results.
        ''' </summary>
        Private onEndVerifyUserAccountDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Posted once per VerifyUserAccountAsync call. When no VerifyUserAccountCompleted handler
        ''' is attached, it builds no event args and raises nothing.
        ''' </summary>
        Private onVerifyUserAccountCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for Authenticate, fed a one-element array holding just the email address.
        ''' </summary>
        Private onBeginAuthenticateDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndAuthenticate, so Results(0) for this operation is the whole
        ''' LicenceInfoCollection rather than a single LicenceInfo.
        ''' </summary>
        Private onEndAuthenticateDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for AuthenticateAsync. It is assigned on the first call and reused
        ''' by every later Authenticate call on this client.
        ''' </summary>
        Private onAuthenticateCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for TakeASeat. The array it reads holds licence id, email address,
        ''' machine id, machine name and Library at indices 0 through 4.
        ''' </summary>
        Private onBeginTakeASeatDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndTakeASeat, which returns the ResultObj reply as the single element of
        ''' e.Results.
        ''' </summary>
        Private onEndTakeASeatDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises TakeASeatCompleted on the context captured when
        ''' TakeASeatAsync was called.
        ''' </summary>
        Private onTakeASeatCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for TakeASeat2. Its array has six elements: TakeASeat's five, followed by
        ''' ClientVersion at index 5.
        ''' </summary>
        Private onBeginTakeASeat2Delegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndTakeASeat2. It is separate from onEndTakeASeatDelegate, so replies to the
        ''' two seat operations never reach each other's event.
        ''' </summary>
        Private onEndTakeASeat2Delegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for TakeASeat2Async. It raises TakeASeat2Completed, not
        ''' TakeASeatCompleted, so a handler on one event sees nothing from the other operation.
        ''' </summary>
        Private onTakeASeat2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for GiveUpSeats. Index 3 of its array is a whole LibraryType array, not a
        ''' single LibraryType value.
        ''' </summary>
        Private onBeginGiveUpSeatsDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndGiveUpSeats, which wraps a single ResultObj covering the whole batch of
        ''' libraries sent.
        ''' </summary>
        Private onEndGiveUpSeatsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for GiveUpSeatsAsync. One event is raised per request, however many
        ''' libraries that request listed.
        ''' </summary>
        Private onGiveUpSeatsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for SignOut, fed three strings in the order licence id, email address,
        ''' machine id.
        ''' </summary>
        Private onBeginSignOutDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndSignOut, which wraps the ResultObj reply.
        ''' </summary>
        Private onEndSignOutDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for SignOutAsync. With no SignOutCompleted handler, both the reply
        ''' and any error are dropped.
        ''' </summary>
        Private onSignOutCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for PollLicense. Unlike the seat operations, its array puts Library at
        ''' index 1, between the licence id and the email address.
        ''' </summary>
        Private onBeginPollLicenseDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndPollLicense, which wraps the ResultObj reply.
        ''' </summary>
        Private onEndPollLicenseDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback for PollLicenseAsync. It is created on the first poll and kept for
        ''' the lifetime of this client instance.
        ''' </summary>
        Private onPollLicenseCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for GetLibraryInfo. It reads a licence id string from index 0 and unboxes
        ''' a Boolean partialFill from index 1.
        ''' </summary>
        Private onBeginGetLibraryInfoDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndGetLibraryInfo, so Results(0) becomes a LibraryInfoCollection.
        ''' </summary>
        Private onEndGetLibraryInfoDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises GetLibraryInfoCompleted on the captured context.
        ''' </summary>
        Private onGetLibraryInfoCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for GetLibrariesForUser. It reads the licence id at index 0 and the email
        ''' address at index 1.
        ''' </summary>
        Private onBeginGetLibrariesForUserDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndGetLibrariesForUser, which yields the same LibraryInfoCollection type as
        ''' GetLibraryInfo.
        ''' </summary>
        Private onEndGetLibrariesForUserDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises GetLibrariesForUserCompleted. This is a different event
        ''' from GetLibraryInfoCompleted, even though the two result types match.
        ''' </summary>
        Private onGetLibrariesForUserCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for GetUserAccountsLinkedToLicence, reading only the licence id at index
        ''' 0.
        ''' </summary>
        Private onBeginGetUserAccountsLinkedToLicenceDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndGetUserAccountsLinkedToLicence, which stores the returned UserAccountInfo
        ''' array whole as one element of e.Results.
        ''' </summary>
        Private onEndGetUserAccountsLinkedToLicenceDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises GetUserAccountsLinkedToLicenceCompleted.
        ''' </summary>
        Private onGetUserAccountsLinkedToLicenceCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for ReturnAllLicenceInfo, reading the licence id at index 0 and the email
        ''' address at index 1.
        ''' </summary>
        Private onBeginReturnAllLicenceInfoDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndReturnAllLicenceInfo, so Results(0) becomes a LicenceInfo.
        ''' </summary>
        Private onEndReturnAllLicenceInfoDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises ReturnAllLicenceInfoCompleted.
        ''' </summary>
        Private onReturnAllLicenceInfoCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for DeleteRegistration. It reads the same licence id and email address
        ''' layout as ReturnAllLicenceInfo.
        ''' </summary>
        Private onBeginDeleteRegistrationDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndDeleteRegistration, which wraps the ResultObj reply.
        ''' </summary>
        Private onEndDeleteRegistrationDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises DeleteRegistrationCompleted. Without a handler, callers
        ''' of DeleteRegistrationAsync get no word of success or failure.
        ''' </summary>
        Private onDeleteRegistrationCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for SetAdminSettings, reading a licence id string and an unboxed Boolean.
        ''' </summary>
        Private onBeginSetAdminSettingsDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndSetAdminSettings, which wraps the ResultObj reply.
        ''' </summary>
        Private onEndSetAdminSettingsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises SetAdminSettingsCompleted.
        ''' </summary>
        Private onSetAdminSettingsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for AlterAllPermissionsForALicence. Index 1 of its array must hold
        ''' exactly a Dictionary(Of String, Integer).
        ''' </summary>
        Private onBeginAlterAllPermissionsForALicenceDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndAlterAllPermissionsForALicence, which wraps the ResultObj reply.
        ''' </summary>
        Private onEndAlterAllPermissionsForALicenceDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises AlterAllPermissionsForALicenceCompleted.
        ''' </summary>
        Private onAlterAllPermissionsForALicenceCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for CheckLicenceType, reading only the licence id.
        ''' </summary>
        Private onBeginCheckLicenceTypeDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndCheckLicenceType, which boxes the Boolean reply into Results(0).
        ''' </summary>
        Private onEndCheckLicenceTypeDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises CheckLicenceTypeCompleted.
        ''' </summary>
        Private onCheckLicenceTypeCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for GetPrivacySettings, reading only the licence id.
        ''' </summary>
        Private onBeginGetPrivacySettingsDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndGetPrivacySettings, so Results(0) becomes a PrivacyResults.
        ''' </summary>
        Private onEndGetPrivacySettingsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises GetPrivacySettingsCompleted.
        ''' </summary>
        Private onGetPrivacySettingsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for SetPrivacySettings. Its array is username, licence id, settings, with
        ''' the username first.
        ''' </summary>
        Private onBeginSetPrivacySettingsDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndSetPrivacySettings, which returns the same PrivacyResults type that
        ''' GetPrivacySettings does.
        ''' </summary>
        Private onEndSetPrivacySettingsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises SetPrivacySettingsCompleted.
        ''' </summary>
        Private onSetPrivacySettingsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Begin delegate for ReturnSeatsInUseGroupByUser, reading only the licence id.
        ''' </summary>
        Private onBeginReturnSeatsInUseGroupByUserDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Bound to OnEndReturnSeatsInUseGroupByUser, so Results(0) becomes a
        ''' SeatsInUseByUserCollection.
        ''' </summary>
        Private onEndReturnSeatsInUseGroupByUserDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Completion callback that raises ReturnSeatsInUseGroupByUserCompleted. It is the last of
        ''' the twenty lazily created delegate trios, one trio per contract operation.
        ''' </summary>
        Private onReturnSeatsInUseGroupByUserCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Uses the single client endpoint configured for this contract. With no such endpoint, or
        ''' with more than one, construction throws InvalidOperationException.
        ''' </summary>
        Public Sub New()
            ' Construction reads the endpoint configuration and prepares the channel factory, but
            ' sends nothing. No message goes out until the first operation is called through
            ' MyBase.Channel.
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the client endpoint by its name in configuration, which lets several endpoints
        ''' for this contract coexist.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' The name must match an endpoint element for this contract in the client
            ' configuration. An unknown name makes construction throw InvalidOperationException
            ' instead of picking some other endpoint.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The address string replaces the configured address, while binding and behaviours still
        ''' come from the named endpoint. The string must parse as an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Useful when one set of binding settings serves several hosts: only the address
            ' differs per client instance, and each instance still owns its own channel and its
            ' own lazily created delegates.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but the EndpointAddress may also carry identity and
        ''' headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' The EndpointAddress is used as given, so the address written in the named endpoint
            ' element plays no part in where requests go.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all. Timeouts, message size limits and security all come from
        ''' the binding object passed in.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' With this overload the client has no tie to configuration files. Any setting that
            ' would normally come from configuration has to be set on the binding before it is
            ' passed here.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Each Completed event is raised once per Async call, on the context captured when that
        ''' call started. Check e.Error, then e.Cancelled, before reading the result.
        ''' </summary>
        Public Event AddNewUserCompleted As EventHandler(Of AddNewUserCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnChangeUserAccountCompleted. The args are built from a one-element result
        ''' array holding the LicenceInfo returned by EndChangeUserAccount.
        ''' </summary>
        Public Event ChangeUserAccountCompleted As EventHandler(Of ChangeUserAccountCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnVerifyUserAccountCompleted, with the ResultObj from EndVerifyUserAccount as
        ''' the single result.
        ''' </summary>
        Public Event VerifyUserAccountCompleted As EventHandler(Of VerifyUserAccountCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnAuthenticateCompleted. The single result is the whole LicenceInfoCollection,
        ''' not one licence.
        ''' </summary>
        Public Event AuthenticateCompleted As EventHandler(Of AuthenticateCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnTakeASeatCompleted, with the ResultObj from EndTakeASeat as the single
        ''' result.
        ''' </summary>
        Public Event TakeASeatCompleted As EventHandler(Of TakeASeatCompletedEventArgs)
        
        ''' <summary>
        ''' Raised only for TakeASeat2Async calls. A handler attached to TakeASeatCompleted never
        ''' sees these replies.
        ''' </summary>
        Public Event TakeASeat2Completed As EventHandler(Of TakeASeat2CompletedEventArgs)
        
        ''' <summary>
        ''' Raised once per GiveUpSeatsAsync request, carrying one ResultObj for all the libraries
        ''' that request listed.
        ''' </summary>
        Public Event GiveUpSeatsCompleted As EventHandler(Of GiveUpSeatsCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnSignOutCompleted, with the ResultObj from EndSignOut as the single result.
        ''' </summary>
        Public Event SignOutCompleted As EventHandler(Of SignOutCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnPollLicenseCompleted. Polls started without a userState cannot be told apart
        ''' here when several overlap.
        ''' </summary>
        Public Event PollLicenseCompleted As EventHandler(Of PollLicenseCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnGetLibraryInfoCompleted. The single result is a LibraryInfoCollection.
        ''' </summary>
        Public Event GetLibraryInfoCompleted As EventHandler(Of GetLibraryInfoCompletedEventArgs)
        
        ''' <summary>
        ''' Carries the same LibraryInfoCollection type as GetLibraryInfoCompleted, but is raised
        ''' only for GetLibrariesForUserAsync calls.
        ''' </summary>
        Public Event GetLibrariesForUserCompleted As EventHandler(Of GetLibrariesForUserCompletedEventArgs)
        
        ''' <summary>
        ''' The single result is a UserAccountInfo array, stored whole as one element rather than
        ''' spread across Results.
        ''' </summary>
        Public Event GetUserAccountsLinkedToLicenceCompleted As EventHandler(Of GetUserAccountsLinkedToLicenceCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnReturnAllLicenceInfoCompleted. The single result is a LicenceInfo.
        ''' </summary>
        Public Event ReturnAllLicenceInfoCompleted As EventHandler(Of ReturnAllLicenceInfoCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnDeleteRegistrationCompleted, with the ResultObj from EndDeleteRegistration
        ''' as the single result.
        ''' </summary>
        Public Event DeleteRegistrationCompleted As EventHandler(Of DeleteRegistrationCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnSetAdminSettingsCompleted, with the ResultObj from EndSetAdminSettings as
        ''' the single result.
        ''' </summary>
        Public Event SetAdminSettingsCompleted As EventHandler(Of SetAdminSettingsCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnAlterAllPermissionsForALicenceCompleted. One event covers every dictionary
        ''' entry sent in that request.
        ''' </summary>
        Public Event AlterAllPermissionsForALicenceCompleted As EventHandler(Of AlterAllPermissionsForALicenceCompletedEventArgs)
        
        ''' <summary>
        ''' The single result here is a boxed Boolean rather than an object reference.
        ''' </summary>
        Public Event CheckLicenceTypeCompleted As EventHandler(Of CheckLicenceTypeCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnGetPrivacySettingsCompleted. The single result is a PrivacyResults.
        ''' </summary>
        Public Event GetPrivacySettingsCompleted As EventHandler(Of GetPrivacySettingsCompletedEventArgs)
        
        ''' <summary>
        ''' Carries the same PrivacyResults type as GetPrivacySettingsCompleted, but is raised only
        ''' for SetPrivacySettingsAsync calls.
        ''' </summary>
        Public Event SetPrivacySettingsCompleted As EventHandler(Of SetPrivacySettingsCompletedEventArgs)
        
        ''' <summary>
        ''' Raised by OnReturnSeatsInUseGroupByUserCompleted. The single result is a
        ''' SeatsInUseByUserCollection.
        ''' </summary>
        Public Event ReturnSeatsInUseGroupByUserCompleted As EventHandler(Of ReturnSeatsInUseGroupByUserCompletedEventArgs)
        
        ''' <summary>
        ''' Blocks the calling thread until the reply arrives or the binding's send timeout runs
        ''' out. A timeout raises TimeoutException and a transport failure raises
        ''' CommunicationException, either of which leaves the channel faulted.
        ''' </summary>
        Public Function AddNewUser(ByVal LicenceId As String, ByVal UserDetails As UserAccountInfo, ByVal partialFill As Boolean) As LicenceInfo Implements PivotalLicensingWebService.AddNewUser
            ' The call goes straight through the contract proxy in MyBase.Channel. The LicenceInfo
            ' the service returns is handed back as is, and nothing here catches or wraps
            ' exceptions.
            Return MyBase.Channel.AddNewUser(LicenceId, UserDetails, partialFill)
        End Function
        
        ''' <summary>
        ''' EditorBrowsableState.Advanced hides the Begin and End members from IntelliSense by
        ''' default, steering callers toward the blocking call or the Async method. The members stay
        ''' public and callable, and the same attribute marks every Begin and End method below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginAddNewUser(ByVal LicenceId As String, ByVal UserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginAddNewUser
            ' Returns at once. The callback may run on an I/O thread, or on the calling thread if
            ' the call completed synchronously, never through the caller's synchronization
            ' context. Code that updates UI has to marshal the update itself.
            Return MyBase.Channel.BeginAddNewUser(LicenceId, UserDetails, partialFill, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Begin and End are paired one to one. Each IAsyncResult goes to EndAddNewUser once:
        ''' through the caller's own callback, or through OnEndAddNewUser when AddNewUserAsync
        ''' started the call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndAddNewUser(ByVal result As System.IAsyncResult) As LicenceInfo Implements PivotalLicensingWebService.EndAddNewUser
            ' Needs the IAsyncResult returned by BeginAddNewUser on this same client. Any failure
            ' of the call is rethrown here, not in BeginAddNewUser.
            Return MyBase.Channel.EndAddNewUser(result)
        End Function
        
        ''' <summary>
        ''' inValues holds exactly the three values placed there by AddNewUserAsync, in that order.
        ''' partialFill is unboxed from index 2, and the cast throws if a non-Boolean value lands
        ''' there.
        ''' </summary>
        Private Function OnBeginAddNewUser(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 is the licence id. A Nothing element stays Nothing after this cast, as does
            ' a Nothing account at index 1, and both are passed on to the service unchanged.
            Dim LicenceId As String = CType(inValues(0),String)
            Dim UserDetails As UserAccountInfo = CType(inValues(1),UserAccountInfo)
            Dim partialFill As Boolean = CType(inValues(2),Boolean)
            ' The callback and asyncState here belong to InvokeAsync, not to the caller of
            ' AddNewUserAsync. InvokeAsync uses them to route completion back to OnEndAddNewUser.
            ' The caller's userState travels separately and reappears as e.UserState.
            Return Me.BeginAddNewUser(LicenceId, UserDetails, partialFill, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Runs once per AddNewUserAsync call, on whichever thread completes the operation, before
        ''' InvokeAsync posts the outcome to the caller's context.
        ''' </summary>
        Private Function OnEndAddNewUser(ByVal result As System.IAsyncResult) As Object()
            ' An exception from EndAddNewUser is not caught here. InvokeAsync catches it and
            ' passes it to the completed callback as e.Error, so it never reaches the code that
            ' called AddNewUserAsync.
            Dim retVal As LicenceInfo = Me.EndAddNewUser(result)
            ' Results(0) carries the LicenceInfo. The completed-args class receives this
            ' one-element array as e.Results.
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Runs on the context captured by AddNewUserAsync, so the handlers attached to
        ''' AddNewUserCompleted run there too.
        ''' </summary>
        Private Sub OnAddNewUserCompleted(ByVal state As Object)
            ' AddNewUserCompletedEvent is the hidden backing field that VB creates for the event.
            ' With no handler attached, the state is never cast and no args object is built. The
            ' outcome of the call, including any error, is then dropped without notice.
            If (Not (Me.AddNewUserCompletedEvent) Is Nothing) Then
                ' OnAddNewUserCompleted is only handed to InvokeAsync, which always passes
                ' InvokeAsyncCompletedEventArgs as the state, so this cast holds.
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                ' e.Results is the array returned by OnEndAddNewUser, and it is Nothing when the
                ' call failed. In that case e.Error holds the exception thrown by EndAddNewUser,
                ' so handlers must check Error before touching the result.
                RaiseEvent AddNewUserCompleted(Me, New AddNewUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload. It only forwards to the four-argument form below.
        ''' </summary>
        Public Sub AddNewUserAsync(ByVal LicenceId As String, ByVal UserDetails As UserAccountInfo, ByVal partialFill As Boolean)
            ' Passes Nothing as userState, so handlers cannot tell overlapping AddNewUser calls
            ' apart by e.UserState. Use the other overload when more than one may be in flight.
            Me.AddNewUserAsync(LicenceId, UserDetails, partialFill, Nothing)
        End Sub
        
        ''' <summary>
        ''' This method returns nothing, so the outcome of the call is reported only through
        ''' AddNewUserCompleted.
        ''' </summary>
        Public Sub AddNewUserAsync(ByVal LicenceId As String, ByVal UserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal userState As Object)
            ' The three delegates are created on first use and reused by later calls on this
            ' client. There is no lock. If two threads race, both assign equivalent delegates
            ' bound to the same method, so the later write does no harm.
            If (Me.onBeginAddNewUserDelegate Is Nothing) Then
                Me.onBeginAddNewUserDelegate = AddressOf Me.OnBeginAddNewUser
            End If
            If (Me.onEndAddNewUserDelegate Is Nothing) Then
                Me.onEndAddNewUserDelegate = AddressOf Me.OnEndAddNewUser
            End If
            If (Me.onAddNewUserCompletedDelegate Is Nothing) Then
                Me.onAddNewUserCompletedDelegate = AddressOf Me.OnAddNewUserCompleted
            End If
            ' InvokeAsync calls OnBeginAddNewUser right away with the array built here. When the
            ' reply or a failure arrives it calls OnEndAddNewUser. It then posts
            ' OnAddNewUserCompleted through the synchronization context that was current when this
            ' line ran. Started on a UI thread, the event fires on that UI thread; started on a
            ' thread with no context, it fires on a thread-pool thread. The order of elements in
            ' this array must match the indices read back in OnBeginAddNewUser.
            MyBase.InvokeAsync(Me.onBeginAddNewUserDelegate, New Object() {LicenceId, UserDetails, partialFill}, Me.onEndAddNewUserDelegate, Me.onAddNewUserCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Both UserAccountInfo arguments travel in the same request. Their order decides which one
        ''' the service treats as the existing account, and the compiler cannot check it.
        ''' </summary>
        Public Function ChangeUserAccount(ByVal LicenceId As String, ByVal existingUserDetails As UserAccountInfo, ByVal newUserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean) As LicenceInfo Implements PivotalLicensingWebService.ChangeUserAccount
            ' As with every blocking call here, a failure leaves the shared channel faulted for
            ' all other operations on this client too.
            Return MyBase.Channel.ChangeUserAccount(LicenceId, existingUserDetails, newUserDetails, partialFill, NonAdminCanUpdate)
        End Function
        
        ''' <summary>
        ''' Forwards all five values, together with callback and asyncState, to the channel
        ''' unchanged. OnBeginChangeUserAccount calls this method with InvokeAsync's callback when
        ''' the Async form is used.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginChangeUserAccount(ByVal LicenceId As String, ByVal existingUserDetails As UserAccountInfo, ByVal newUserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginChangeUserAccount
            Return MyBase.Channel.BeginChangeUserAccount(LicenceId, existingUserDetails, newUserDetails, partialFill, NonAdminCanUpdate, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The LicenceInfo returned here is what OnEndChangeUserAccount places in e.Results for the
        ''' Async form.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndChangeUserAccount(ByVal result As System.IAsyncResult) As LicenceInfo Implements PivotalLicensingWebService.EndChangeUserAccount
            Return MyBase.Channel.EndChangeUserAccount(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array built by ChangeUserAccountAsync and starts the call. Example:
        ''' ChangeUserAccountAsync(id, oldAcc, newAcc, True, False) builds {id, oldAcc, newAcc,
        ''' True, False}, so index 1 is oldAcc and index 4 is False.
        ''' </summary>
        Private Function OnBeginChangeUserAccount(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim existingUserDetails As UserAccountInfo = CType(inValues(1),UserAccountInfo)
            ' existingUserDetails and newUserDetails have the same type, and so do partialFill and
            ' NonAdminCanUpdate. Swapping indices here, or in the array built by
            ' ChangeUserAccountAsync, still compiles and still casts, and the service would
            ' receive the two accounts or the two flags reversed.
            Dim newUserDetails As UserAccountInfo = CType(inValues(2),UserAccountInfo)
            ' partialFill is read from index 3 and NonAdminCanUpdate from index 4, matching the
            ' parameter order of ChangeUserAccount.
            Dim partialFill As Boolean = CType(inValues(3),Boolean)
            Dim NonAdminCanUpdate As Boolean = CType(inValues(4),Boolean)
            Return Me.BeginChangeUserAccount(LicenceId, existingUserDetails, newUserDetails, partialFill, NonAdminCanUpdate, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the LicenceInfo reply as the single element of e.Results. An exception from
        ''' EndChangeUserAccount passes through to InvokeAsync, which reports it as e.Error.
        ''' </summary>
        Private Function OnEndChangeUserAccount(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LicenceInfo = Me.EndChangeUserAccount(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Copies Results, Error, Cancelled and UserState into ChangeUserAccountCompletedEventArgs
        ''' and raises the event once. It does none of this when no handler is subscribed.
        ''' </summary>
        Private Sub OnChangeUserAccountCompleted(ByVal state As Object)
            If (Not (Me.ChangeUserAccountCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent ChangeUserAccountCompleted(Me, New ChangeUserAccountCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Sub ChangeUserAccountAsync(ByVal LicenceId As String, ByVal existingUserDetails As UserAccountInfo, ByVal newUserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean)
            ' The default overload passes Nothing as userState, as in AddNewUserAsync.
            Me.ChangeUserAccountAsync(LicenceId, existingUserDetails, newUserDetails, partialFill, NonAdminCanUpdate, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the argument array in ChangeUserAccount's parameter order and hands it, with the
        ''' three delegates, to InvokeAsync.
        ''' </summary>
        Public Sub ChangeUserAccountAsync(ByVal LicenceId As String, ByVal existingUserDetails As UserAccountInfo, ByVal newUserDetails As UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean, ByVal userState As Object)
            If (Me.onBeginChangeUserAccountDelegate Is Nothing) Then
                Me.onBeginChangeUserAccountDelegate = AddressOf Me.OnBeginChangeUserAccount
            End If
            If (Me.onEndChangeUserAccountDelegate Is Nothing) Then
                Me.onEndChangeUserAccountDelegate = AddressOf Me.OnEndChangeUserAccount
            End If
            If (Me.onChangeUserAccountCompletedDelegate Is Nothing) Then
                Me.onChangeUserAccountCompletedDelegate = AddressOf Me.OnChangeUserAccountCompleted
            End If
            ' The order of this array is the contract with OnBeginChangeUserAccount: licence id,
            ' existing account, new account, partialFill, NonAdminCanUpdate.
            MyBase.InvokeAsync(Me.onBeginChangeUserAccountDelegate, New Object() {LicenceId, existingUserDetails, newUserDetails, partialFill, NonAdminCanUpdate}, Me.onEndChangeUserAccountDelegate, Me.onChangeUserAccountCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The password is sent like any other string parameter. How it is protected on the wire
        ''' depends entirely on the configured binding, not on this code.
        ''' </summary>
        Public Function VerifyUserAccount(ByVal Username As String, ByVal Password As String) As ResultObj Implements PivotalLicensingWebService.VerifyUserAccount
            ' The ResultObj reply is returned as is. Nothing here inspects it for success or
            ' failure.
            Return MyBase.Channel.VerifyUserAccount(Username, Password)
        End Function
        
        ''' <summary>
        ''' Begin form of VerifyUserAccount. The username, password, callback and asyncState go to
        ''' the channel without change.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginVerifyUserAccount(ByVal Username As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginVerifyUserAccount
            Return MyBase.Channel.BeginVerifyUserAccount(Username, Password, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the ResultObj for the given IAsyncResult, or rethrows the failure of the call
        ''' started by BeginVerifyUserAccount.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndVerifyUserAccount(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndVerifyUserAccount
            Return MyBase.Channel.EndVerifyUserAccount(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the two-element array built by VerifyUserAccountAsync. Example:
        ''' VerifyUserAccountAsync("a", "b") builds {"a", "b"}, so Username becomes "a" and Password
        ''' becomes "b".
        ''' </summary>
        Private Function OnBeginVerifyUserAccount(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim Username As String = CType(inValues(0),String)
            ' Index 1 is the password, and its order must match the array built in
            ' VerifyUserAccountAsync. Both values are strings, so a swap goes undetected.
            Dim Password As String = CType(inValues(1),String)
            ' As in the other OnBegin methods, the callback and state passed on here come from
            ' InvokeAsync.
            Return Me.BeginVerifyUserAccount(Username, Password, callback, asyncState)
        End Function
        
        Private Function OnEndVerifyUserAccount(ByVal result As System.IAsyncResult) As Object()
            ' ResultObj is the same reply type returned by the seat, sign-out and poll operations.
            Dim retVal As ResultObj = Me.EndVerifyUserAccount(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Casts the state that InvokeAsync posts and raises VerifyUserAccountCompleted, but only
        ''' when a handler is attached.
        ''' </summary>
        Private Sub OnVerifyUserAccountCompleted(ByVal state As Object)
            If (Not (Me.VerifyUserAccountCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent VerifyUserAccountCompleted(Me, New VerifyUserAccountCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub VerifyUserAccountAsync(ByVal Username As String, ByVal Password As String)
            Me.VerifyUserAccountAsync(Username, Password, Nothing)
        End Sub
        
        ''' <summary>
        ''' The password goes into the argument array as a plain string and stays there until
        ''' OnBeginVerifyUserAccount reads it back.
        ''' </summary>
        Public Sub VerifyUserAccountAsync(ByVal Username As String, ByVal Password As String, ByVal userState As Object)
            If (Me.onBeginVerifyUserAccountDelegate Is Nothing) Then
                Me.onBeginVerifyUserAccountDelegate = AddressOf Me.OnBeginVerifyUserAccount
            End If
            If (Me.onEndVerifyUserAccountDelegate Is Nothing) Then
                Me.onEndVerifyUserAccountDelegate = AddressOf Me.OnEndVerifyUserAccount
            End If
            If (Me.onVerifyUserAccountCompletedDelegate Is Nothing) Then
                Me.onVerifyUserAccountCompletedDelegate = AddressOf Me.OnVerifyUserAccountCompleted
            End If
            ' The array {Username, Password} has to keep this order to match the indices read in
            ' OnBeginVerifyUserAccount.
            MyBase.InvokeAsync(Me.onBeginVerifyUserAccountDelegate, New Object() {Username, Password}, Me.onEndVerifyUserAccountDelegate, Me.onVerifyUserAccountCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes only an email address and returns the service's LicenceInfoCollection as is. A
        ''' failure throws here rather than producing an empty collection.
        ''' </summary>
        Public Function Authenticate(ByVal emailAddress As String) As LicenceInfoCollection Implements PivotalLicensingWebService.Authenticate
            Return MyBase.Channel.Authenticate(emailAddress)
        End Function
        
        ''' <summary>
        ''' Begin form. The emailAddress, callback and asyncState go to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginAuthenticate(ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginAuthenticate
            Return MyBase.Channel.BeginAuthenticate(emailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the LicenceInfoCollection or rethrows the failure of the call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndAuthenticate(ByVal result As System.IAsyncResult) As LicenceInfoCollection Implements PivotalLicensingWebService.EndAuthenticate
            Return MyBase.Channel.EndAuthenticate(result)
        End Function
        
        Private Function OnBeginAuthenticate(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only one value is unpacked, so the array built in AuthenticateAsync must have
            ' exactly one element at index 0.
            Dim emailAddress As String = CType(inValues(0),String)
            Return Me.BeginAuthenticate(emailAddress, callback, asyncState)
        End Function
        
        Private Function OnEndAuthenticate(ByVal result As System.IAsyncResult) As Object()
            ' Unlike most operations here, the reply is a LicenceInfoCollection, so Results(0)
            ' holds the whole collection.
            Dim retVal As LicenceInfoCollection = Me.EndAuthenticate(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises AuthenticateCompleted with the collection in e.Results, but only when something
        ''' is subscribed.
        ''' </summary>
        Private Sub OnAuthenticateCompleted(ByVal state As Object)
            If (Not (Me.AuthenticateCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent AuthenticateCompleted(Me, New AuthenticateCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub AuthenticateAsync(ByVal emailAddress As String)
            Me.AuthenticateAsync(emailAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the one-element array {emailAddress} and starts the call through InvokeAsync with
        ''' the three Authenticate delegates.
        ''' </summary>
        Public Sub AuthenticateAsync(ByVal emailAddress As String, ByVal userState As Object)
            If (Me.onBeginAuthenticateDelegate Is Nothing) Then
                Me.onBeginAuthenticateDelegate = AddressOf Me.OnBeginAuthenticate
            End If
            If (Me.onEndAuthenticateDelegate Is Nothing) Then
                Me.onEndAuthenticateDelegate = AddressOf Me.OnEndAuthenticate
            End If
            If (Me.onAuthenticateCompletedDelegate Is Nothing) Then
                Me.onAuthenticateCompletedDelegate = AddressOf Me.OnAuthenticateCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginAuthenticateDelegate, New Object() {emailAddress}, Me.onEndAuthenticateDelegate, Me.onAuthenticateCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The five arguments identify licence, user, machine and library in that order. machineID
        ''' and machineName are separate strings, and nothing here checks that they belong together.
        ''' </summary>
        Public Function TakeASeat(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType) As ResultObj Implements PivotalLicensingWebService.TakeASeat
            ' Sends all five values in one request and returns the ResultObj reply unchanged.
            Return MyBase.Channel.TakeASeat(LicenceId, emailAddress, machineID, machineName, Library)
        End Function
        
        ''' <summary>
        ''' Begin form. The five values, callback and asyncState go to the channel in the same order
        ''' as TakeASeat.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginTakeASeat(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginTakeASeat
            Return MyBase.Channel.BeginTakeASeat(LicenceId, emailAddress, machineID, machineName, Library, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure of the call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndTakeASeat(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndTakeASeat
            Return MyBase.Channel.EndTakeASeat(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array built by TakeASeatAsync. Example: TakeASeatAsync(id, mail, mId, mName,
        ''' lib) builds {id, mail, mId, mName, lib}, and indices 0 through 4 map back to those
        ''' parameters in that order.
        ''' </summary>
        Private Function OnBeginTakeASeat(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Dim machineID As String = CType(inValues(2),String)
            Dim machineName As String = CType(inValues(3),String)
            ' The indices must match the array in TakeASeatAsync. The first four values are all
            ' strings, so a misplaced one passes its cast and reaches the service unnoticed.
            Dim Library As LibraryType = CType(inValues(4),LibraryType)
            Return Me.BeginTakeASeat(LicenceId, emailAddress, machineID, machineName, Library, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj reply as the only element of e.Results.
        ''' </summary>
        Private Function OnEndTakeASeat(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndTakeASeat(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds TakeASeatCompletedEventArgs from the posted state and raises the event, skipping
        ''' both when no handler is attached.
        ''' </summary>
        Private Sub OnTakeASeatCompleted(ByVal state As Object)
            If (Not (Me.TakeASeatCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent TakeASeatCompleted(Me, New TakeASeatCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub TakeASeatAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType)
            Me.TakeASeatAsync(LicenceId, emailAddress, machineID, machineName, Library, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the argument array in TakeASeat's parameter order and starts the call. The result
        ''' arrives through TakeASeatCompleted.
        ''' </summary>
        Public Sub TakeASeatAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal userState As Object)
            If (Me.onBeginTakeASeatDelegate Is Nothing) Then
                Me.onBeginTakeASeatDelegate = AddressOf Me.OnBeginTakeASeat
            End If
            If (Me.onEndTakeASeatDelegate Is Nothing) Then
                Me.onEndTakeASeatDelegate = AddressOf Me.OnEndTakeASeat
            End If
            If (Me.onTakeASeatCompletedDelegate Is Nothing) Then
                Me.onTakeASeatCompletedDelegate = AddressOf Me.OnTakeASeatCompleted
            End If
            ' Library is boxed into the Object array here and unboxed again at index 4 in
            ' OnBeginTakeASeat.
            MyBase.InvokeAsync(Me.onBeginTakeASeatDelegate, New Object() {LicenceId, emailAddress, machineID, machineName, Library}, Me.onEndTakeASeatDelegate, Me.onTakeASeatCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments as TakeASeat, with ClientVersion appended last. The two are
        ''' separate contract operations, each with its own delegates, event and reply.
        ''' </summary>
        Public Function TakeASeat2(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal ClientVersion As String) As ResultObj Implements PivotalLicensingWebService.TakeASeat2
            ' Returns the ResultObj reply unchanged. ClientVersion is sent as a plain string, and
            ' nothing here checks its format.
            Return MyBase.Channel.TakeASeat2(LicenceId, emailAddress, machineID, machineName, Library, ClientVersion)
        End Function
        
        ''' <summary>
        ''' Begin form. The six values, callback and asyncState go to the channel in TakeASeat2's
        ''' order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginTakeASeat2(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal ClientVersion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginTakeASeat2
            Return MyBase.Channel.BeginTakeASeat2(LicenceId, emailAddress, machineID, machineName, Library, ClientVersion, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It rethrows the failure of the call or returns its ResultObj.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndTakeASeat2(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndTakeASeat2
            Return MyBase.Channel.EndTakeASeat2(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the six-element array built by TakeASeat2Async. Indices 0 to 4 match
        ''' OnBeginTakeASeat exactly; only index 5 is new.
        ''' </summary>
        Private Function OnBeginTakeASeat2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Dim machineID As String = CType(inValues(2),String)
            Dim machineName As String = CType(inValues(3),String)
            Dim Library As LibraryType = CType(inValues(4),LibraryType)
            ' ClientVersion sits at index 5, after Library. Inserting a new argument elsewhere
            ' would shift every index after it in both this method and TakeASeat2Async.
            Dim ClientVersion As String = CType(inValues(5),String)
            Return Me.BeginTakeASeat2(LicenceId, emailAddress, machineID, machineName, Library, ClientVersion, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj reply as the only element of e.Results.
        ''' </summary>
        Private Function OnEndTakeASeat2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndTakeASeat2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises TakeASeat2Completed from the posted state when a handler is attached, and
        ''' otherwise does nothing.
        ''' </summary>
        Private Sub OnTakeASeat2Completed(ByVal state As Object)
            If (Not (Me.TakeASeat2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent TakeASeat2Completed(Me, New TakeASeat2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub TakeASeat2Async(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal ClientVersion As String)
            Me.TakeASeat2Async(LicenceId, emailAddress, machineID, machineName, Library, ClientVersion, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the six-element array and starts the call with the TakeASeat2 delegates, never
        ''' the TakeASeat ones.
        ''' </summary>
        Public Sub TakeASeat2Async(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As LibraryType, ByVal ClientVersion As String, ByVal userState As Object)
            If (Me.onBeginTakeASeat2Delegate Is Nothing) Then
                Me.onBeginTakeASeat2Delegate = AddressOf Me.OnBeginTakeASeat2
            End If
            If (Me.onEndTakeASeat2Delegate Is Nothing) Then
                Me.onEndTakeASeat2Delegate = AddressOf Me.OnEndTakeASeat2
            End If
            If (Me.onTakeASeat2CompletedDelegate Is Nothing) Then
                Me.onTakeASeat2CompletedDelegate = AddressOf Me.OnTakeASeat2Completed
            End If
            ' The order of this array must match OnBeginTakeASeat2: the five seat values, then
            ' ClientVersion.
            MyBase.InvokeAsync(Me.onBeginTakeASeat2Delegate, New Object() {LicenceId, emailAddress, machineID, machineName, Library, ClientVersion}, Me.onEndTakeASeat2Delegate, Me.onTakeASeat2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Every library in the array is passed in one request rather than one call per library.
        ''' </summary>
        Public Function GiveUpSeats(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As LibraryType) As ResultObj Implements PivotalLicensingWebService.GiveUpSeats
            ' The Libraries array goes to the service as given. Nothing here checks it for
            ' Nothing, duplicates or emptiness.
            Return MyBase.Channel.GiveUpSeats(LicenceId, emailAddress, machineID, Libraries)
        End Function
        
        ''' <summary>
        ''' Begin form. The array reference is passed on together with callback and asyncState.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGiveUpSeats(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As LibraryType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginGiveUpSeats
            Return MyBase.Channel.BeginGiveUpSeats(LicenceId, emailAddress, machineID, Libraries, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj covering the whole batch, or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGiveUpSeats(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndGiveUpSeats
            Return MyBase.Channel.EndGiveUpSeats(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the four-element array built by GiveUpSeatsAsync. The first three elements are
        ''' strings in licence, email, machine order.
        ''' </summary>
        Private Function OnBeginGiveUpSeats(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Dim machineID As String = CType(inValues(2),String)
            ' Index 3 must hold the LibraryType array placed there by GiveUpSeatsAsync. Any other
            ' element type fails this cast at run time, inside InvokeAsync.
            Dim Libraries() As LibraryType = CType(inValues(3),LibraryType())
            Return Me.BeginGiveUpSeats(LicenceId, emailAddress, machineID, Libraries, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single ResultObj for the batch as the only element of e.Results.
        ''' </summary>
        Private Function OnEndGiveUpSeats(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndGiveUpSeats(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GiveUpSeatsCompleted with the batch result when a handler is attached; with none,
        ''' the outcome is discarded.
        ''' </summary>
        Private Sub OnGiveUpSeatsCompleted(ByVal state As Object)
            If (Not (Me.GiveUpSeatsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GiveUpSeatsCompleted(Me, New GiveUpSeatsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub GiveUpSeatsAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As LibraryType)
            Me.GiveUpSeatsAsync(LicenceId, emailAddress, machineID, Libraries, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the four-element array and starts the call. The result arrives through
        ''' GiveUpSeatsCompleted.
        ''' </summary>
        Public Sub GiveUpSeatsAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As LibraryType, ByVal userState As Object)
            If (Me.onBeginGiveUpSeatsDelegate Is Nothing) Then
                Me.onBeginGiveUpSeatsDelegate = AddressOf Me.OnBeginGiveUpSeats
            End If
            If (Me.onEndGiveUpSeatsDelegate Is Nothing) Then
                Me.onEndGiveUpSeatsDelegate = AddressOf Me.OnEndGiveUpSeats
            End If
            If (Me.onGiveUpSeatsCompletedDelegate Is Nothing) Then
                Me.onGiveUpSeatsCompletedDelegate = AddressOf Me.OnGiveUpSeatsCompleted
            End If
            ' Libraries sits at index 3 as one element and is not spread into the outer array.
            ' That is what lets OnBeginGiveUpSeats cast it back to LibraryType().
            MyBase.InvokeAsync(Me.onBeginGiveUpSeatsDelegate, New Object() {LicenceId, emailAddress, machineID, Libraries}, Me.onEndGiveUpSeatsDelegate, Me.onGiveUpSeatsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Unlike GiveUpSeats, no library is named; only licence, user and machine are sent.
        ''' </summary>
        Public Function SignOut(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String) As ResultObj Implements PivotalLicensingWebService.SignOut
            ' Three strings and no library: the service receives the licence id, email and machine
            ' id only, and the ResultObj reply is returned unchanged.
            Return MyBase.Channel.SignOut(LicenceId, emailAddress, machineID)
        End Function
        
        ''' <summary>
        ''' Begin form. The three strings, callback and asyncState pass to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSignOut(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginSignOut
            Return MyBase.Channel.BeginSignOut(LicenceId, emailAddress, machineID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSignOut(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndSignOut
            Return MyBase.Channel.EndSignOut(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the three-element array built by SignOutAsync. All three values are strings, so
        ''' only these indices keep their order right.
        ''' </summary>
        Private Function OnBeginSignOut(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Dim machineID As String = CType(inValues(2),String)
            Return Me.BeginSignOut(LicenceId, emailAddress, machineID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj reply as the only element of e.Results.
        ''' </summary>
        Private Function OnEndSignOut(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndSignOut(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises SignOutCompleted from the posted state, or does nothing when no handler is
        ''' subscribed.
        ''' </summary>
        Private Sub OnSignOutCompleted(ByVal state As Object)
            If (Not (Me.SignOutCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent SignOutCompleted(Me, New SignOutCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub SignOutAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String)
            Me.SignOutAsync(LicenceId, emailAddress, machineID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceId, emailAddress, machineID} and starts the call through InvokeAsync.
        ''' </summary>
        Public Sub SignOutAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal userState As Object)
            If (Me.onBeginSignOutDelegate Is Nothing) Then
                Me.onBeginSignOutDelegate = AddressOf Me.OnBeginSignOut
            End If
            If (Me.onEndSignOutDelegate Is Nothing) Then
                Me.onEndSignOutDelegate = AddressOf Me.OnEndSignOut
            End If
            If (Me.onSignOutCompletedDelegate Is Nothing) Then
                Me.onSignOutCompletedDelegate = AddressOf Me.OnSignOutCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginSignOutDelegate, New Object() {LicenceId, emailAddress, machineID}, Me.onEndSignOutDelegate, Me.onSignOutCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The argument order differs from TakeASeat: Library comes before emailAddress and
        ''' machineID.
        ''' </summary>
        Public Function PollLicense(ByVal LicenceId As String, ByVal Library As LibraryType, ByVal emailAddress As String, ByVal machineID As String) As ResultObj Implements PivotalLicensingWebService.PollLicense
            ' Returns the ResultObj reply unchanged. Each call is one separate request, and
            ' nothing here repeats it.
            Return MyBase.Channel.PollLicense(LicenceId, Library, emailAddress, machineID)
        End Function
        
        ''' <summary>
        ''' Begin form. The arguments pass to the channel in PollLicense's own order, with Library
        ''' second.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPollLicense(ByVal LicenceId As String, ByVal Library As LibraryType, ByVal emailAddress As String, ByVal machineID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginPollLicense
            Return MyBase.Channel.BeginPollLicense(LicenceId, Library, emailAddress, machineID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPollLicense(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndPollLicense
            Return MyBase.Channel.EndPollLicense(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array built by PollLicenseAsync. Example: PollLicenseAsync(id, lib, mail,
        ''' mId) builds {id, lib, mail, mId}, so index 1 is lib and index 3 is mId.
        ''' </summary>
        Private Function OnBeginPollLicense(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            ' Library is read from index 1 here, while TakeASeat and TakeASeat2 carry it at index
            ' 4. Code copied between these operations has to keep each one's own order.
            Dim Library As LibraryType = CType(inValues(1),LibraryType)
            Dim emailAddress As String = CType(inValues(2),String)
            Dim machineID As String = CType(inValues(3),String)
            Return Me.BeginPollLicense(LicenceId, Library, emailAddress, machineID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj reply as the only element of e.Results.
        ''' </summary>
        Private Function OnEndPollLicense(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndPollLicense(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' With no handler attached, a poll's reply is discarded, including any error.
        ''' </summary>
        Private Sub OnPollLicenseCompleted(ByVal state As Object)
            If (Not (Me.PollLicenseCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent PollLicenseCompleted(Me, New PollLicenseCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub PollLicenseAsync(ByVal LicenceId As String, ByVal Library As LibraryType, ByVal emailAddress As String, ByVal machineID As String)
            Me.PollLicenseAsync(LicenceId, Library, emailAddress, machineID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the array with Library second, matching the indices in OnBeginPollLicense, and
        ''' starts the call.
        ''' </summary>
        Public Sub PollLicenseAsync(ByVal LicenceId As String, ByVal Library As LibraryType, ByVal emailAddress As String, ByVal machineID As String, ByVal userState As Object)
            If (Me.onBeginPollLicenseDelegate Is Nothing) Then
                Me.onBeginPollLicenseDelegate = AddressOf Me.OnBeginPollLicense
            End If
            If (Me.onEndPollLicenseDelegate Is Nothing) Then
                Me.onEndPollLicenseDelegate = AddressOf Me.OnEndPollLicense
            End If
            If (Me.onPollLicenseCompletedDelegate Is Nothing) Then
                Me.onPollLicenseCompletedDelegate = AddressOf Me.OnPollLicenseCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginPollLicenseDelegate, New Object() {LicenceId, Library, emailAddress, machineID}, Me.onEndPollLicenseDelegate, Me.onPollLicenseCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Keyed by licence only. GetLibrariesForUser returns the same collection type but also
        ''' takes an email address.
        ''' </summary>
        Public Function GetLibraryInfo(ByVal LicenceID As String, ByVal partialFill As Boolean) As LibraryInfoCollection Implements PivotalLicensingWebService.GetLibraryInfo
            ' Returns the LibraryInfoCollection as is. partialFill is sent to the service and is
            ' not interpreted here.
            Return MyBase.Channel.GetLibraryInfo(LicenceID, partialFill)
        End Function
        
        ''' <summary>
        ''' Begin form. The licence id and partialFill pass to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetLibraryInfo(ByVal LicenceID As String, ByVal partialFill As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginGetLibraryInfo
            Return MyBase.Channel.BeginGetLibraryInfo(LicenceID, partialFill, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the LibraryInfoCollection or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetLibraryInfo(ByVal result As System.IAsyncResult) As LibraryInfoCollection Implements PivotalLicensingWebService.EndGetLibraryInfo
            Return MyBase.Channel.EndGetLibraryInfo(result)
        End Function
        
        ''' <summary>
        ''' Unpacks {LicenceID, partialFill} built by GetLibraryInfoAsync: a string at index 0 and a
        ''' boxed Boolean at index 1.
        ''' </summary>
        Private Function OnBeginGetLibraryInfo(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceID As String = CType(inValues(0),String)
            Dim partialFill As Boolean = CType(inValues(1),Boolean)
            Return Me.BeginGetLibraryInfo(LicenceID, partialFill, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the collection as the only element of e.Results.
        ''' </summary>
        Private Function OnEndGetLibraryInfo(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LibraryInfoCollection = Me.EndGetLibraryInfo(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetLibraryInfoCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnGetLibraryInfoCompleted(ByVal state As Object)
            If (Not (Me.GetLibraryInfoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetLibraryInfoCompleted(Me, New GetLibraryInfoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub GetLibraryInfoAsync(ByVal LicenceID As String, ByVal partialFill As Boolean)
            Me.GetLibraryInfoAsync(LicenceID, partialFill, Nothing)
        End Sub
        
        ''' <summary>
        ''' Boxes partialFill into the argument array and starts the call through InvokeAsync.
        ''' </summary>
        Public Sub GetLibraryInfoAsync(ByVal LicenceID As String, ByVal partialFill As Boolean, ByVal userState As Object)
            If (Me.onBeginGetLibraryInfoDelegate Is Nothing) Then
                Me.onBeginGetLibraryInfoDelegate = AddressOf Me.OnBeginGetLibraryInfo
            End If
            If (Me.onEndGetLibraryInfoDelegate Is Nothing) Then
                Me.onEndGetLibraryInfoDelegate = AddressOf Me.OnEndGetLibraryInfo
            End If
            If (Me.onGetLibraryInfoCompletedDelegate Is Nothing) Then
                Me.onGetLibraryInfoCompletedDelegate = AddressOf Me.OnGetLibraryInfoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetLibraryInfoDelegate, New Object() {LicenceID, partialFill}, Me.onEndGetLibraryInfoDelegate, Me.onGetLibraryInfoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Same reply type as GetLibraryInfo. The extra emailAddress argument comes second, after
        ''' LicenceID.
        ''' </summary>
        Public Function GetLibrariesForUser(ByVal LicenceID As String, ByVal emailAddress As String) As LibraryInfoCollection Implements PivotalLicensingWebService.GetLibrariesForUser
            ' Returns the LibraryInfoCollection for the given licence and email pair as is.
            Return MyBase.Channel.GetLibrariesForUser(LicenceID, emailAddress)
        End Function
        
        ''' <summary>
        ''' Begin form. The two strings pass to the channel in licence, email order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetLibrariesForUser(ByVal LicenceID As String, ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginGetLibrariesForUser
            Return MyBase.Channel.BeginGetLibrariesForUser(LicenceID, emailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the collection or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetLibrariesForUser(ByVal result As System.IAsyncResult) As LibraryInfoCollection Implements PivotalLicensingWebService.EndGetLibrariesForUser
            Return MyBase.Channel.EndGetLibrariesForUser(result)
        End Function
        
        ''' <summary>
        ''' Unpacks two strings from the array built by GetLibrariesForUserAsync. A swap in that
        ''' array would pass both casts unnoticed.
        ''' </summary>
        Private Function OnBeginGetLibrariesForUser(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceID As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Return Me.BeginGetLibrariesForUser(LicenceID, emailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the collection as the only element of e.Results.
        ''' </summary>
        Private Function OnEndGetLibrariesForUser(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LibraryInfoCollection = Me.EndGetLibrariesForUser(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetLibrariesForUserCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnGetLibrariesForUserCompleted(ByVal state As Object)
            If (Not (Me.GetLibrariesForUserCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetLibrariesForUserCompleted(Me, New GetLibrariesForUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub GetLibrariesForUserAsync(ByVal LicenceID As String, ByVal emailAddress As String)
            Me.GetLibrariesForUserAsync(LicenceID, emailAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceID, emailAddress} and starts the call with the GetLibrariesForUser
        ''' delegates.
        ''' </summary>
        Public Sub GetLibrariesForUserAsync(ByVal LicenceID As String, ByVal emailAddress As String, ByVal userState As Object)
            If (Me.onBeginGetLibrariesForUserDelegate Is Nothing) Then
                Me.onBeginGetLibrariesForUserDelegate = AddressOf Me.OnBeginGetLibrariesForUser
            End If
            If (Me.onEndGetLibrariesForUserDelegate Is Nothing) Then
                Me.onEndGetLibrariesForUserDelegate = AddressOf Me.OnEndGetLibrariesForUser
            End If
            If (Me.onGetLibrariesForUserCompletedDelegate Is Nothing) Then
                Me.onGetLibrariesForUserCompletedDelegate = AddressOf Me.OnGetLibrariesForUserCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetLibrariesForUserDelegate, New Object() {LicenceID, emailAddress}, Me.onEndGetLibrariesForUserDelegate, Me.onGetLibrariesForUserCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns a plain array rather than a collection class, which is why
        ''' OnEndGetUserAccountsLinkedToLicence wraps it as a single element.
        ''' </summary>
        Public Function GetUserAccountsLinkedToLicence(ByVal LicenceId As String) As UserAccountInfo() Implements PivotalLicensingWebService.GetUserAccountsLinkedToLicence
            ' Returns the array from the service as is. A failure throws here rather than
            ' returning an empty array.
            Return MyBase.Channel.GetUserAccountsLinkedToLicence(LicenceId)
        End Function
        
        ''' <summary>
        ''' Begin form. Only the licence id, callback and asyncState are passed on.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetUserAccountsLinkedToLicence(ByVal LicenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginGetUserAccountsLinkedToLicence
            Return MyBase.Channel.BeginGetUserAccountsLinkedToLicence(LicenceId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the UserAccountInfo array or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetUserAccountsLinkedToLicence(ByVal result As System.IAsyncResult) As UserAccountInfo() Implements PivotalLicensingWebService.EndGetUserAccountsLinkedToLicence
            Return MyBase.Channel.EndGetUserAccountsLinkedToLicence(result)
        End Function
        
        ''' <summary>
        ''' Reads the single licence id from index 0 of the array built by
        ''' GetUserAccountsLinkedToLicenceAsync.
        ''' </summary>
        Private Function OnBeginGetUserAccountsLinkedToLicence(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Return Me.BeginGetUserAccountsLinkedToLicence(LicenceId, callback, asyncState)
        End Function
        
        Private Function OnEndGetUserAccountsLinkedToLicence(ByVal result As System.IAsyncResult) As Object()
            ' retVal is itself an array, but the initializer stores it as a single element.
            ' Results therefore has length 1, and Results(0) is the whole UserAccountInfo array,
            ' not its first account.
            Dim retVal() As UserAccountInfo = Me.EndGetUserAccountsLinkedToLicence(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetUserAccountsLinkedToLicenceCompleted from the posted state when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnGetUserAccountsLinkedToLicenceCompleted(ByVal state As Object)
            If (Not (Me.GetUserAccountsLinkedToLicenceCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetUserAccountsLinkedToLicenceCompleted(Me, New GetUserAccountsLinkedToLicenceCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub GetUserAccountsLinkedToLicenceAsync(ByVal LicenceId As String)
            Me.GetUserAccountsLinkedToLicenceAsync(LicenceId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the one-element array {LicenceId} and starts the call.
        ''' </summary>
        Public Sub GetUserAccountsLinkedToLicenceAsync(ByVal LicenceId As String, ByVal userState As Object)
            If (Me.onBeginGetUserAccountsLinkedToLicenceDelegate Is Nothing) Then
                Me.onBeginGetUserAccountsLinkedToLicenceDelegate = AddressOf Me.OnBeginGetUserAccountsLinkedToLicence
            End If
            If (Me.onEndGetUserAccountsLinkedToLicenceDelegate Is Nothing) Then
                Me.onEndGetUserAccountsLinkedToLicenceDelegate = AddressOf Me.OnEndGetUserAccountsLinkedToLicence
            End If
            If (Me.onGetUserAccountsLinkedToLicenceCompletedDelegate Is Nothing) Then
                Me.onGetUserAccountsLinkedToLicenceCompletedDelegate = AddressOf Me.OnGetUserAccountsLinkedToLicenceCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetUserAccountsLinkedToLicenceDelegate, New Object() {LicenceId}, Me.onEndGetUserAccountsLinkedToLicenceDelegate, Me.onGetUserAccountsLinkedToLicenceCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the same LicenceInfo type as AddNewUser and ChangeUserAccount, but takes an
        ''' email address instead of account details.
        ''' </summary>
        Public Function ReturnAllLicenceInfo(ByVal LicenceId As String, ByVal EmailAddress As String) As LicenceInfo Implements PivotalLicensingWebService.ReturnAllLicenceInfo
            ' Returns the LicenceInfo reply as is.
            Return MyBase.Channel.ReturnAllLicenceInfo(LicenceId, EmailAddress)
        End Function
        
        ''' <summary>
        ''' Begin form. The licence id and email pass to the channel in that order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginReturnAllLicenceInfo(ByVal LicenceId As String, ByVal EmailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginReturnAllLicenceInfo
            Return MyBase.Channel.BeginReturnAllLicenceInfo(LicenceId, EmailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the LicenceInfo or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndReturnAllLicenceInfo(ByVal result As System.IAsyncResult) As LicenceInfo Implements PivotalLicensingWebService.EndReturnAllLicenceInfo
            Return MyBase.Channel.EndReturnAllLicenceInfo(result)
        End Function
        
        ''' <summary>
        ''' Unpacks two strings from the array built by ReturnAllLicenceInfoAsync: the licence id at
        ''' index 0 and the email at index 1.
        ''' </summary>
        Private Function OnBeginReturnAllLicenceInfo(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim EmailAddress As String = CType(inValues(1),String)
            Return Me.BeginReturnAllLicenceInfo(LicenceId, EmailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the LicenceInfo as the only element of e.Results.
        ''' </summary>
        Private Function OnEndReturnAllLicenceInfo(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LicenceInfo = Me.EndReturnAllLicenceInfo(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises ReturnAllLicenceInfoCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnReturnAllLicenceInfoCompleted(ByVal state As Object)
            If (Not (Me.ReturnAllLicenceInfoCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent ReturnAllLicenceInfoCompleted(Me, New ReturnAllLicenceInfoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub ReturnAllLicenceInfoAsync(ByVal LicenceId As String, ByVal EmailAddress As String)
            Me.ReturnAllLicenceInfoAsync(LicenceId, EmailAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceId, EmailAddress} and starts the call.
        ''' </summary>
        Public Sub ReturnAllLicenceInfoAsync(ByVal LicenceId As String, ByVal EmailAddress As String, ByVal userState As Object)
            If (Me.onBeginReturnAllLicenceInfoDelegate Is Nothing) Then
                Me.onBeginReturnAllLicenceInfoDelegate = AddressOf Me.OnBeginReturnAllLicenceInfo
            End If
            If (Me.onEndReturnAllLicenceInfoDelegate Is Nothing) Then
                Me.onEndReturnAllLicenceInfoDelegate = AddressOf Me.OnEndReturnAllLicenceInfo
            End If
            If (Me.onReturnAllLicenceInfoCompletedDelegate Is Nothing) Then
                Me.onReturnAllLicenceInfoCompletedDelegate = AddressOf Me.OnReturnAllLicenceInfoCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginReturnAllLicenceInfoDelegate, New Object() {LicenceId, EmailAddress}, Me.onEndReturnAllLicenceInfoDelegate, Me.onReturnAllLicenceInfoCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same licence id and email address pair as ReturnAllLicenceInfo, but replies
        ''' with a ResultObj.
        ''' </summary>
        Public Function DeleteRegistration(ByVal LicenceId As String, ByVal emailAddress As String) As ResultObj Implements PivotalLicensingWebService.DeleteRegistration
            ' Returns the ResultObj reply as is, leaving its inspection to the caller.
            Return MyBase.Channel.DeleteRegistration(LicenceId, emailAddress)
        End Function
        
        ''' <summary>
        ''' Begin form. The licence id and email pass to the channel in that order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDeleteRegistration(ByVal LicenceId As String, ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginDeleteRegistration
            Return MyBase.Channel.BeginDeleteRegistration(LicenceId, emailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDeleteRegistration(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndDeleteRegistration
            Return MyBase.Channel.EndDeleteRegistration(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the same two-string layout as OnBeginReturnAllLicenceInfo.
        ''' </summary>
        Private Function OnBeginDeleteRegistration(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Dim emailAddress As String = CType(inValues(1),String)
            Return Me.BeginDeleteRegistration(LicenceId, emailAddress, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj as the only element of e.Results.
        ''' </summary>
        Private Function OnEndDeleteRegistration(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndDeleteRegistration(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises DeleteRegistrationCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnDeleteRegistrationCompleted(ByVal state As Object)
            If (Not (Me.DeleteRegistrationCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent DeleteRegistrationCompleted(Me, New DeleteRegistrationCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub DeleteRegistrationAsync(ByVal LicenceId As String, ByVal emailAddress As String)
            Me.DeleteRegistrationAsync(LicenceId, emailAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceId, emailAddress} and starts the call.
        ''' </summary>
        Public Sub DeleteRegistrationAsync(ByVal LicenceId As String, ByVal emailAddress As String, ByVal userState As Object)
            If (Me.onBeginDeleteRegistrationDelegate Is Nothing) Then
                Me.onBeginDeleteRegistrationDelegate = AddressOf Me.OnBeginDeleteRegistration
            End If
            If (Me.onEndDeleteRegistrationDelegate Is Nothing) Then
                Me.onEndDeleteRegistrationDelegate = AddressOf Me.OnEndDeleteRegistration
            End If
            If (Me.onDeleteRegistrationCompletedDelegate Is Nothing) Then
                Me.onDeleteRegistrationCompletedDelegate = AddressOf Me.OnDeleteRegistrationCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginDeleteRegistrationDelegate, New Object() {LicenceId, emailAddress}, Me.onEndDeleteRegistrationDelegate, Me.onDeleteRegistrationCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Only a licence id and a flag are sent; no user is named in this request.
        ''' </summary>
        Public Function SetAdminSettings(ByVal LicenceId As String, ByVal isAdmin As Boolean) As ResultObj Implements PivotalLicensingWebService.SetAdminSettings
            ' Returns the ResultObj reply as is.
            Return MyBase.Channel.SetAdminSettings(LicenceId, isAdmin)
        End Function
        
        ''' <summary>
        ''' Begin form. The licence id and flag pass to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSetAdminSettings(ByVal LicenceId As String, ByVal isAdmin As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginSetAdminSettings
            Return MyBase.Channel.BeginSetAdminSettings(LicenceId, isAdmin, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSetAdminSettings(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndSetAdminSettings
            Return MyBase.Channel.EndSetAdminSettings(result)
        End Function
        
        ''' <summary>
        ''' Unpacks {LicenceId, isAdmin} built by SetAdminSettingsAsync and starts the call.
        ''' </summary>
        Private Function OnBeginSetAdminSettings(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            ' isAdmin is unboxed from index 1, and the cast throws if anything other than a
            ' Boolean was placed there.
            Dim isAdmin As Boolean = CType(inValues(1),Boolean)
            Return Me.BeginSetAdminSettings(LicenceId, isAdmin, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj as the only element of e.Results.
        ''' </summary>
        Private Function OnEndSetAdminSettings(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndSetAdminSettings(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises SetAdminSettingsCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnSetAdminSettingsCompleted(ByVal state As Object)
            If (Not (Me.SetAdminSettingsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent SetAdminSettingsCompleted(Me, New SetAdminSettingsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub SetAdminSettingsAsync(ByVal LicenceId As String, ByVal isAdmin As Boolean)
            Me.SetAdminSettingsAsync(LicenceId, isAdmin, Nothing)
        End Sub
        
        ''' <summary>
        ''' Boxes isAdmin into the argument array at index 1 and starts the call.
        ''' </summary>
        Public Sub SetAdminSettingsAsync(ByVal LicenceId As String, ByVal isAdmin As Boolean, ByVal userState As Object)
            If (Me.onBeginSetAdminSettingsDelegate Is Nothing) Then
                Me.onBeginSetAdminSettingsDelegate = AddressOf Me.OnBeginSetAdminSettings
            End If
            If (Me.onEndSetAdminSettingsDelegate Is Nothing) Then
                Me.onEndSetAdminSettingsDelegate = AddressOf Me.OnEndSetAdminSettings
            End If
            If (Me.onSetAdminSettingsCompletedDelegate Is Nothing) Then
                Me.onSetAdminSettingsCompletedDelegate = AddressOf Me.OnSetAdminSettingsCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginSetAdminSettingsDelegate, New Object() {LicenceId, isAdmin}, Me.onEndSetAdminSettingsDelegate, Me.onSetAdminSettingsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' A Dictionary cannot hold duplicate keys, so each key appears at most once in the
        ''' request. All entries go to the service in the one call.
        ''' </summary>
        Public Function AlterAllPermissionsForALicence(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer)) As ResultObj Implements PivotalLicensingWebService.AlterAllPermissionsForALicence
            ' The dictionary reference is handed to the channel and serialized into the request.
            ' The ResultObj reply is returned as is.
            Return MyBase.Channel.AlterAllPermissionsForALicence(LicenceId, UpdatePermission)
        End Function
        
        ''' <summary>
        ''' Begin form. The licence id, dictionary, callback and asyncState are passed on.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginAlterAllPermissionsForALicence(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginAlterAllPermissionsForALicence
            Return MyBase.Channel.BeginAlterAllPermissionsForALicence(LicenceId, UpdatePermission, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the ResultObj or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndAlterAllPermissionsForALicence(ByVal result As System.IAsyncResult) As ResultObj Implements PivotalLicensingWebService.EndAlterAllPermissionsForALicence
            Return MyBase.Channel.EndAlterAllPermissionsForALicence(result)
        End Function
        
        ''' <summary>
        ''' Unpacks {LicenceId, UpdatePermission} built by AlterAllPermissionsForALicenceAsync and
        ''' starts the call.
        ''' </summary>
        Private Function OnBeginAlterAllPermissionsForALicence(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            ' The cast needs exactly Dictionary(Of String, Integer). Another IDictionary
            ' implementation placed in the array would fail here, inside InvokeAsync, rather than
            ' at the call site.
            Dim UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer) = CType(inValues(1),System.Collections.Generic.Dictionary(Of String, Integer))
            Return Me.BeginAlterAllPermissionsForALicence(LicenceId, UpdatePermission, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ResultObj as the only element of e.Results.
        ''' </summary>
        Private Function OnEndAlterAllPermissionsForALicence(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ResultObj = Me.EndAlterAllPermissionsForALicence(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises AlterAllPermissionsForALicenceCompleted from the posted state when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnAlterAllPermissionsForALicenceCompleted(ByVal state As Object)
            If (Not (Me.AlterAllPermissionsForALicenceCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent AlterAllPermissionsForALicenceCompleted(Me, New AlterAllPermissionsForALicenceCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub AlterAllPermissionsForALicenceAsync(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer))
            Me.AlterAllPermissionsForALicenceAsync(LicenceId, UpdatePermission, Nothing)
        End Sub
        
        ''' <summary>
        ''' The parameter is already typed as Dictionary(Of String, Integer), so the cast in
        ''' OnBeginAlterAllPermissionsForALicence succeeds for any value passed here, Nothing
        ''' included.
        ''' </summary>
        Public Sub AlterAllPermissionsForALicenceAsync(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer), ByVal userState As Object)
            If (Me.onBeginAlterAllPermissionsForALicenceDelegate Is Nothing) Then
                Me.onBeginAlterAllPermissionsForALicenceDelegate = AddressOf Me.OnBeginAlterAllPermissionsForALicence
            End If
            If (Me.onEndAlterAllPermissionsForALicenceDelegate Is Nothing) Then
                Me.onEndAlterAllPermissionsForALicenceDelegate = AddressOf Me.OnEndAlterAllPermissionsForALicence
            End If
            If (Me.onAlterAllPermissionsForALicenceCompletedDelegate Is Nothing) Then
                Me.onAlterAllPermissionsForALicenceCompletedDelegate = AddressOf Me.OnAlterAllPermissionsForALicenceCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginAlterAllPermissionsForALicenceDelegate, New Object() {LicenceId, UpdatePermission}, Me.onEndAlterAllPermissionsForALicenceDelegate, Me.onAlterAllPermissionsForALicenceCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The Boolean reply comes back directly from the blocking call. In the Async form it
        ''' arrives boxed in e.Results instead.
        ''' </summary>
        Public Function CheckLicenceType(ByVal LicenceId As String) As Boolean Implements PivotalLicensingWebService.CheckLicenceType
            ' Returns the Boolean reply directly; nothing here interprets what True or False
            ' means.
            Return MyBase.Channel.CheckLicenceType(LicenceId)
        End Function
        
        ''' <summary>
        ''' Begin form. Only the licence id is passed on.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCheckLicenceType(ByVal LicenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginCheckLicenceType
            Return MyBase.Channel.BeginCheckLicenceType(LicenceId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the Boolean or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCheckLicenceType(ByVal result As System.IAsyncResult) As Boolean Implements PivotalLicensingWebService.EndCheckLicenceType
            Return MyBase.Channel.EndCheckLicenceType(result)
        End Function
        
        ''' <summary>
        ''' Reads the single licence id from index 0.
        ''' </summary>
        Private Function OnBeginCheckLicenceType(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceId As String = CType(inValues(0),String)
            Return Me.BeginCheckLicenceType(LicenceId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndCheckLicenceType either returns the Boolean or throws. Only in the first case is the
        ''' boxing below reached.
        ''' </summary>
        Private Function OnEndCheckLicenceType(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndCheckLicenceType(result)
            ' The Boolean is boxed into Results(0). After a failed call Results is Nothing, so
            ' there is no False to fall back on; a handler has to treat the error case separately
            ' rather than read a default.
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises CheckLicenceTypeCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnCheckLicenceTypeCompleted(ByVal state As Object)
            If (Not (Me.CheckLicenceTypeCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent CheckLicenceTypeCompleted(Me, New CheckLicenceTypeCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub CheckLicenceTypeAsync(ByVal LicenceId As String)
            Me.CheckLicenceTypeAsync(LicenceId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceId} and starts the call.
        ''' </summary>
        Public Sub CheckLicenceTypeAsync(ByVal LicenceId As String, ByVal userState As Object)
            If (Me.onBeginCheckLicenceTypeDelegate Is Nothing) Then
                Me.onBeginCheckLicenceTypeDelegate = AddressOf Me.OnBeginCheckLicenceType
            End If
            If (Me.onEndCheckLicenceTypeDelegate Is Nothing) Then
                Me.onEndCheckLicenceTypeDelegate = AddressOf Me.OnEndCheckLicenceType
            End If
            If (Me.onCheckLicenceTypeCompletedDelegate Is Nothing) Then
                Me.onCheckLicenceTypeCompletedDelegate = AddressOf Me.OnCheckLicenceTypeCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginCheckLicenceTypeDelegate, New Object() {LicenceId}, Me.onEndCheckLicenceTypeDelegate, Me.onCheckLicenceTypeCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the same PrivacyResults type as SetPrivacySettings.
        ''' </summary>
        Public Function GetPrivacySettings(ByVal LicenceID As String) As PrivacyResults Implements PivotalLicensingWebService.GetPrivacySettings
            ' Returns the PrivacyResults reply as is.
            Return MyBase.Channel.GetPrivacySettings(LicenceID)
        End Function
        
        ''' <summary>
        ''' Begin form. Only the licence id is passed on.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetPrivacySettings(ByVal LicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginGetPrivacySettings
            Return MyBase.Channel.BeginGetPrivacySettings(LicenceID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the PrivacyResults or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetPrivacySettings(ByVal result As System.IAsyncResult) As PrivacyResults Implements PivotalLicensingWebService.EndGetPrivacySettings
            Return MyBase.Channel.EndGetPrivacySettings(result)
        End Function
        
        ''' <summary>
        ''' Reads the single licence id from index 0.
        ''' </summary>
        Private Function OnBeginGetPrivacySettings(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceID As String = CType(inValues(0),String)
            Return Me.BeginGetPrivacySettings(LicenceID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the PrivacyResults as the only element of e.Results.
        ''' </summary>
        Private Function OnEndGetPrivacySettings(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As PrivacyResults = Me.EndGetPrivacySettings(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetPrivacySettingsCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnGetPrivacySettingsCompleted(ByVal state As Object)
            If (Not (Me.GetPrivacySettingsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetPrivacySettingsCompleted(Me, New GetPrivacySettingsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub GetPrivacySettingsAsync(ByVal LicenceID As String)
            Me.GetPrivacySettingsAsync(LicenceID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds {LicenceID} and starts the call.
        ''' </summary>
        Public Sub GetPrivacySettingsAsync(ByVal LicenceID As String, ByVal userState As Object)
            If (Me.onBeginGetPrivacySettingsDelegate Is Nothing) Then
                Me.onBeginGetPrivacySettingsDelegate = AddressOf Me.OnBeginGetPrivacySettings
            End If
            If (Me.onEndGetPrivacySettingsDelegate Is Nothing) Then
                Me.onEndGetPrivacySettingsDelegate = AddressOf Me.OnEndGetPrivacySettings
            End If
            If (Me.onGetPrivacySettingsCompletedDelegate Is Nothing) Then
                Me.onGetPrivacySettingsCompletedDelegate = AddressOf Me.OnGetPrivacySettingsCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetPrivacySettingsDelegate, New Object() {LicenceID}, Me.onEndGetPrivacySettingsDelegate, Me.onGetPrivacySettingsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Username comes before LicenceID in this signature, the reverse of the licence-first
        ''' order used by every other operation here.
        ''' </summary>
        Public Function SetPrivacySettings(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As PrivacySettings) As PrivacyResults Implements PivotalLicensingWebService.SetPrivacySettings
            ' Passes the three values on in Username, LicenceID, Settings order and returns the
            ' PrivacyResults reply as is.
            Return MyBase.Channel.SetPrivacySettings(Username, LicenceID, Settings)
        End Function
        
        ''' <summary>
        ''' Begin form. It keeps the username-first order when passing values to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSetPrivacySettings(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As PrivacySettings, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginSetPrivacySettings
            Return MyBase.Channel.BeginSetPrivacySettings(Username, LicenceID, Settings, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the PrivacyResults or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSetPrivacySettings(ByVal result As System.IAsyncResult) As PrivacyResults Implements PivotalLicensingWebService.EndSetPrivacySettings
            Return MyBase.Channel.EndSetPrivacySettings(result)
        End Function
        
        Private Function OnBeginSetPrivacySettings(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Username is at index 0 and LicenceID at index 1, whereas the other operations put
            ' the licence id first. Both are strings, so the compiler will not catch a swap.
            Dim Username As String = CType(inValues(0),String)
            Dim LicenceID As String = CType(inValues(1),String)
            ' Settings is cast from index 2. A Nothing element stays Nothing and is passed on
            ' unchanged.
            Dim Settings As PrivacySettings = CType(inValues(2),PrivacySettings)
            Return Me.BeginSetPrivacySettings(Username, LicenceID, Settings, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the PrivacyResults as the only element of e.Results.
        ''' </summary>
        Private Function OnEndSetPrivacySettings(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As PrivacyResults = Me.EndSetPrivacySettings(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises SetPrivacySettingsCompleted from the posted state when a handler is attached.
        ''' </summary>
        Private Sub OnSetPrivacySettingsCompleted(ByVal state As Object)
            If (Not (Me.SetPrivacySettingsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent SetPrivacySettingsCompleted(Me, New SetPrivacySettingsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub SetPrivacySettingsAsync(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As PrivacySettings)
            Me.SetPrivacySettingsAsync(Username, LicenceID, Settings, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the three-element array and starts the call with the SetPrivacySettings
        ''' delegates.
        ''' </summary>
        Public Sub SetPrivacySettingsAsync(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As PrivacySettings, ByVal userState As Object)
            If (Me.onBeginSetPrivacySettingsDelegate Is Nothing) Then
                Me.onBeginSetPrivacySettingsDelegate = AddressOf Me.OnBeginSetPrivacySettings
            End If
            If (Me.onEndSetPrivacySettingsDelegate Is Nothing) Then
                Me.onEndSetPrivacySettingsDelegate = AddressOf Me.OnEndSetPrivacySettings
            End If
            If (Me.onSetPrivacySettingsCompletedDelegate Is Nothing) Then
                Me.onSetPrivacySettingsCompletedDelegate = AddressOf Me.OnSetPrivacySettingsCompleted
            End If
            ' The array {Username, LicenceID, Settings} follows this operation's username-first
            ' order, which OnBeginSetPrivacySettings reads back index by index.
            MyBase.InvokeAsync(Me.onBeginSetPrivacySettingsDelegate, New Object() {Username, LicenceID, Settings}, Me.onEndSetPrivacySettingsDelegate, Me.onSetPrivacySettingsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Keyed by licence only. The reply is a SeatsInUseByUserCollection, wrapped as one element
        ''' in Results(0) when called through the Async form.
        ''' </summary>
        Public Function ReturnSeatsInUseGroupByUser(ByVal LicenceID As String) As SeatsInUseByUserCollection Implements PivotalLicensingWebService.ReturnSeatsInUseGroupByUser
            ' Returns the SeatsInUseByUserCollection reply as is.
            Return MyBase.Channel.ReturnSeatsInUseGroupByUser(LicenceID)
        End Function
        
        ''' <summary>
        ''' Begin form. Only the licence id is passed on.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginReturnSeatsInUseGroupByUser(ByVal LicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements PivotalLicensingWebService.BeginReturnSeatsInUseGroupByUser
            Return MyBase.Channel.BeginReturnSeatsInUseGroupByUser(LicenceID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End form. It returns the collection or rethrows the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndReturnSeatsInUseGroupByUser(ByVal result As System.IAsyncResult) As SeatsInUseByUserCollection Implements PivotalLicensingWebService.EndReturnSeatsInUseGroupByUser
            Return MyBase.Channel.EndReturnSeatsInUseGroupByUser(result)
        End Function
        
        ''' <summary>
        ''' Reads the single licence id from index 0 of the array built by
        ''' ReturnSeatsInUseGroupByUserAsync.
        ''' </summary>
        Private Function OnBeginReturnSeatsInUseGroupByUser(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim LicenceID As String = CType(inValues(0),String)
            Return Me.BeginReturnSeatsInUseGroupByUser(LicenceID, callback, asyncState)
        End Function
        
        Private Function OnEndReturnSeatsInUseGroupByUser(ByVal result As System.IAsyncResult) As Object()
            ' As with the other operations, this wraps a single value, so Results always has
            ' length 1 on success.
            Dim retVal As SeatsInUseByUserCollection = Me.EndReturnSeatsInUseGroupByUser(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises ReturnSeatsInUseGroupByUserCompleted from the posted state when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnReturnSeatsInUseGroupByUserCompleted(ByVal state As Object)
            If (Not (Me.ReturnSeatsInUseGroupByUserCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of PivotalLicensingWebService).InvokeAsyncCompletedEventArgs)
                RaiseEvent ReturnSeatsInUseGroupByUserCompleted(Me, New ReturnSeatsInUseGroupByUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Sub ReturnSeatsInUseGroupByUserAsync(ByVal LicenceID As String)
            Me.ReturnSeatsInUseGroupByUserAsync(LicenceID, Nothing)
        End Sub
        
        Public Sub ReturnSeatsInUseGroupByUserAsync(ByVal LicenceID As String, ByVal userState As Object)
            ' Same lazily created delegates as the other operations. They are kept per client
            ' instance, so a new client builds them again on its first call.
            If (Me.onBeginReturnSeatsInUseGroupByUserDelegate Is Nothing) Then
                Me.onBeginReturnSeatsInUseGroupByUserDelegate = AddressOf Me.OnBeginReturnSeatsInUseGroupByUser
            End If
            If (Me.onEndReturnSeatsInUseGroupByUserDelegate Is Nothing) Then
                Me.onEndReturnSeatsInUseGroupByUserDelegate = AddressOf Me.OnEndReturnSeatsInUseGroupByUser
            End If
            If (Me.onReturnSeatsInUseGroupByUserCompletedDelegate Is Nothing) Then
                Me.onReturnSeatsInUseGroupByUserCompletedDelegate = AddressOf Me.OnReturnSeatsInUseGroupByUserCompleted
            End If
            ' Builds {LicenceID} and starts the call. The result arrives through
            ' ReturnSeatsInUseGroupByUserCompleted on the context captured here.
            MyBase.InvokeAsync(Me.onBeginReturnSeatsInUseGroupByUserDelegate, New Object() {LicenceID}, Me.onEndReturnSeatsInUseGroupByUserDelegate, Me.onReturnSeatsInUseGroupByUserCompletedDelegate, userState)
        End Sub
    End Class
    
End Namespace
