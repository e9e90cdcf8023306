' The update service's SOAP proxy and the types it carries: the classes a web reference generates
' beside the delegates in Reference.vb, written from their caller (OnlineUpdates.VersionInfo) with
' the one operation it calls. The address comes from the setting the code keeps for it,
' Settings.QUAVOVEXOnlineUpdates.QUAVOVEXOnlineUpdatesWebServiceUrl, as the QUAVOVEXPlus proxy does.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace OnlineUpdateWebReference

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Holds the authentication header sent with GetAllVersions. The SoapHeader attribute on
        ''' that method names the property clsSoapHeaderAuthValue, and the proxy reads that property
        ''' when it builds each request, so assign it before calling GetAllVersions or
        ''' GetAllVersionsAsync.
        ''' </summary>
        Private clsSoapHeaderAuthValueField As clsSoapHeaderAuth

        ''' <summary>
        ''' Completion callback for GetAllVersionsAsync. It is created on the first asynchronous
        ''' call and then reused by every later call on this proxy.
        ''' </summary>
        Private GetAllVersionsOperationCompleted As System.Threading.SendOrPostCallback

        Public Sub New()
            MyBase.New
            ' The base constructor runs first, then the address is taken from the setting. A
            ' caller can still assign Url afterwards to send one proxy's calls somewhere else.
            Me.Url = ElteNex.Settings.QUAVOVEXOnlineUpdates.QUAVOVEXOnlineUpdatesWebServiceUrl
        End Sub

        ''' <summary>
        ''' The SoapHeader attribute finds this property by its name as a string, so renaming it
        ''' means changing that string as well.
        ''' </summary>
        Public Property clsSoapHeaderAuthValue() As clsSoapHeaderAuth
            Get
                Return Me.clsSoapHeaderAuthValueField
            End Get
            Set
                Me.clsSoapHeaderAuthValueField = value
            End Set
        End Property

        ''' <summary>
        ''' Raised by OnGetAllVersionsOperationCompleted once for each asynchronous call, whether
        ''' the call succeeded, failed or was cancelled.
        ''' </summary>
        Public Event GetAllVersionsCompleted As GetAllVersionsCompletedEventHandler

        ''' <summary>
        ''' Blocking form. It sends a request with no arguments, plus the auth header, and returns
        ''' the product list. Network and SOAP faults reach the caller as exceptions thrown by
        ''' Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("clsSoapHeaderAuthValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAllVersions", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllVersions() As ProductType()
            ' The operation takes no parameters, so the argument array has zero elements (upper
            ' bound -1). Invoke returns the reply's values with the return value first.
            Dim results() As Object = Me.Invoke("GetAllVersions", New Object(-1) {})
            ' Element 0 is the returned ProductType array.
            Return CType(results(0),ProductType())
        End Function

        Public Overloads Sub GetAllVersionsAsync()
            ' Starts the call with a userState of Nothing, so the completion event carries
            ' UserState Nothing.
            Me.GetAllVersionsAsync(Nothing)
        End Sub

        ''' <summary>
        ''' Returns at once. The reply arrives later through GetAllVersionsCompleted.
        ''' </summary>
        Public Overloads Sub GetAllVersionsAsync(ByVal userState As Object)
            If (Me.GetAllVersionsOperationCompleted Is Nothing) Then
                Me.GetAllVersionsOperationCompleted = AddressOf Me.OnGetAllVersionsOperationCompleted
            End If
            ' userState is carried unchanged to the event arguments, so a caller with several
            ' pending calls can tell them apart. It is also the value CancelAsync matches on.
            Me.InvokeAsync("GetAllVersions", New Object(-1) {}, Me.GetAllVersionsOperationCompleted, userState)
        End Sub

        Private Sub OnGetAllVersionsOperationCompleted(ByVal arg As Object)
            ' GetAllVersionsCompletedEvent is the hidden field VB declares for the event. Checking
            ' it skips building the arguments when no handler is attached.
            If (Not (Me.GetAllVersionsCompletedEvent) Is Nothing) Then
                ' arg is the InvokeCompletedEventArgs built by the base class. Its Results holds
                ' the same array the blocking path reads.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed or cancelled call still raises the event, with Error or Cancelled set
                ' and the results copied unchanged.
                RaiseEvent GetAllVersionsCompleted(Me, New GetAllVersionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The base class's CancelAsync is Protected. This Public forwarder lets callers cancel a
        ''' pending GetAllVersionsAsync by passing the userState it was started with.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1590.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
    Partial Public Class clsSoapHeaderAuth
        Inherits System.Web.Services.Protocols.SoapHeader

        ''' <summary>
        ''' Each public field of the header is written as a child element under the field's name.
        ''' Renaming a field changes what the service receives.
        ''' </summary>
        Public Username As String

        Public Password As String

        Public KeyString As String

        Public ProductName As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1590.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ProductType

        ''' <summary>
        ''' Each field is filled from the reply element of the same name. A field whose element is
        ''' absent from the reply stays Nothing.
        ''' </summary>
        Public Name As String

        Public Version As String

        Public RequiredVersion As String

        Public URLDownload As String

        Public URLInfo As String
    End Class

    ''' <summary>A data file listed by the update service (held by VersionInfo.DataFiles).</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1590.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class TheFiles
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1590.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAllVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The Results array from the base class's completion arguments. Element 0 is the
        ''' operation's return value.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ProductType()
            Get
                ' Throws if the call was cancelled (InvalidOperationException) or failed
                ' (TargetInvocationException wrapping Error). Callers should therefore check
                ' Cancelled and Error before reading Result.
                Me.RaiseExceptionIfNecessary
                ' Casts the first element back to the product array, as the blocking path does.
                Return CType(Me.results(0),ProductType())
            End Get
        End Property
    End Class

    ' The completion arguments of the operations that Reference.vb declares delegates for and that
    ' nothing calls; their replies are not in the files, so they carry only the call's outcome.
    Partial Public Class GetVersionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Passes only the outcome to the base class: Error, Cancelled and UserState. These
        ''' arguments carry no results.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Partial Public Class GetSpecificVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Like GetVersionsCompletedEventArgs, it exposes only Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Partial Public Class GetVersions2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Carries the call's outcome only. There is no Result property to read.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

End Namespace
