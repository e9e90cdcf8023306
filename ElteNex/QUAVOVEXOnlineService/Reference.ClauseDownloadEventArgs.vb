' Defines twelve completion-argument classes for asynchronous service calls, each carrying the
' outcome of one call to the handler of its completed event. Every class takes the raw results
' array together with the error, cancellation flag and caller state. It hands the last three to
' AsyncCompletedEventArgs and keeps the array. Its Result property checks for failure or
' cancellation before casting the first array element to that call's return type. The classes
' share no state, and because the array is kept by reference, its contents are read only when
' Result is called.
Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The debugger steps over the members of these classes, so stepping into the constructor or
    ''' Result passes straight through their code.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClauseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array reference exactly as passed, not a copy, so changes the caller makes to
        ''' its elements later show through Result; only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' A non-Nothing exception marks the call as failed and a True cancelled marks it as
        ''' cancelled. The base class returns userState unchanged through UserState, which lets a
        ''' handler tell apart concurrent calls that share one event.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Runs first so that Error, Cancelled and UserState, which RaiseExceptionIfNecessary
            ' consults, are set from these arguments.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo
            Get
                ' Throws before any cast is attempted: a TargetInvocationException wrapping Error
                ' when the call failed, or an InvalidOperationException when Cancelled is True, so
                ' Result only yields a value after a successful call.
                Me.RaiseExceptionIfNecessary
                ' A Nothing array raises NullReferenceException and an empty one raises
                ' IndexOutOfRangeException. A Nothing element yields Nothing, and an element of
                ' any other type raises InvalidCastException.
                Return CType(Me.results(0),EntityInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClause2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same storage rule as the first class: one shared reference, with element 0 as the only
        ''' slot used.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo
            Get
                ' Reading Result on a failed or cancelled call always throws here, so a handler
                ' that can see errors should test Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EntityInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClauseSpecGenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array is kept for the lifetime of the event arguments and is never cleared or
        ''' replaced after construction.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo
            Get
                ' The same check and cast order applies. Swapping the two lines would let a failed
                ' call surface as a cast or index error instead of its real exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EntityInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClause2SpecGenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Kept unchanged from construction, so repeated Result reads return the same element.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EntityInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClauseClassificationInfoSpecGenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The result type differs from the classes above; element 0 must hold an
        ''' EntityClassificationItem or Nothing.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityClassificationItem
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element returns Nothing without error, so callers must handle an empty
                ' classification result themselves.
                Return CType(Me.results(0),EntityClassificationItem)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetWorksectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Here element 0 is expected to hold a whole array of EntityInfo rather than a single
        ''' item.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast returns the stored array object itself. Modifying its items therefore
                ' changes what later Result reads see, and a Nothing element returns Nothing
                ' rather than an empty array.
                Return CType(Me.results(0),EntityInfo())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetWorksection2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same single-slot layout; the slot holds an EntityInfo array.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' An empty EntityInfo array passes through unchanged. Callers must tell an empty
                ' array apart from Nothing.
                Return CType(Me.results(0),EntityInfo())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetWorksectionByContractCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other array-returning classes in this file.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' Failure and cancellation are raised before the array cast, as in the classes
                ' above.
                Return CType(Me.results(0),EntityInfo())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetWorksectionByContractCode2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only element 0 is read; any further elements passed in are ignored.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The same array-identity rule holds: the returned array is the stored one, not a
                ' copy.
                Return CType(Me.results(0),EntityInfo())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetKeywordForValidateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 here must hold a KeywordInfo or Nothing.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As KeywordInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' An element of another type raises InvalidCastException only after the success
                ' check has passed.
                Return CType(Me.results(0),KeywordInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClauseClassificationInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Identical handling to the other classification classes; element 0 holds one
        ''' EntityClassificationItem.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityClassificationItem
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),EntityClassificationItem)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetClauseClassificationInfoByIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Kept by reference like every other results field in this file.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EntityClassificationItem
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing; a missing array or missing first slot raises
                ' an exception instead.
                Return CType(Me.results(0),EntityClassificationItem)
            End Get
        End Property
    End Class
    
End Namespace
