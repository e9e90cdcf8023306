' Wraps the remote SuperBox service contract in a client proxy with three lookups, each returning
' a SuperBoxInfo. It also declares completion-argument types for event-based asynchronous calls.
' Each lookup can be called three ways: synchronously through the channel, through a Begin/End
' pair, or through an ...Async method that hands its own private OnBegin/OnEnd/OnCompleted
' wrappers to ClientBase.InvokeAsync and later raises a ...Completed event. In that event path,
' the arguments travel packed in an object array to OnBegin, and the reply returns as a
' one-element array from OnEnd. OnCompleted then turns the base class's completion data into a
' typed event argument. The three event-argument classes at the end hold the raw result array and
' only hand out its first element after checking for an error or cancellation.
Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Proxy for the SuperBox contract in which every public operation forwards to MyBase.Channel,
    ''' which ClientBase opens from the endpoint chosen in the constructor. One instance owns one
    ''' channel, so closing or aborting the client affects all three operations at once.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SuperBoxClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox)
        Implements ElteNex.QUAVOVEXOnlineService.SuperBox
        
        ''' <summary>
        ''' Delegates passed to InvokeAsync for the first operation. They stay Nothing until the
        ''' first GetSuperBoxResultsAsync call fills them, and the same delegate objects are reused
        ''' on every later call from this instance.
        ''' </summary>
        Private onBeginGetSuperBoxResultsDelegate As BeginOperationDelegate
        
        Private onEndGetSuperBoxResultsDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' InvokeAsync posts this callback through the synchronization context captured when the
        ''' call started, so GetSuperBoxResultsCompleted is raised on that context rather than on
        ''' the thread that received the reply.
        ''' </summary>
        Private onGetSuperBoxResultsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same role as the fields above, but used only by GetSuperBoxResults2Async.
        ''' </summary>
        Private onBeginGetSuperBoxResults2Delegate As BeginOperationDelegate
        
        Private onEndGetSuperBoxResults2Delegate As EndOperationDelegate
        
        Private onGetSuperBoxResults2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same role again, used only by GetSuperBoxResults3Async.
        ''' </summary>
        Private onBeginGetSuperBoxResults3Delegate As BeginOperationDelegate
        
        Private onEndGetSuperBoxResults3Delegate As EndOperationDelegate
        
        Private onGetSuperBoxResults3CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Takes the endpoint for the SuperBox contract from the application configuration file.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint from configuration. The two-argument forms below keep that
        ''' endpoint's binding and settings but replace its address with remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely from code, so no configuration file entry is needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised once for each GetSuperBoxResultsAsync call after a reply, an error or a
        ''' cancellation. It carries the error, the cancelled flag and the userState from
        ''' InvokeAsync alongside the results.
        ''' </summary>
        Public Event GetSuperBoxResultsCompleted As System.EventHandler(Of GetSuperBoxResultsCompletedEventArgs)
        
        Public Event GetSuperBoxResults2Completed As System.EventHandler(Of GetSuperBoxResults2CompletedEventArgs)
        
        Public Event GetSuperBoxResults3Completed As System.EventHandler(Of GetSuperBoxResults3CompletedEventArgs)
        
        ''' <summary>
        ''' Blocks until the service replies. Faults and communication errors surface as exceptions
        ''' thrown from the channel call.
        ''' </summary>
        Public Function GetSuperBoxResults(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.GetSuperBoxResults
            Return MyBase.Channel.GetSuperBoxResults(strQUAVOVEXKeywordId, strToken)
        End Function
        
        ''' <summary>
        ''' Starts the call without blocking. The callback runs when the reply arrives, and the
        ''' returned IAsyncResult must be passed to EndGetSuperBoxResults to obtain the SuperBoxInfo
        ''' or the exception.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuperBoxResults(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuperBox.BeginGetSuperBoxResults
            Return MyBase.Channel.BeginGetSuperBoxResults(strQUAVOVEXKeywordId, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts only an IAsyncResult returned by BeginGetSuperBoxResults, and rethrows any
        ''' failure of that call here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuperBoxResults(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.EndGetSuperBoxResults
            Return MyBase.Channel.EndGetSuperBoxResults(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array built by GetSuperBoxResultsAsync, where index 0 is the keyword id and
        ''' index 1 the token. The order here and the order there must stay the same.
        ''' </summary>
        Private Function OnBeginGetSuperBoxResults(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strQUAVOVEXKeywordId As String = CType(inValues(0),String)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginGetSuperBoxResults(strQUAVOVEXKeywordId, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single reply in a one-element array. InvokeAsync hands this array to the
        ''' completed callback as e.Results, and readers take element 0.
        ''' </summary>
        Private Function OnEndGetSuperBoxResults(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo = Me.EndGetSuperBoxResults(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetSuperBoxResultsCompleted(ByVal state As Object)
            ' GetSuperBoxResultsCompletedEvent is the event's hidden backing field and is Nothing
            ' while no handler is attached. In that case the outcome, including any error, goes
            ' unseen.
            If (Not (Me.GetSuperBoxResultsCompletedEvent) Is Nothing) Then
                ' The state posted by InvokeAsync is its InvokeAsyncCompletedEventArgs. It carries
                ' the OnEnd array, any exception thrown by Begin or End, the cancelled flag and
                ' the caller's userState.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSuperBoxResultsCompleted(Me, New GetSuperBoxResultsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, so several pending calls started this way cannot be told
        ''' apart by UserState in the handler.
        ''' </summary>
        Public Overloads Sub GetSuperBoxResultsAsync(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String)
            Me.GetSuperBoxResultsAsync(strQUAVOVEXKeywordId, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the three delegates on first use. InvokeAsync then calls OnBegin with the packed
        ''' arguments, calls OnEnd when the reply arrives, and posts OnCompleted to the captured
        ''' context.
        ''' </summary>
        Public Overloads Sub GetSuperBoxResultsAsync(ByVal strQUAVOVEXKeywordId As String, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetSuperBoxResultsDelegate Is Nothing) Then
                Me.onBeginGetSuperBoxResultsDelegate = AddressOf Me.OnBeginGetSuperBoxResults
            End If
            If (Me.onEndGetSuperBoxResultsDelegate Is Nothing) Then
                Me.onEndGetSuperBoxResultsDelegate = AddressOf Me.OnEndGetSuperBoxResults
            End If
            If (Me.onGetSuperBoxResultsCompletedDelegate Is Nothing) Then
                Me.onGetSuperBoxResultsCompletedDelegate = AddressOf Me.OnGetSuperBoxResultsCompleted
            End If
            ' The order of this array defines the indices that OnBeginGetSuperBoxResults reads.
            MyBase.InvokeAsync(Me.onBeginGetSuperBoxResultsDelegate, New Object() {strQUAVOVEXKeywordId, strToken}, Me.onEndGetSuperBoxResultsDelegate, Me.onGetSuperBoxResultsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Either Guid argument may be sent without a value as well as with one.
        ''' </summary>
        Public Function GetSuperBoxResults2(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.GetSuperBoxResults2
            Return MyBase.Channel.GetSuperBoxResults2(objKeywordSourceId, objOfficeValuesOverride, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuperBoxResults2(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuperBox.BeginGetSuperBoxResults2
            Return MyBase.Channel.BeginGetSuperBoxResults2(objKeywordSourceId, objOfficeValuesOverride, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuperBoxResults2(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.EndGetSuperBoxResults2
            Return MyBase.Channel.EndGetSuperBoxResults2(result)
        End Function
        
        ''' <summary>
        ''' Nullable Guids arrive boxed. One with no value was boxed as Nothing, and CType turns it
        ''' back into an empty Nullable. For example, GetSuperBoxResults2Async(Nothing, g, "t")
        ''' packs {Nothing, g, "t"}, so this method reads index 0 as empty, index 1 as g and index 2
        ''' as "t".
        ''' </summary>
        Private Function OnBeginGetSuperBoxResults2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objKeywordSourceId As System.Nullable(Of System.Guid) = CType(inValues(0),System.Nullable(Of System.Guid))
            Dim objOfficeValuesOverride As System.Nullable(Of System.Guid) = CType(inValues(1),System.Nullable(Of System.Guid))
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginGetSuperBoxResults2(objKeywordSourceId, objOfficeValuesOverride, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Same one-element wrapping as OnEndGetSuperBoxResults, and any failure of the call is
        ''' thrown from here into InvokeAsync.
        ''' </summary>
        Private Function OnEndGetSuperBoxResults2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo = Me.EndGetSuperBoxResults2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Does nothing unless a handler is attached to GetSuperBoxResults2Completed.
        ''' </summary>
        Private Sub OnGetSuperBoxResults2Completed(ByVal state As Object)
            If (Not (Me.GetSuperBoxResults2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSuperBoxResults2Completed(Me, New GetSuperBoxResults2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetSuperBoxResults2Async(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String)
            Me.GetSuperBoxResults2Async(objKeywordSourceId, objOfficeValuesOverride, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Mirrors GetSuperBoxResultsAsync with three packed arguments instead of two.
        ''' </summary>
        Public Overloads Sub GetSuperBoxResults2Async(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetSuperBoxResults2Delegate Is Nothing) Then
                Me.onBeginGetSuperBoxResults2Delegate = AddressOf Me.OnBeginGetSuperBoxResults2
            End If
            If (Me.onEndGetSuperBoxResults2Delegate Is Nothing) Then
                Me.onEndGetSuperBoxResults2Delegate = AddressOf Me.OnEndGetSuperBoxResults2
            End If
            If (Me.onGetSuperBoxResults2CompletedDelegate Is Nothing) Then
                Me.onGetSuperBoxResults2CompletedDelegate = AddressOf Me.OnGetSuperBoxResults2Completed
            End If
            ' Packs the two Guids and the token in the order OnBeginGetSuperBoxResults2 unpacks
            ' them.
            MyBase.InvokeAsync(Me.onBeginGetSuperBoxResults2Delegate, New Object() {objKeywordSourceId, objOfficeValuesOverride, strToken}, Me.onEndGetSuperBoxResults2Delegate, Me.onGetSuperBoxResults2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments as GetSuperBoxResults2 but calls a separate contract operation,
        ''' with its own delegates and event.
        ''' </summary>
        Public Function GetSuperBoxResults3(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.GetSuperBoxResults3
            Return MyBase.Channel.GetSuperBoxResults3(objKeywordSourceId, objOfficeValuesOverride, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuperBoxResults3(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuperBox.BeginGetSuperBoxResults3
            Return MyBase.Channel.BeginGetSuperBoxResults3(objKeywordSourceId, objOfficeValuesOverride, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuperBoxResults3(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo Implements ElteNex.QUAVOVEXOnlineService.SuperBox.EndGetSuperBoxResults3
            Return MyBase.Channel.EndGetSuperBoxResults3(result)
        End Function
        
        ''' <summary>
        ''' Index layout matches the array built in GetSuperBoxResults3Async: source id, override,
        ''' token.
        ''' </summary>
        Private Function OnBeginGetSuperBoxResults3(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objKeywordSourceId As System.Nullable(Of System.Guid) = CType(inValues(0),System.Nullable(Of System.Guid))
            Dim objOfficeValuesOverride As System.Nullable(Of System.Guid) = CType(inValues(1),System.Nullable(Of System.Guid))
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginGetSuperBoxResults3(objKeywordSourceId, objOfficeValuesOverride, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndGetSuperBoxResults3(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo = Me.EndGetSuperBoxResults3(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetSuperBoxResults3Completed only when a handler is attached, copying Results,
        ''' Error, Cancelled and UserState across.
        ''' </summary>
        Private Sub OnGetSuperBoxResults3Completed(ByVal state As Object)
            If (Not (Me.GetSuperBoxResults3CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuperBox).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSuperBoxResults3Completed(Me, New GetSuperBoxResults3CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetSuperBoxResults3Async(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String)
            Me.GetSuperBoxResults3Async(objKeywordSourceId, objOfficeValuesOverride, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-delegate setup and InvokeAsync sequence as the other two Async
        ''' methods.
        ''' </summary>
        Public Overloads Sub GetSuperBoxResults3Async(ByVal objKeywordSourceId As System.Nullable(Of System.Guid), ByVal objOfficeValuesOverride As System.Nullable(Of System.Guid), ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetSuperBoxResults3Delegate Is Nothing) Then
                Me.onBeginGetSuperBoxResults3Delegate = AddressOf Me.OnBeginGetSuperBoxResults3
            End If
            If (Me.onEndGetSuperBoxResults3Delegate Is Nothing) Then
                Me.onEndGetSuperBoxResults3Delegate = AddressOf Me.OnEndGetSuperBoxResults3
            End If
            If (Me.onGetSuperBoxResults3CompletedDelegate Is Nothing) Then
                Me.onGetSuperBoxResults3CompletedDelegate = AddressOf Me.OnGetSuperBoxResults3Completed
            End If
            MyBase.InvokeAsync(Me.onBeginGetSuperBoxResults3Delegate, New Object() {objKeywordSourceId, objOfficeValuesOverride, strToken}, Me.onEndGetSuperBoxResults3Delegate, Me.onGetSuperBoxResults3CompletedDelegate, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Completion data for a call whose reply is an array of Uniclass2015MappedItem. The raw
    ''' results array stays private until Result is read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ConvertQUAVOVEXCodesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' results is the array produced by the end-call step. exception, cancelled and userState
        ''' go to AsyncCompletedEventArgs, which exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Uniclass2015MappedItem()
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled, so Result is only read from a
                ' completed call.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the only reply slot. A value of another type there makes the cast
                ' throw InvalidCastException.
                Return CType(Me.results(0),Uniclass2015MappedItem())
            End Get
        End Property
        
    End Class
    
    ''' <summary>
    ''' Completion data for a call whose reply is a single Uniclass2015MappedItem rather than an
    ''' array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class StoreMappedItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for an error or cancellation first, then casts element 0 to one item.
        ''' </summary>
        Public ReadOnly Property Result() As Uniclass2015MappedItem
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Uniclass2015MappedItem)
            End Get
        End Property
        
    End Class
    
    ''' <summary>
    ''' Completion data for a call whose reply is a string-to-string dictionary.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetTitlesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws for an error or cancellation before the cast, like the other Result properties.
        ''' It returns the stored dictionary object itself, so changes made by one reader are seen
        ''' by the next.
        ''' </summary>
        Public ReadOnly Property Result() As Global.System.Collections.Generic.Dictionary(Of String, String)
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Global.System.Collections.Generic.Dictionary(Of String, String))
            End Get
        End Property
        
    End Class
    
End Namespace
