' Calls a remote link-resolving service over WCF through three operations, ResolveLink1,
' ResolveLink2 and ResolveLink3, which take a growing list of arguments and each return a
' LinkInfo. Each operation comes in three forms: a blocking call, a Begin/End pair on the channel,
' and an event-based form. In the event-based form, ResolveLinkNAsync packs the arguments into an
' object array and hands three cached delegates to ClientBase.InvokeAsync. OnBeginResolveLinkN
' unpacks that array and starts the call, OnEndResolveLinkN wraps the reply in a one-element
' array, and OnResolveLinkNCompleted raises the typed event whose args expose that element as
' Result. The remaining completed-event-args classes follow the same pattern for guidance-comment
' and user-database results.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Carries the outcome of an event-based ResolveLink1 call to ResolveLink1Completed handlers,
    ''' holding the raw result array until Result is read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ResolveLink1CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array built by OnEndResolveLink1, so index 0 holds the LinkInfo reply; it can be
        ''' Nothing when the call failed or was cancelled.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState and exposes them as Error,
            ' Cancelled and UserState, which handlers should check before reading Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As LinkInfo
            Get
                ' Throws when Error is set (wrapping it in a TargetInvocationException) or when
                ' Cancelled is true, so a failed call never reaches the array indexing below.
                Me.RaiseExceptionIfNecessary
                ' Only the first element is read because OnEndResolveLink1 always packs exactly
                ' one value.
                Return CType(Me.results(0),LinkInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ResolveLink2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Filled from OnEndResolveLink2, with the LinkInfo at index 0.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stored as passed, without a copy, and read later only through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As LinkInfo
            Get
                ' Reading Result on a failed or cancelled ResolveLink2 call throws here instead of
                ' returning a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LinkInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ResolveLink3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Filled from OnEndResolveLink3, with the LinkInfo at index 0.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As LinkInfo
            Get
                ' Reading Result on a failed or cancelled ResolveLink3 call throws here instead of
                ' returning a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LinkInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LinkResolverClient
        Inherits System.ServiceModel.ClientBase(Of LinkResolver)
        Implements LinkResolver
        
        ''' <summary>
        ''' Stays Nothing until the first ResolveLink1Async call, which creates it; every later call
        ''' reuses the same instance.
        ''' </summary>
        Private onBeginResolveLink1Delegate As BeginOperationDelegate
        
        Private onEndResolveLink1Delegate As EndOperationDelegate
        
        ''' <summary>
        ''' InvokeAsync posts this callback to the synchronization context captured when the call
        ''' started, so ResolveLink1Completed is raised on that context, such as a UI thread.
        ''' </summary>
        Private onResolveLink1CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created in ResolveLink2Async, like the ResolveLink1 delegates.
        ''' </summary>
        Private onBeginResolveLink2Delegate As BeginOperationDelegate
        
        Private onEndResolveLink2Delegate As EndOperationDelegate
        
        Private onResolveLink2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created in ResolveLink3Async, like the ResolveLink1 delegates.
        ''' </summary>
        Private onBeginResolveLink3Delegate As BeginOperationDelegate
        
        Private onEndResolveLink3Delegate As EndOperationDelegate
        
        Private onResolveLink3CompletedDelegate As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Sub New()
            ' Uses the endpoint in the application configuration that matches the LinkResolver
            ' contract.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' Selects a named endpoint element from configuration.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Takes binding and behaviour from the named configuration element but overrides its
            ' address.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Builds the endpoint entirely from code, with no configuration file.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Event ResolveLink1Completed As System.EventHandler(Of ResolveLink1CompletedEventArgs)
        
        '''<remarks/>
        Public Event ResolveLink2Completed As System.EventHandler(Of ResolveLink2CompletedEventArgs)
        
        '''<remarks/>
        Public Event ResolveLink3Completed As System.EventHandler(Of ResolveLink3CompletedEventArgs)
        
        '''<remarks/>
        Public Function ResolveLink1(ByVal strId As String, ByVal intSrc As Integer) As LinkInfo Implements LinkResolver.ResolveLink1
            ' Blocks the calling thread until the service replies, and faults reach the caller as
            ' exceptions. Channel is created and opened by ClientBase on first use.
            Return MyBase.Channel.ResolveLink1(strId, intSrc)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginResolveLink1(ByVal strId As String, ByVal intSrc As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements LinkResolver.BeginResolveLink1
            ' The returned IAsyncResult must later be passed to EndResolveLink1, which yields the
            ' LinkInfo or rethrows the call's failure.
            Return MyBase.Channel.BeginResolveLink1(strId, intSrc, callback, asyncState)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndResolveLink1(ByVal result As System.IAsyncResult) As LinkInfo Implements LinkResolver.EndResolveLink1
            ' Blocks if the call has not finished yet.
            Return MyBase.Channel.EndResolveLink1(result)
        End Function
        
        ''' <summary>
        ''' Called by InvokeAsync with the array built in ResolveLink1Async, so the positions here
        ''' must match that array's order.
        ''' </summary>
        Private Function OnBeginResolveLink1(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strId As String = CType(inValues(0),String)
            ' Unboxes the Integer boxed into the array. For example, ResolveLink1Async("a", 5)
            ' gives {"a", 5}, so strId is "a" and intSrc is 5.
            Dim intSrc As Integer = CType(inValues(1),Integer)
            Return Me.BeginResolveLink1(strId, intSrc, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Runs when the reply arrives. An exception from EndResolveLink1 is caught by InvokeAsync
        ''' and comes back as the event's Error instead of being thrown to the caller.
        ''' </summary>
        Private Function OnEndResolveLink1(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LinkInfo = Me.EndResolveLink1(result)
            ' The one-element array becomes e.Results and is read at index 0 by
            ' ResolveLink1CompletedEventArgs.Result.
            Return New Object() {retVal}
        End Function
        
        Private Sub OnResolveLink1Completed(ByVal state As Object)
            ' ResolveLink1CompletedEvent is the backing field VB creates for the event, so when no
            ' handler is attached, no args object is built and nothing is raised.
            If (Not (Me.ResolveLink1CompletedEvent) Is Nothing) Then
                ' The state object is the completion data InvokeAsync gathered from
                ' OnEndResolveLink1 or from the exception it threw.
                Dim e As System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs)
                ' Copies results, error, cancellation flag and user state into the typed args that
                ' handlers receive.
                RaiseEvent ResolveLink1Completed(Me, New ResolveLink1CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink1Async(ByVal strId As String, ByVal intSrc As Integer)
            ' Passes Nothing as userState, so handlers cannot tell overlapping calls apart by
            ' UserState.
            Me.ResolveLink1Async(strId, intSrc, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink1Async(ByVal strId As String, ByVal intSrc As Integer, ByVal userState As Object)
            ' Delegates are created only once per client instance and then reused on each call.
            If (Me.onBeginResolveLink1Delegate Is Nothing) Then
                Me.onBeginResolveLink1Delegate = AddressOf Me.OnBeginResolveLink1
            End If
            If (Me.onEndResolveLink1Delegate Is Nothing) Then
                Me.onEndResolveLink1Delegate = AddressOf Me.OnEndResolveLink1
            End If
            If (Me.onResolveLink1CompletedDelegate Is Nothing) Then
                Me.onResolveLink1CompletedDelegate = AddressOf Me.OnResolveLink1Completed
            End If
            ' Returns at once. The arguments travel boxed in positional order (strId, intSrc), and
            ' the result arrives only through ResolveLink1Completed.
            MyBase.InvokeAsync(Me.onBeginResolveLink1Delegate, New Object() {strId, intSrc}, Me.onEndResolveLink1Delegate, Me.onResolveLink1CompletedDelegate, userState)
        End Sub
        
        '''<remarks/>
        Public Function ResolveLink2(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String) As LinkInfo Implements LinkResolver.ResolveLink2
            ' Blocking form of the three-argument operation, sending strTpe in addition to the
            ' ResolveLink1 arguments.
            Return MyBase.Channel.ResolveLink2(strId, intSrc, strTpe)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginResolveLink2(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements LinkResolver.BeginResolveLink2
            ' Must be paired with EndResolveLink2 on the same IAsyncResult to obtain the LinkInfo.
            Return MyBase.Channel.BeginResolveLink2(strId, intSrc, strTpe, callback, asyncState)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndResolveLink2(ByVal result As System.IAsyncResult) As LinkInfo Implements LinkResolver.EndResolveLink2
            Return MyBase.Channel.EndResolveLink2(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array from ResolveLink2Async by position, with strId at 0, intSrc at 1 and
        ''' strTpe at 2.
        ''' </summary>
        Private Function OnBeginResolveLink2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strId As String = CType(inValues(0),String)
            Dim intSrc As Integer = CType(inValues(1),Integer)
            Dim strTpe As String = CType(inValues(2),String)
            Return Me.BeginResolveLink2(strId, intSrc, strTpe, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single LinkInfo so ResolveLink2CompletedEventArgs can read it at index 0.
        ''' </summary>
        Private Function OnEndResolveLink2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LinkInfo = Me.EndResolveLink2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnResolveLink2Completed(ByVal state As Object)
            ' Skips building event args when no ResolveLink2Completed handler is attached.
            If (Not (Me.ResolveLink2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs)
                ' Errors from EndResolveLink2 reach handlers as Error instead of being thrown.
                RaiseEvent ResolveLink2Completed(Me, New ResolveLink2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink2Async(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String)
            ' Overload without user state, which passes Nothing.
            Me.ResolveLink2Async(strId, intSrc, strTpe, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink2Async(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal userState As Object)
            ' Delegates are lazily created and cached as in ResolveLink1Async.
            If (Me.onBeginResolveLink2Delegate Is Nothing) Then
                Me.onBeginResolveLink2Delegate = AddressOf Me.OnBeginResolveLink2
            End If
            If (Me.onEndResolveLink2Delegate Is Nothing) Then
                Me.onEndResolveLink2Delegate = AddressOf Me.OnEndResolveLink2
            End If
            If (Me.onResolveLink2CompletedDelegate Is Nothing) Then
                Me.onResolveLink2CompletedDelegate = AddressOf Me.OnResolveLink2Completed
            End If
            ' The array order here must stay in step with the indexes read in OnBeginResolveLink2.
            MyBase.InvokeAsync(Me.onBeginResolveLink2Delegate, New Object() {strId, intSrc, strTpe}, Me.onEndResolveLink2Delegate, Me.onResolveLink2CompletedDelegate, userState)
        End Sub
        
        '''<remarks/>
        Public Function ResolveLink3(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String) As LinkInfo Implements LinkResolver.ResolveLink3
            ' Blocking form of the four-argument operation, adding strTpe2 after strTpe.
            Return MyBase.Channel.ResolveLink3(strId, intSrc, strTpe, strTpe2)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginResolveLink3(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements LinkResolver.BeginResolveLink3
            ' Must be paired with EndResolveLink3 on the same IAsyncResult to obtain the LinkInfo.
            Return MyBase.Channel.BeginResolveLink3(strId, intSrc, strTpe, strTpe2, callback, asyncState)
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndResolveLink3(ByVal result As System.IAsyncResult) As LinkInfo Implements LinkResolver.EndResolveLink3
            Return MyBase.Channel.EndResolveLink3(result)
        End Function
        
        ''' <summary>
        ''' Reads four positions from the array built in ResolveLink3Async, with strTpe2 last at
        ''' index 3.
        ''' </summary>
        Private Function OnBeginResolveLink3(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strId As String = CType(inValues(0),String)
            Dim intSrc As Integer = CType(inValues(1),Integer)
            Dim strTpe As String = CType(inValues(2),String)
            Dim strTpe2 As String = CType(inValues(3),String)
            Return Me.BeginResolveLink3(strId, intSrc, strTpe, strTpe2, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single LinkInfo so ResolveLink3CompletedEventArgs can read it at index 0.
        ''' </summary>
        Private Function OnEndResolveLink3(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As LinkInfo = Me.EndResolveLink3(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnResolveLink3Completed(ByVal state As Object)
            ' Skips building event args when no ResolveLink3Completed handler is attached.
            If (Not (Me.ResolveLink3CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of LinkResolver).InvokeAsyncCompletedEventArgs)
                ' Errors from EndResolveLink3 reach handlers as Error instead of being thrown.
                RaiseEvent ResolveLink3Completed(Me, New ResolveLink3CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink3Async(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String)
            ' Overload without user state, which passes Nothing.
            Me.ResolveLink3Async(strId, intSrc, strTpe, strTpe2, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResolveLink3Async(ByVal strId As String, ByVal intSrc As Integer, ByVal strTpe As String, ByVal strTpe2 As String, ByVal userState As Object)
            ' Delegates are lazily created and cached as in ResolveLink1Async.
            If (Me.onBeginResolveLink3Delegate Is Nothing) Then
                Me.onBeginResolveLink3Delegate = AddressOf Me.OnBeginResolveLink3
            End If
            If (Me.onEndResolveLink3Delegate Is Nothing) Then
                Me.onEndResolveLink3Delegate = AddressOf Me.OnEndResolveLink3
            End If
            If (Me.onResolveLink3CompletedDelegate Is Nothing) Then
                Me.onResolveLink3CompletedDelegate = AddressOf Me.OnResolveLink3Completed
            End If
            ' The array order here must stay in step with the indexes read in OnBeginResolveLink3.
            MyBase.InvokeAsync(Me.onBeginResolveLink3Delegate, New Object() {strId, intSrc, strTpe, strTpe2}, Me.onEndResolveLink3Delegate, Me.onResolveLink3CompletedDelegate, userState)
        End Sub
        
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class InsertGuidanceCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the Integer reply for an insert.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws for a failed or cancelled call before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off, a Nothing element converts to 0 instead of failing.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UpdateGuidanceCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the Boolean reply for an update.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element converts to False here, so a missing value looks the same as a
                ' False reply.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DeleteGuidanceCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the Boolean reply for a delete.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element converts to False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetGuidanceCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds a single clsUserGuidanceComment.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As clsUserGuidanceComment
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing, so handlers must allow for it.
                Return CType(Me.results(0),clsUserGuidanceComment)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetGuidanceCommentByClassificationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds an array of clsUserGuidanceComment.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As clsUserGuidanceComment()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast passes the array reference through unchanged; a Nothing element yields
                ' Nothing rather than an empty array.
                Return CType(Me.results(0),clsUserGuidanceComment())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CreateUserDatabaseIfNotExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the Boolean reply from the create-if-missing call.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element converts to False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllGuidanceCommentsForContentIndexCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds an array of ContentIndexUserNote.
        ''' </summary>
        Private results As Object()
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ContentIndexUserNote()
            Get
                Me.RaiseExceptionIfNecessary
                ' Handlers should check for Nothing before enumerating, since a Nothing element
                ' passes through unchanged.
                Return CType(Me.results(0),ContentIndexUserNote())
            End Get
        End Property
    End Class
    
End Namespace
