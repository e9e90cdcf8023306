Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Configuration
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Threading

''' <summary>
''' The behaviour the service endpoints take in the program's app.config: a call that waits for its reply does not
''' leave its steps to the calling thread's synchronization context. Under Mono the web request posts steps of its own
''' to that context; on the window's thread, which waits for the reply, they waited until the call's timeout. The
''' context comes back as soon as the thread waits for the reply, so also where the call then ends without one.
''' </summary>
Public NotInheritable Class ReplyWithoutWindowContext
    Inherits BehaviorExtensionElement
    Implements IEndpointBehavior, IClientMessageInspector

    Public Overrides ReadOnly Property BehaviorType As Type
        Get
            Return GetType(ReplyWithoutWindowContext)
        End Get
    End Property

    Protected Overrides Function CreateBehavior() As Object
        Return New ReplyWithoutWindowContext()
    End Function

    Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        clientRuntime.MessageInspectors.Add(Me)
    End Sub

    Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub

    Public Function BeforeSendRequest(ByRef request As Message, channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        Dim objContext = SynchronizationContext.Current
        If objContext Is Nothing Then Return Nothing
        SynchronizationContext.SetSynchronizationContext(New WaitingCallContext(objContext))
        Return objContext
    End Function

    Public Sub AfterReceiveReply(ByRef reply As Message, correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
        If correlationState IsNot Nothing Then SynchronizationContext.SetSynchronizationContext(DirectCast(correlationState, SynchronizationContext))
    End Sub

    ''' <summary>
    ''' The calling thread's context while the call sends: what the request posts goes to the pool, as with none. When the
    ''' thread comes to wait for the reply, it gets its own context back: under Mono a call that ends in an exception (no
    ''' server, a fault, the timeout) reaches no inspector.
    ''' </summary>
    Private NotInheritable Class WaitingCallContext
        Inherits SynchronizationContext

        Private ReadOnly m_objContext As SynchronizationContext

        Public Sub New(objContext As SynchronizationContext)
            m_objContext = objContext
            SetWaitNotificationRequired()
        End Sub

        Public Overrides Function Wait(waitHandles As IntPtr(), waitAll As Boolean, millisecondsTimeout As Integer) As Integer
            SetSynchronizationContext(m_objContext)
            Return WaitHelper(waitHandles, waitAll, millisecondsTimeout)
        End Function
    End Class

End Class
