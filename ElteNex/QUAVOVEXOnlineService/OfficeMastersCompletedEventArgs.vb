' Result wrappers of the OfficeMasters operations that OfficeMastersClient raises in its Completed events:
' the classes a service reference generates beside the client, written from the contract's return types.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Each class holds the raw reply array of one asynchronous call next to the error,
    ''' cancellation flag and caller token that the base AsyncCompletedEventArgs keeps, and exposes
    ''' the reply as a typed Result. The constructor stores the array as given and passes the other
    ''' three values to the base constructor. Result first calls RaiseExceptionIfNecessary, so a
    ''' failed or cancelled call throws rather than returning. Only after that check does it convert
    ''' element 0 of the array to the declared type. Every class here has this same shape and
    ''' differs only in Result's type, so handlers should test Error and Cancelled before reading
    ''' Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AddTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply values of the call in order; only element 0 is ever read. The field is never
        ''' reassigned after construction, but it holds the caller's array itself, so later writes
        ''' to that array change what Result returns.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' exception, cancelled and userState become the base class's Error, Cancelled and
        ''' UserState. results may be Nothing or empty when the call failed, because Result never
        ''' touches it in that case.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base state must be set before Result can be read, since
            ' RaiseExceptionIfNecessary decides from Error and Cancelled alone whether results(0)
            ' is reached.
            MyBase.New(exception, cancelled, userState)
            ' Stores the reference with no copy, length check or type check; a wrong or missing
            ' element only shows up later, when Result is read.
            Me.results = results
        End Sub

        ''' <summary>
        ''' Recomputes on every read, with no caching, so each read repeats both the failure check
        ''' and the conversion.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws a TargetInvocationException whose InnerException is the stored exception
                ' when Error is set. Otherwise it throws an InvalidOperationException when
                ' Cancelled is True. Error is checked first, so a call with both set reports the
                ' error.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Integer converts at run time instead of only unboxing. For
                ' example, a boxed 42 gives 42, a boxed Long 300 gives 300, a boxed Double 2.5
                ' rounds to even and gives 2, and Nothing gives 0. A Long beyond the Integer range
                ' raises OverflowException. A Nothing array raises NullReferenceException, and an
                ' empty one raises IndexOutOfRangeException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply and uses the same storage, failure check and conversion as
    ''' AddTagCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AddTagsToOMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A missing value (Nothing in element 0) comes back as 0, so a handler cannot tell
                ' it from a real zero.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply; Result throws on failure or cancellation before element 0 is read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CreateDraftFromPublishedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Numeric or numeric-string payloads are converted, not rejected; for example, the
                ' string "12" yields 12.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply with the shared pattern: the array is kept as passed, and Result
    ''' checks Error, then Cancelled, then converts element 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DeleteDraftOfficeMasterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in element 0 becomes 0, and a non-numeric object raises
                ' InvalidCastException here, not in the constructor.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply; it has the same members and conversion as the other Integer-typed
    ''' classes here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DeletePublishedOfficeMasterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                ' Reading Result in a handler for a failed call throws again on each read, since
                ' nothing is cached.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply, converted from element 0 only after Error and Cancelled are both
    ''' clear.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DeleteTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Elements past index 0 are ignored; a three-element array {5, 9, 1} yields 5.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of (Guid, Boolean) pairs, read through each Tuple's Item1 and Item2.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DoOfficeMastersExistCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Tuple(Of System.Guid, Boolean)()
            Get
                Me.RaiseExceptionIfNecessary
                ' This is a reference conversion, so Nothing stays Nothing and the caller must
                ' guard against it. An object that is not a Tuple(Of Guid, Boolean) array raises
                ' InvalidCastException, and the array is returned by reference, with no copy.
                Return CType(Me.results(0),System.Tuple(Of System.Guid, Boolean)())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single QUAVOVEXOnlineServiceOfficeMastersResult object; the members and failure
    ''' check are the same as in the other classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DoesAddCauseDuplicateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference conversion; Nothing in element 0 passes through as Nothing, and any
                ' other type raises InvalidCastException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a Boolean reply; Result throws on error or cancellation before the value is converted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DoesCacheNeedUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Converts at run time, so Nothing gives False, a nonzero number gives True, and
                ' the string "True" gives True. A missing value therefore reads as False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply and follows the same pattern as AddTagCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class EditTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' As with the other Integer results, Nothing becomes 0 and an out-of-range Long
                ' raises OverflowException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of ContentIndexOfficeMaster; an empty array and Nothing are distinct outcomes
    ''' the caller must handle separately.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllOfficeMastersForContentIndexCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.ContentIndexOfficeMaster()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array reference in element 0 is returned directly, so a handler that edits
                ' it changes what later reads of Result return.
                Return CType(Me.results(0),QUAVOVEXOnlineService.ContentIndexOfficeMaster())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array; its members and failure check are the same as in
    ''' GetAllOfficeMastersLiteCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllOfficeMastersLite2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through unchanged; a non-matching array type raises
                ' InvalidCastException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array and shares its Result type with several other classes in
    ''' this file, though each class stays separate.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllOfficeMastersLiteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns element 0 as the same array reference, without copying it.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of OfficeMasterTagInfo, read only after the error and cancellation check
    ''' passes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllTagInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterTagInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing stays Nothing here; only a wrong runtime type raises
                ' InvalidCastException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterTagInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a String array; the individual strings are not checked or trimmed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllTagsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference conversion from Object to String(), so an array of some other
                ' element type raises InvalidCastException instead of being converted item by
                ' item.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array; the members and failure check are the same as in the
    ''' other Lite-array classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetDuplicateOMLitesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is returned as the same array reference or as Nothing.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array, with the Error-then-Cancelled check applied before the
    ''' read.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOMChildrenLiteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' If the reply array is empty, this index raises IndexOutOfRangeException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array; the result is an array type even though the class name
    ''' is singular.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOMParentLiteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through, so callers must check for it before indexing into the
                ' result.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single OfficeMasterInfoCompressed object, read through the same failure check as the
    ''' other classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterByID2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference conversion; Nothing is returned as Nothing, not as an empty object.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoCompressed)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single OfficeMasterInfo object; it is the same shape as the class above except for
    ''' Result's type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterByIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' A wrong runtime type raises InvalidCastException when Result is read, not when
                ' the object is built.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single OfficeMasterInfoCompressed object, like
    ''' GetOfficeMasterByID2CompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterForEditor2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the object in element 0 as the same reference, or Nothing.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoCompressed)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single OfficeMasterInfo object, returned only when Error and Cancelled are both
    ''' clear.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterForEditorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through unchanged to the caller.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single KeywordInfo object; the members and failure check are the same as in every
    ''' class here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterKeywordForValidateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.KeywordInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference conversion; Nothing is returned as Nothing, and a mismatched type
                ' raises InvalidCastException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.KeywordInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a Date reply; note that a missing value does not surface as Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterLastModifiedDateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' Converts at run time, so Nothing gives Date.MinValue rather than an error, and a
                ' date string is parsed. A caller that needs to detect "no value" has to compare
                ' against Date.MinValue.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array, read after the Error-then-Cancelled check.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMastersBySearchStringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is returned as the same array reference, or as Nothing.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an OfficeMasterInfoLite array; the members are the same as in
    ''' GetAllOfficeMastersLiteCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMastersLiteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoLite()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing passes through; an empty array stays an empty array.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoLite())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of OfficeMasterInfoCompressed, read only after both failure checks pass.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMastersPMClausesforWorkSection2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfoCompressed()
            Get
                Me.RaiseExceptionIfNecessary
                ' A reference conversion to the array type, with no element-by-element conversion;
                ' mismatches raise InvalidCastException.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfoCompressed())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of OfficeMasterInfo; it differs from the class above only in the element
    ''' type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMastersPMClausesforWorkSectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.OfficeMasterInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in element 0 is returned as Nothing.
                Return CType(Me.results(0),QUAVOVEXOnlineService.OfficeMasterInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of SourceDocumentInfo, following the same store-then-check-then-convert order
    ''' as the other classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSourceDocumentsForOfficeMasterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As QUAVOVEXOnlineService.SourceDocumentInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array in element 0 is returned by reference, without copying it.
                Return CType(Me.results(0),QUAVOVEXOnlineService.SourceDocumentInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply; the name is used as it stands in the contract.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LinkEntitesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing becomes 0 and a boxed Double is rounded to even, so 3.5 gives 4.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply with the same members and failure check as AddTagCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class MergeTagsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws OverflowException for a Long outside the Integer range, for example
                ' 3000000000.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply; it is separate from PublishOfficeMasterCompletedEventArgs but has
    ''' the identical shape.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class PublishOfficeMaster2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' The same Integer conversion as above; Nothing in element 0 reads as 0.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply, read through the Error-then-Cancelled check before conversion.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class PublishOfficeMasterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Converts element 0 at run time; a non-numeric object raises
                ' InvalidCastException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply with the same members as SaveToDraftCompletedEventArgs.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SaveToDraft2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing becomes 0, so a missing value and a zero reply look the same to the
                ' caller.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply and follows the shared store, check and convert order.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SaveToDraftCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Elements after index 0 are ignored, and an empty array raises
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer reply and matches LinkEntitesCompletedEventArgs in every member except the
    ''' class name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UnLinkEntitesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' The same Integer conversion as the other classes; a cancelled call never reaches
                ' this line because the check above throws first.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

End Namespace
