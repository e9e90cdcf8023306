' Wraps the outcome of asynchronous calls to the online service so that completion handlers can
' read a typed result. Each class passes the error, the cancellation flag and the caller's state
' to AsyncCompletedEventArgs, and keeps the raw results array it is given. Reading Result first
' lets the base class throw if the call failed or was cancelled. Only after that does it cast the
' first array element to the typed return value. That value is an EntityClassificationItem array
' for the clause and sub-entity lookups, and a GetTitleInfo for the string search. Element zero is
' the only slot any Result reads.
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports System.Web
Imports System.Windows.Forms
Imports DorvaBex
Imports QUAVOVEXSpecificationUtil
Imports System.ServiceModel
Imports ElteNex.QUAVOVEXOnlineService


Namespace QUAVOVEXOnlineService

    ' Event argument class to support GetAllClausesAsync
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetAllClausesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Untyped payload whose element zero holds the call's return value; it may be Nothing when
        ''' the call ended with an error or was cancelled.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Keeps the array reference it is given without checking it, so any problem with it only
        ''' surfaces when Result is read.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception, the cancelled flag and the user state, and
            ' exposes them as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                ' Throws instead of returning a value when the call failed or was cancelled, so
                ' callers should check Error or Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary()
                ' A Nothing element yields Nothing. An element of another type raises
                ' InvalidCastException, and an empty or missing array raises an indexing or
                ' null-reference error.
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support GetAllClauses2Async
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetAllClauses2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Same pattern as the GetAllClauses arguments: the base class owns the error and
        ''' cancellation state, while this class only holds the payload.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                ' The guard must come before the indexing, because after a failed call the payload
                ' may not hold a usable element zero.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support GetSuggestedSubEntitiesAsync
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetSuggestedSubEntitiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The results array is held by reference, so a change made to it before Result is read
        ''' shows up in the returned value.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary()
                ' Example: a payload of {items} with no error and no cancellation returns items
                ' unchanged. The same payload with Cancelled set to True throws instead.
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support GetSuggestedSubEntities2Async
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetSuggestedSubEntities2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Same typed view as the other clause lookups, so one handler body can serve both
        ''' sub-entity variants.
        ''' </summary>
        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support	GetClausesByTitleAsync
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetClausesByTitleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Builds the arguments for the title search. Its Result works the same way as the other
        ''' clause lookups.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support	GetClausesByTitle2Async
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetClausesByTitle2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Reading Result again repeats the guard and the cast, so each read behaves the same way.
        ''' </summary>
        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    ' Event argument class to support	GetClausesByTitle3Async
    <System.Diagnostics.DebuggerStepThrough(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetClausesByTitle3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Same contract as the other title-search variants. Only element zero of the payload is
        ''' read.
        ''' </summary>
        Public ReadOnly Property Result() As EntityClassificationItem()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), EntityClassificationItem())
            End Get
        End Property
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Partial Public Class GetSearchResultsForStringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Payload for the string search. Unlike the other classes, its element zero is expected to
        ''' be a single GetTitleInfo rather than an array.
        ''' </summary>
        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As GetTitleInfo
            Get
                Me.RaiseExceptionIfNecessary()
                ' A payload element that is an EntityClassificationItem array, or any type other
                ' than GetTitleInfo, makes this cast throw InvalidCastException.
                Return CType(Me.results(0), GetTitleInfo)
            End Get
        End Property
    End Class


End Namespace
