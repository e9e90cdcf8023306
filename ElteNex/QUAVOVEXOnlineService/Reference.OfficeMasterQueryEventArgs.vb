' Carries the outcome of asynchronous service calls that return arrays of OfficeMasterInfo, one
' class per operation. The completion handler gets the raw result array along with any error, the
' cancel flag and the caller's state, and reads Result to get the typed array.
Namespace QUAVOVEXOnlineService

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetOfficeMasterByClassificationIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw values handed over when the call completes; Result reads only the first element, as
        ''' an OfficeMasterInfo array.
        ''' </summary>
        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As OfficeMasterInfo()
            Get
                ' Throws if the call failed, wrapping the stored error, or if it was cancelled, so
                ' no result is read from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),OfficeMasterInfo())
            End Get
        End Property
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetAllOfficeMastersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As OfficeMasterInfo()
            Get
                ' The same check as above runs before the first element is cast.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),OfficeMasterInfo())
            End Get
        End Property
    End Class
End Namespace
