' Wraps the ExternalDocuments service contract in a client that fetches ExternalDocumentResult
' arrays by reference id, by a group, subgroup and work-section triple, by that triple plus a
' clause, or by name. Each lookup is offered three ways: a blocking call, a Begin/End pair
' forwarded to the channel, and an event-based Async method. The event route goes through
' ClientBase.InvokeAsync. It calls a private OnBegin adapter with a packed argument array, then an
' OnEnd adapter that wraps the reply in a one-element object array, then posts an On...Completed
' callback that raises the public event. The event-argument classes read element zero of that
' array back as a typed Result.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Carries the outcome of GetExternalDocumentsByReferenceIdAsync to Completed handlers. The
    ''' results array, error, cancellation flag and caller's userState are all copied from the
    ''' InvokeAsyncCompletedEventArgs that ClientBase produced.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetExternalDocumentsByReferenceIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the object array returned by OnEndGetExternalDocumentsByReferenceId, whose only
        ''' element is the document array; it is meaningful only when no error or cancellation was
        ''' recorded.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, cancel flag and userState so that
            ' RaiseExceptionIfNecessary can check them later.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ExternalDocumentResult()
            Get
                ' This must run before the array is indexed. It throws InvalidOperationException
                ' when the call was cancelled and TargetInvocationException wrapping Error when it
                ' failed, so a handler reading Result after a failure gets an exception rather
                ' than a stale or missing value.
                Me.RaiseExceptionIfNecessary
                ' Index 0 matches the single slot packed by the OnEnd adapter; a different element
                ' type there would fail this cast with InvalidCastException.
                Return CType(Me.results(0),ExternalDocumentResult())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the reference-id arguments, for the three-string group, subgroup and
    ''' work-section lookup.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetExternalDocumentsByCawsNotation1CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ExternalDocumentResult()
            Get
                ' Throws on cancel or error before the results array is touched.
                Me.RaiseExceptionIfNecessary
                ' Reads the lone element packed by OnEndGetExternalDocumentsByCawsNotation1.
                Return CType(Me.results(0),ExternalDocumentResult())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the four-string lookup that adds a clause to the group, subgroup
    ''' and work section.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetExternalDocumentsByCawsNotation2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ExternalDocumentResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the array produced by OnEndGetExternalDocumentsByCawsNotation2.
                Return CType(Me.results(0),ExternalDocumentResult())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the name lookup; Result throws on failure or cancel just as in the
    ''' other argument classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetExternalDocumentsByNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ExternalDocumentResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the array produced by OnEndGetExternalDocumentsByName.
                Return CType(Me.results(0),ExternalDocumentResult())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' ClientBase owns the channel's creation, opening and closing. Every contract member here only
    ''' forwards to MyBase.Channel, so binding, address and credentials all come from the
    ''' constructor or configuration used.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExternalDocumentsClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments)
        Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments
        
        ''' <summary>
        ''' Each operation has three cached delegates. They stay Nothing until that operation's
        ''' first Async call and are then reused by every later call on this instance.
        ''' </summary>
        Private onBeginGetExternalDocumentsByReferenceIdDelegate As BeginOperationDelegate
        
        Private onEndGetExternalDocumentsByReferenceIdDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' InvokeAsync posts this callback through the synchronization context captured when the
        ''' Async method was called. On a UI thread, the Completed handlers therefore run back on
        ''' that thread.
        ''' </summary>
        Private onGetExternalDocumentsByReferenceIdCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetExternalDocumentsByCawsNotation1Delegate As BeginOperationDelegate
        
        Private onEndGetExternalDocumentsByCawsNotation1Delegate As EndOperationDelegate
        
        Private onGetExternalDocumentsByCawsNotation1CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetExternalDocumentsByCawsNotation2Delegate As BeginOperationDelegate
        
        Private onEndGetExternalDocumentsByCawsNotation2Delegate As EndOperationDelegate
        
        Private onGetExternalDocumentsByCawsNotation2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetExternalDocumentsByNameDelegate As BeginOperationDelegate
        
        Private onEndGetExternalDocumentsByNameDelegate As EndOperationDelegate
        
        Private onGetExternalDocumentsByNameCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Takes the endpoint for this contract from application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's binding but replaces its address with the given string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file; binding and address are supplied entirely in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised only from OnGetExternalDocumentsByReferenceIdCompleted, after the reply or
        ''' failure of a GetExternalDocumentsByReferenceIdAsync call.
        ''' </summary>
        Public Event GetExternalDocumentsByReferenceIdCompleted As System.EventHandler(Of GetExternalDocumentsByReferenceIdCompletedEventArgs)
        
        Public Event GetExternalDocumentsByCawsNotation1Completed As System.EventHandler(Of GetExternalDocumentsByCawsNotation1CompletedEventArgs)
        
        Public Event GetExternalDocumentsByCawsNotation2Completed As System.EventHandler(Of GetExternalDocumentsByCawsNotation2CompletedEventArgs)
        
        Public Event GetExternalDocumentsByNameCompleted As System.EventHandler(Of GetExternalDocumentsByNameCompletedEventArgs)
        
        ''' <summary>
        ''' Blocks the calling thread until the service replies; faults and communication errors
        ''' propagate straight to the caller.
        ''' </summary>
        Public Function GetExternalDocumentsByReferenceId(ByVal strReferenceId As String) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.GetExternalDocumentsByReferenceId
            Return MyBase.Channel.GetExternalDocumentsByReferenceId(strReferenceId)
        End Function
        
        ''' <summary>
        ''' Starts the call without blocking. The returned IAsyncResult must be passed to
        ''' EndGetExternalDocumentsByReferenceId to get the documents or the exception.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetExternalDocumentsByReferenceId(ByVal strReferenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.BeginGetExternalDocumentsByReferenceId
            Return MyBase.Channel.BeginGetExternalDocumentsByReferenceId(strReferenceId, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetExternalDocumentsByReferenceId(ByVal result As System.IAsyncResult) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.EndGetExternalDocumentsByReferenceId
            Return MyBase.Channel.EndGetExternalDocumentsByReferenceId(result)
        End Function
        
        ''' <summary>
        ''' Matches BeginOperationDelegate so that InvokeAsync can call it with the argument array
        ''' built by GetExternalDocumentsByReferenceIdAsync.
        ''' </summary>
        Private Function OnBeginGetExternalDocumentsByReferenceId(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Slot 0 is the reference id; it must match the position used when the array is built.
            Dim strReferenceId As String = CType(inValues(0),String)
            Return Me.BeginGetExternalDocumentsByReferenceId(strReferenceId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndOperationDelegate must return Object(), so the typed array is wrapped in a
        ''' one-element array that later becomes e.Results. An exception thrown by the End call is
        ''' caught by InvokeAsync and surfaces as e.Error instead of escaping here.
        ''' </summary>
        Private Function OnEndGetExternalDocumentsByReferenceId(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ExternalDocumentResult() = Me.EndGetExternalDocumentsByReferenceId(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Receives the InvokeAsyncCompletedEventArgs as state, on the posted synchronization
        ''' context.
        ''' </summary>
        Private Sub OnGetExternalDocumentsByReferenceIdCompleted(ByVal state As Object)
            ' The compiler-created backing field for the event is Nothing when no handler is
            ' attached. In that case the completed results are simply dropped.
            If (Not (Me.GetExternalDocumentsByReferenceIdCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs)
                ' Rewraps the untyped completion data so that handlers get a typed Result
                ' property.
                RaiseEvent GetExternalDocumentsByReferenceIdCompleted(Me, New GetExternalDocumentsByReferenceIdCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByReferenceIdAsync(ByVal strReferenceId As String)
            ' Passes Nothing as userState; handlers then cannot tell concurrent calls apart by
            ' e.UserState.
            Me.GetExternalDocumentsByReferenceIdAsync(strReferenceId, Nothing)
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByReferenceIdAsync(ByVal strReferenceId As String, ByVal userState As Object)
            ' Delegates are built lazily here, so the three On... methods are bound once and
            ' shared by every later call.
            If (Me.onBeginGetExternalDocumentsByReferenceIdDelegate Is Nothing) Then
                Me.onBeginGetExternalDocumentsByReferenceIdDelegate = AddressOf Me.OnBeginGetExternalDocumentsByReferenceId
            End If
            If (Me.onEndGetExternalDocumentsByReferenceIdDelegate Is Nothing) Then
                Me.onEndGetExternalDocumentsByReferenceIdDelegate = AddressOf Me.OnEndGetExternalDocumentsByReferenceId
            End If
            If (Me.onGetExternalDocumentsByReferenceIdCompletedDelegate Is Nothing) Then
                Me.onGetExternalDocumentsByReferenceIdCompletedDelegate = AddressOf Me.OnGetExternalDocumentsByReferenceIdCompleted
            End If
            ' Returns immediately; the outcome arrives only through the Completed event. For
            ' example, calling it with "R1" packs {"R1"}, OnBegin reads slot 0, OnEnd returns
            ' {documents}, and Result returns that documents array.
            MyBase.InvokeAsync(Me.onBeginGetExternalDocumentsByReferenceIdDelegate, New Object() {strReferenceId}, Me.onEndGetExternalDocumentsByReferenceIdDelegate, Me.onGetExternalDocumentsByReferenceIdCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends group, subgroup and work section to the service in that order and blocks until the
        ''' reply arrives.
        ''' </summary>
        Public Function GetExternalDocumentsByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.GetExternalDocumentsByCawsNotation1
            Return MyBase.Channel.GetExternalDocumentsByCawsNotation1(strGroup, strSubGroup, strWorkSection)
        End Function
        
        ''' <summary>
        ''' Begin half of the three-string lookup; finish it with
        ''' EndGetExternalDocumentsByCawsNotation1 on the same IAsyncResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetExternalDocumentsByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.BeginGetExternalDocumentsByCawsNotation1
            Return MyBase.Channel.BeginGetExternalDocumentsByCawsNotation1(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetExternalDocumentsByCawsNotation1(ByVal result As System.IAsyncResult) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.EndGetExternalDocumentsByCawsNotation1
            Return MyBase.Channel.EndGetExternalDocumentsByCawsNotation1(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the three strings from the array built by
        ''' GetExternalDocumentsByCawsNotation1Async.
        ''' </summary>
        Private Function OnBeginGetExternalDocumentsByCawsNotation1(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Slots 0, 1 and 2 are group, subgroup and work section; reordering the array in the
            ' Async method would silently swap the arguments.
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            Return Me.BeginGetExternalDocumentsByCawsNotation1(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the reply in one slot for InvokeAsync; errors from End become e.Error.
        ''' </summary>
        Private Function OnEndGetExternalDocumentsByCawsNotation1(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ExternalDocumentResult() = Me.EndGetExternalDocumentsByCawsNotation1(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetExternalDocumentsByCawsNotation1Completed(ByVal state As Object)
            ' Skips building event arguments when nobody has subscribed.
            If (Not (Me.GetExternalDocumentsByCawsNotation1CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetExternalDocumentsByCawsNotation1Completed(Me, New GetExternalDocumentsByCawsNotation1CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByCawsNotation1Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String)
            ' userState defaults to Nothing.
            Me.GetExternalDocumentsByCawsNotation1Async(strGroup, strSubGroup, strWorkSection, Nothing)
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByCawsNotation1Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal userState As Object)
            ' The first call for this operation binds the three adapters, and later calls reuse
            ' them.
            If (Me.onBeginGetExternalDocumentsByCawsNotation1Delegate Is Nothing) Then
                Me.onBeginGetExternalDocumentsByCawsNotation1Delegate = AddressOf Me.OnBeginGetExternalDocumentsByCawsNotation1
            End If
            If (Me.onEndGetExternalDocumentsByCawsNotation1Delegate Is Nothing) Then
                Me.onEndGetExternalDocumentsByCawsNotation1Delegate = AddressOf Me.OnEndGetExternalDocumentsByCawsNotation1
            End If
            If (Me.onGetExternalDocumentsByCawsNotation1CompletedDelegate Is Nothing) Then
                Me.onGetExternalDocumentsByCawsNotation1CompletedDelegate = AddressOf Me.OnGetExternalDocumentsByCawsNotation1Completed
            End If
            ' The array order here must stay in step with the indexes read in
            ' OnBeginGetExternalDocumentsByCawsNotation1.
            MyBase.InvokeAsync(Me.onBeginGetExternalDocumentsByCawsNotation1Delegate, New Object() {strGroup, strSubGroup, strWorkSection}, Me.onEndGetExternalDocumentsByCawsNotation1Delegate, Me.onGetExternalDocumentsByCawsNotation1CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Same as the three-string lookup but also sends a clause as the fourth argument; blocks
        ''' until the reply arrives.
        ''' </summary>
        Public Function GetExternalDocumentsByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.GetExternalDocumentsByCawsNotation2
            Return MyBase.Channel.GetExternalDocumentsByCawsNotation2(strGroup, strSubGroup, strWorkSection, strClause)
        End Function
        
        ''' <summary>
        ''' Begin half of the four-string lookup; pair it with
        ''' EndGetExternalDocumentsByCawsNotation2.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetExternalDocumentsByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.BeginGetExternalDocumentsByCawsNotation2
            Return MyBase.Channel.BeginGetExternalDocumentsByCawsNotation2(strGroup, strSubGroup, strWorkSection, strClause, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetExternalDocumentsByCawsNotation2(ByVal result As System.IAsyncResult) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.EndGetExternalDocumentsByCawsNotation2
            Return MyBase.Channel.EndGetExternalDocumentsByCawsNotation2(result)
        End Function
        
        ''' <summary>
        ''' Unpacks group, subgroup, work section and clause from slots 0 to 3.
        ''' </summary>
        Private Function OnBeginGetExternalDocumentsByCawsNotation2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strGroup As String = CType(inValues(0),String)
            Dim strSubGroup As String = CType(inValues(1),String)
            Dim strWorkSection As String = CType(inValues(2),String)
            ' Slot 3 holds the clause; the array built in GetExternalDocumentsByCawsNotation2Async
            ' must have four elements or this index throws IndexOutOfRangeException.
            Dim strClause As String = CType(inValues(3),String)
            Return Me.BeginGetExternalDocumentsByCawsNotation2(strGroup, strSubGroup, strWorkSection, strClause, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Single-slot wrapping feeds GetExternalDocumentsByCawsNotation2CompletedEventArgs.Result,
        ''' which reads index 0.
        ''' </summary>
        Private Function OnEndGetExternalDocumentsByCawsNotation2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ExternalDocumentResult() = Me.EndGetExternalDocumentsByCawsNotation2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetExternalDocumentsByCawsNotation2Completed(ByVal state As Object)
            ' Raises only when at least one handler is attached.
            If (Not (Me.GetExternalDocumentsByCawsNotation2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetExternalDocumentsByCawsNotation2Completed(Me, New GetExternalDocumentsByCawsNotation2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByCawsNotation2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String)
            ' Forwards with Nothing as userState.
            Me.GetExternalDocumentsByCawsNotation2Async(strGroup, strSubGroup, strWorkSection, strClause, Nothing)
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByCawsNotation2Async(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal userState As Object)
            ' Lazily binds the adapters on first use.
            If (Me.onBeginGetExternalDocumentsByCawsNotation2Delegate Is Nothing) Then
                Me.onBeginGetExternalDocumentsByCawsNotation2Delegate = AddressOf Me.OnBeginGetExternalDocumentsByCawsNotation2
            End If
            If (Me.onEndGetExternalDocumentsByCawsNotation2Delegate Is Nothing) Then
                Me.onEndGetExternalDocumentsByCawsNotation2Delegate = AddressOf Me.OnEndGetExternalDocumentsByCawsNotation2
            End If
            If (Me.onGetExternalDocumentsByCawsNotation2CompletedDelegate Is Nothing) Then
                Me.onGetExternalDocumentsByCawsNotation2CompletedDelegate = AddressOf Me.OnGetExternalDocumentsByCawsNotation2Completed
            End If
            ' Packs the four strings in the order OnBeginGetExternalDocumentsByCawsNotation2
            ' expects and returns at once.
            MyBase.InvokeAsync(Me.onBeginGetExternalDocumentsByCawsNotation2Delegate, New Object() {strGroup, strSubGroup, strWorkSection, strClause}, Me.onEndGetExternalDocumentsByCawsNotation2Delegate, Me.onGetExternalDocumentsByCawsNotation2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking name lookup forwarded directly to the channel.
        ''' </summary>
        Public Function GetExternalDocumentsByName(ByVal strName As String) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.GetExternalDocumentsByName
            Return MyBase.Channel.GetExternalDocumentsByName(strName)
        End Function
        
        ''' <summary>
        ''' Begin half of the name lookup; pair it with EndGetExternalDocumentsByName on the same
        ''' IAsyncResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetExternalDocumentsByName(ByVal strName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.BeginGetExternalDocumentsByName
            Return MyBase.Channel.BeginGetExternalDocumentsByName(strName, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetExternalDocumentsByName(ByVal result As System.IAsyncResult) As ExternalDocumentResult() Implements ElteNex.QUAVOVEXOnlineService.ExternalDocuments.EndGetExternalDocumentsByName
            Return MyBase.Channel.EndGetExternalDocumentsByName(result)
        End Function
        
        ''' <summary>
        ''' Slot 0 carries the name packed by GetExternalDocumentsByNameAsync.
        ''' </summary>
        Private Function OnBeginGetExternalDocumentsByName(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strName As String = CType(inValues(0),String)
            Return Me.BeginGetExternalDocumentsByName(strName, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the documents in one slot; an exception from End is reported through e.Error.
        ''' </summary>
        Private Function OnEndGetExternalDocumentsByName(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ExternalDocumentResult() = Me.EndGetExternalDocumentsByName(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetExternalDocumentsByNameCompleted(ByVal state As Object)
            ' Nothing is raised and the result is discarded when no handler is attached.
            If (Not (Me.GetExternalDocumentsByNameCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ExternalDocuments).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetExternalDocumentsByNameCompleted(Me, New GetExternalDocumentsByNameCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByNameAsync(ByVal strName As String)
            ' Starts the name lookup without a userState.
            Me.GetExternalDocumentsByNameAsync(strName, Nothing)
        End Sub
        
        Public Overloads Sub GetExternalDocumentsByNameAsync(ByVal strName As String, ByVal userState As Object)
            ' Creates the adapters once per client instance.
            If (Me.onBeginGetExternalDocumentsByNameDelegate Is Nothing) Then
                Me.onBeginGetExternalDocumentsByNameDelegate = AddressOf Me.OnBeginGetExternalDocumentsByName
            End If
            If (Me.onEndGetExternalDocumentsByNameDelegate Is Nothing) Then
                Me.onEndGetExternalDocumentsByNameDelegate = AddressOf Me.OnEndGetExternalDocumentsByName
            End If
            If (Me.onGetExternalDocumentsByNameCompletedDelegate Is Nothing) Then
                Me.onGetExternalDocumentsByNameCompletedDelegate = AddressOf Me.OnGetExternalDocumentsByNameCompleted
            End If
            ' Returns immediately; the documents reach callers only through
            ' GetExternalDocumentsByNameCompleted.
            MyBase.InvokeAsync(Me.onBeginGetExternalDocumentsByNameDelegate, New Object() {strName}, Me.onEndGetExternalDocumentsByNameDelegate, Me.onGetExternalDocumentsByNameCompletedDelegate, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a GroupClassificationItem array. They follow the same
    ''' rule as the document arguments: an error or cancel throws on read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetGroupsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GroupClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 0 must hold a GroupClassificationItem array, or the cast throws.
                Return CType(Me.results(0),GroupClassificationItem())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a SubGroupClassificationItem array, read from slot 0
    ''' once the error and cancel checks pass.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSubGroupsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SubGroupClassificationItem()
            Get
                ' Throws on a cancelled or failed call before the results array is indexed.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SubGroupClassificationItem())
            End Get
        End Property
    End Class
End Namespace
