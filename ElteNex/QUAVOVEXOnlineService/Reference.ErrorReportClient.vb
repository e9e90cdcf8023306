' Holds the client proxy for an error-report web service, built on the framework's ClientBase, and
' a family of completion-event argument classes for asynchronous service calls. An asynchronous
' submit runs in this order: SubmitErrorReportAsync packs the report into an object array and
' hands three cached delegates to InvokeAsync. OnBeginSubmitErrorReport unpacks the report and
' starts the call on the channel, and OnEndSubmitErrorReport wraps the reply string in a
' one-element array. OnSubmitErrorReportCompleted then raises SubmitErrorReportCompleted with that
' array. Every argument class reads its values from a positional results array, so each index must
' match the order in which the end step packed the values.
Namespace QUAVOVEXOnlineService

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class SubmitErrorReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply values by position, as packed by the end step; for this operation slot 0 holds the
        ''' reply string.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Error, cancellation and user state go to the base class; the array reference is stored
        ''' as given, without being copied.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so the results array, which may be
                ' Nothing in those cases, is never indexed after an error.
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot converts to a Nothing string rather than throwing; any other
                ' non-string value fails the cast.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Proxy offering three ways to call SubmitErrorReport (blocking, Begin/End, and event-based),
    ''' all going through the channel supplied by ClientBase.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class ErrorReportClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ErrorReport)
        Implements ElteNex.QUAVOVEXOnlineService.ErrorReport

        ''' <summary>
        ''' Created on first use in SubmitErrorReportAsync and reused on later calls, so each async
        ''' call does not build a new delegate.
        ''' </summary>
        Private onBeginSubmitErrorReportDelegate As BeginOperationDelegate

        Private onEndSubmitErrorReportDelegate As EndOperationDelegate

        Private onSubmitErrorReportCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Each constructor only picks how ClientBase finds its endpoint: from configuration by
        ''' default or by name, optionally with an overriding address, or from an explicit binding
        ''' and address.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Raised only from OnSubmitErrorReportCompleted; handlers read the reply through e.Result,
        ''' which rethrows any failure.
        ''' </summary>
        Public Event SubmitErrorReportCompleted As System.EventHandler(Of SubmitErrorReportCompletedEventArgs)

        ''' <summary>
        ''' Blocks the calling thread until the service replies or the channel throws.
        ''' </summary>
        Public Function SubmitErrorReport(ByVal eReport As ElteNex.QUAVOVEXOnlineService.ErrorReportDoc) As String Implements ElteNex.QUAVOVEXOnlineService.ErrorReport.SubmitErrorReport
            Return MyBase.Channel.SubmitErrorReport(eReport)
        End Function

        ''' <summary>
        ''' The IAsyncResult returned here must be passed to EndSubmitErrorReport to collect the
        ''' reply or the failure.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginSubmitErrorReport(ByVal eReport As ElteNex.QUAVOVEXOnlineService.ErrorReportDoc, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.ErrorReport.BeginSubmitErrorReport
            Return MyBase.Channel.BeginSubmitErrorReport(eReport, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndSubmitErrorReport(ByVal result As System.IAsyncResult) As String Implements ElteNex.QUAVOVEXOnlineService.ErrorReport.EndSubmitErrorReport
            Return MyBase.Channel.EndSubmitErrorReport(result)
        End Function

        ''' <summary>
        ''' InvokeAsync passes in the array built by SubmitErrorReportAsync, so index 0 is always
        ''' the report; changing that array's layout means changing this cast too.
        ''' </summary>
        Private Function OnBeginSubmitErrorReport(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim eReport As ElteNex.QUAVOVEXOnlineService.ErrorReportDoc = CType(inValues(0),ElteNex.QUAVOVEXOnlineService.ErrorReportDoc)
            Return Me.BeginSubmitErrorReport(eReport, callback, asyncState)
        End Function

        ''' <summary>
        ''' The one-element array returned here becomes e.Results, which
        ''' SubmitErrorReportCompletedEventArgs.Result reads at index 0.
        ''' </summary>
        Private Function OnEndSubmitErrorReport(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndSubmitErrorReport(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Called through the SendOrPostCallback given to InvokeAsync once the call has finished,
        ''' whether it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnSubmitErrorReportCompleted(ByVal state As Object)
            ' SubmitErrorReportCompletedEvent is the backing field Visual Basic creates for the
            ' event; it is Nothing when no handler is attached, and in that case the result is
            ' dropped silently.
            If (Not (Me.SubmitErrorReportCompletedEvent) Is Nothing) Then
                ' InvokeAsync supplies its own completion record as the state, carrying the packed
                ' results, any error, the cancel flag and the caller's user state.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ErrorReport).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.ErrorReport).InvokeAsyncCompletedEventArgs)
                RaiseEvent SubmitErrorReportCompleted(Me, New SubmitErrorReportCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state.
        ''' </summary>
        Public Overloads Sub SubmitErrorReportAsync(ByVal eReport As ElteNex.QUAVOVEXOnlineService.ErrorReportDoc)
            Me.SubmitErrorReportAsync(eReport, Nothing)
        End Sub

        ''' <summary>
        ''' userState is returned unchanged in the event arguments, which lets a handler tell
        ''' overlapping submits apart.
        ''' </summary>
        Public Overloads Sub SubmitErrorReportAsync(ByVal eReport As ElteNex.QUAVOVEXOnlineService.ErrorReportDoc, ByVal userState As Object)
            If (Me.onBeginSubmitErrorReportDelegate Is Nothing) Then
                Me.onBeginSubmitErrorReportDelegate = AddressOf Me.OnBeginSubmitErrorReport
            End If
            If (Me.onEndSubmitErrorReportDelegate Is Nothing) Then
                Me.onEndSubmitErrorReportDelegate = AddressOf Me.OnEndSubmitErrorReport
            End If
            If (Me.onSubmitErrorReportCompletedDelegate Is Nothing) Then
                Me.onSubmitErrorReportCompletedDelegate = AddressOf Me.OnSubmitErrorReportCompleted
            End If
            ' The report goes in slot 0 because OnBeginSubmitErrorReport reads it from there.
            MyBase.InvokeAsync(Me.onBeginSubmitErrorReportDelegate, New Object() {eReport}, Me.onEndSubmitErrorReportDelegate, Me.onSubmitErrorReportCompletedDelegate, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Holds three results: two dates at indexes 0 and 1 and a Boolean at index 2. For example,
    ''' results {d1, d2, True} give dteLastSuccessfulPollDate = d1, dteEarliestGuidanceSinceLastPoll
    ''' = d2 and Result = True.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class IsQUAVOVEXChangedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property dteLastSuccessfulPollDate() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot converts to the default Date value instead of throwing.
                Return CType(Me.results(0),Date)
            End Get
        End Property

        Public ReadOnly Property dteEarliestGuidanceSinceLastPoll() As Date
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Date)
            End Get
        End Property

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The Boolean comes last, after both dates, so it is read at index 2 and not index
                ' 0 as in the single-result classes.
                Return CType(Me.results(2),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds two dates and a Boolean, read the same way as in the class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class IsOfficeMasterChangedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property dteLastSuccessfulPollDate() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Same layout as IsQUAVOVEXChangedCompletedEventArgs: the two dates at 0 and 1,
                ' the Boolean at 2.
                Return CType(Me.results(0),Date)
            End Get
        End Property

        Public ReadOnly Property dteEarliestGuidanceSinceLastPoll() As Date
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Date)
            End Get
        End Property

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot yields False.
                Return CType(Me.results(2),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single Boolean at index 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class IsSourceItemsChangedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' If the slot is Nothing, Result returns False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of ValidateResult at index 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetValidateGuidanceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.ValidateResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast keeps the array reference; if the slot holds any other type, an
                ' InvalidCastException is thrown.
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.ValidateResult())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single ValidateGuidance at index 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetValidateGuidanceByGuidanceIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.ValidateGuidance
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.ValidateGuidance)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single UpdateInfo at index 0. The next two classes have the same layout and differ
    ''' only in which operation fills them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetUpdateInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.UpdateInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' If the slot is Nothing, Result returns Nothing, so callers must check for it
                ' before using the value.
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.UpdateInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the UpdateInfo reply at index 0, read through the same error check first.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetCurrentUpdateInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.UpdateInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.UpdateInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the UpdateInfo reply at index 0, read through the same error check first.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetPreviousUpdateInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.UpdateInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.UpdateInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single Date at index 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetCurrentServerTimeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading Result on a failed or cancelled call throws before the slot is read; a
                ' Nothing slot becomes the default Date.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

End Namespace
