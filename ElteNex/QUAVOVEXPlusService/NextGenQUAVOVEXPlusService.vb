Namespace QUAVOVEXPlusService

    ''' <summary>
    ''' Typed SOAP client for the catalogue service. Every operation comes in three parts: a
    ''' blocking method, a pair of Async overloads, and a private completion callback that raises
    ''' the matching Completed event. The blocking methods hold the calling thread until the
    ''' response arrives or the base Timeout expires, which freezes a Windows Forms UI thread for
    ''' that time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="NextGenQUAVOVEXPlusServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class NextGenQUAVOVEXPlusService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' One reusable completion delegate per operation. Each is created on the first Async call
        ''' of its operation and kept for the life of the instance.
        ''' </summary>
        Private ReturnManufacturersAZOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Assigned on the first run of the four-argument ReturnLightManufacturersForClauseAsync
        ''' and stays Nothing until then. The three-argument overload reaches that assignment only
        ''' by delegating to it.
        ''' </summary>
        Private ReturnLightManufacturersForClauseOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Points at OnReturnManufacturerInfoForClauseOperationCompleted once the five-argument
        ''' Async overload has run.
        ''' </summary>
        Private ReturnManufacturerInfoForClauseOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set lazily by the overload that takes a LicenceType and a userState, and reused for
        ''' every later call of that operation on this instance.
        ''' </summary>
        Private ReturnLightManufacturersForWorkSectionOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnManufacturersForWorkSectionOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The callback stored here forwards a result that holds a Boolean rather than an XML node.
        ''' </summary>
        Private AreQUAVOVEXPlusProductsForNotationOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnProductsByClauseNotationOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnProductsForClause_NewCAWSOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnManufacturersByClauseNotationOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Belongs to the notation-only manufacturer lookup, which is a different operation from
        ''' ReturnManufacturersByClauseNotation and has its own callback.
        ''' </summary>
        Private ReturnManufacturersForClause_NewCAWSOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnProductsForClauseOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnAllProductsByManufacturerNameOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnAllProductsForManufacturerOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnClauseXMLForManufactuerAndProductIDOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnWorkSectionOverviewOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Four separate delegate fields serve the image operations here and below, one for each of
        ''' the logo-by-array-and-size, logo-by-array, logo-by-range and clause-image operations.
        ''' Results of different image calls are therefore routed to different events.
        ''' </summary>
        Private ReturnLogoForManufacturersInArrayAndSizeOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnLogoForManufacturersInArrayOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnLogoForManufacturersInRangeOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnImagesForClauseAndSizeOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnImagesForClauseAndSize_NewCAWSOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnImagesForClause_NewCAWSOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnImagesForClauseOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnClauseTitleOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Its callback raises the event with plain AsyncCompletedEventArgs, because this operation
        ''' returns nothing.
        ''' </summary>
        Private LogManufacturerStatOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnProductReferencesForProductOperationCompleted As System.Threading.SendOrPostCallback

        Private ReturnProductReferencesForProductAndClauseOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Last of the per-operation delegate fields. Like the others, it is written only from its
        ''' own Async overload and read only by InvokeAsync.
        ''' </summary>
        Private ReturnProductXMLOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Tracks whether UseDefaultCredentials reflects a caller's choice or only the automatic
        ''' localhost default. The Url setter may undo the automatic default but never an explicit
        ''' choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint always comes from the application settings. Callers that need another
        ''' server assign Url after construction, and that assignment goes through the credential
        ''' rules below.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs before anything else here, so the base Url and credential
            ' values already exist when the shadowed setter first reads them on the next line.
            MyBase.New
            ' This goes through the shadowed Url setter. Nothing in this class has assigned a
            ' local address before this point, so the setter's reset check does not fire here.
            Me.Url = ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusWebServiceUrl
            ' The check reads the address just stored. A settings value of localhost:5000 takes
            ' this branch, while a remote host, or localhost on port 80, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which marks the value as
                ' explicit. The next line has to run afterwards to mark it automatic again, so
                ' that moving to a remote URL later can still turn it off.
                Me.UseDefaultCredentials = true
                ' Traced for a settings value of localhost:5000: UseDefaultCredentials ends up
                ' True and the flag False. A later Url of a remote host therefore meets all three
                ' conditions in the setter and switches credentials off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting address, the credential setting is frozen as far as the
                ' Url setter is concerned. Pointing this instance at localhost later does not
                ' switch default credentials on.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' This property hides the base one rather than overriding it. Code holding the instance
        ''' through a SoapHttpClientProtocol or WebClientProtocol reference sets the base Url
        ''' directly and skips the credential bookkeeping above.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' No separate copy of the address is kept. Reading through this property or
                ' through a base-typed reference gives the same value.
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are turned off automatically only when all three conditions
                ' hold: the current address is local, the caller has never set
                ' UseDefaultCredentials, and the new address is not local. For example, an
                ' instance built for localhost:5000 that is then pointed at a remote server stops
                ' sending the Windows identity. If the caller set the flag in between, it is left
                ' alone.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly instead of Me.UseDefaultCredentials.
                    ' Going through the shadowed setter would mark the value as explicit, and
                    ' every later Url change would then skip this reset.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old URL must be examined before this assignment. Swapping the two steps
                ' would compare the new URL with itself, and the automatic reset would never fire.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' This also hides the base property, so the explicit-set flag is recorded only when the
        ''' caller goes through this class's type.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads the base storage, so the value matches what requests actually use, however
                ' it was last set.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The value is stored on the base class, because that is the setting the request
                ' pipeline reads. The shadow only adds the bookkeeping line that follows.
                MyBase.UseDefaultCredentials = value
                ' Any assignment, True or False, marks the choice as explicit. After that, later
                ' Url changes never alter the credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' VB generates a hidden backing field named after each event with an Event suffix. The
        ''' completion callbacks test that field to find out whether anyone has subscribed.
        ''' </summary>
        Public Event ReturnManufacturersAZCompleted As ReturnManufacturersAZCompletedEventHandler

        ''' <summary>
        ''' Raised only from OnReturnLightManufacturersForClauseOperationCompleted. A call to the
        ''' blocking ReturnLightManufacturersForClause never raises it.
        ''' </summary>
        Public Event ReturnLightManufacturersForClauseCompleted As ReturnLightManufacturersForClauseCompletedEventHandler

        Public Event ReturnManufacturerInfoForClauseCompleted As ReturnManufacturerInfoForClauseCompletedEventHandler

        Public Event ReturnLightManufacturersForWorkSectionCompleted As ReturnLightManufacturersForWorkSectionCompletedEventHandler

        Public Event ReturnManufacturersForWorkSectionCompleted As ReturnManufacturersForWorkSectionCompletedEventHandler

        ''' <summary>
        ''' The handler receives the outcome of a Boolean operation. Before relying on the answer,
        ''' check Error and Cancelled, which are carried over unchanged.
        ''' </summary>
        Public Event AreQUAVOVEXPlusProductsForNotationCompleted As AreQUAVOVEXPlusProductsForNotationCompletedEventHandler

        Public Event ReturnProductsByClauseNotationCompleted As ReturnProductsByClauseNotationCompletedEventHandler

        Public Event ReturnProductsForClause_NewCAWSCompleted As ReturnProductsForClause_NewCAWSCompletedEventHandler

        ''' <summary>
        ''' Kept apart from ReturnManufacturersForClause_NewCAWSCompleted, so a handler here hears
        ''' only calls that sent the client identification fields.
        ''' </summary>
        Public Event ReturnManufacturersByClauseNotationCompleted As ReturnManufacturersByClauseNotationCompletedEventHandler

        Public Event ReturnManufacturersForClause_NewCAWSCompleted As ReturnManufacturersForClause_NewCAWSCompletedEventHandler

        Public Event ReturnProductsForClauseCompleted As ReturnProductsForClauseCompletedEventHandler

        Public Event ReturnAllProductsByManufacturerNameCompleted As ReturnAllProductsByManufacturerNameCompletedEventHandler

        Public Event ReturnAllProductsForManufacturerCompleted As ReturnAllProductsForManufacturerCompletedEventHandler

        Public Event ReturnClauseXMLForManufactuerAndProductIDCompleted As ReturnClauseXMLForManufactuerAndProductIDCompletedEventHandler

        Public Event ReturnWorkSectionOverviewCompleted As ReturnWorkSectionOverviewCompletedEventHandler

        ''' <summary>
        ''' A handler attached here does not hear ReturnLogoForManufacturersInArray calls, which
        ''' raise their own event even though both return image arrays.
        ''' </summary>
        Public Event ReturnLogoForManufacturersInArrayAndSizeCompleted As ReturnLogoForManufacturersInArrayAndSizeCompletedEventHandler

        Public Event ReturnLogoForManufacturersInArrayCompleted As ReturnLogoForManufacturersInArrayCompletedEventHandler

        Public Event ReturnLogoForManufacturersInRangeCompleted As ReturnLogoForManufacturersInRangeCompletedEventHandler

        Public Event ReturnImagesForClauseAndSizeCompleted As ReturnImagesForClauseAndSizeCompletedEventHandler

        Public Event ReturnImagesForClauseAndSize_NewCAWSCompleted As ReturnImagesForClauseAndSize_NewCAWSCompletedEventHandler

        Public Event ReturnImagesForClause_NewCAWSCompleted As ReturnImagesForClause_NewCAWSCompletedEventHandler

        Public Event ReturnImagesForClauseCompleted As ReturnImagesForClauseCompletedEventHandler

        Public Event ReturnClauseTitleCompleted As ReturnClauseTitleCompletedEventHandler

        ''' <summary>
        ''' Unlike the other events, the handler type for this one is given AsyncCompletedEventArgs,
        ''' with no results to read.
        ''' </summary>
        Public Event LogManufacturerStatCompleted As LogManufacturerStatCompletedEventHandler

        Public Event ReturnProductReferencesForProductCompleted As ReturnProductReferencesForProductCompletedEventHandler

        Public Event ReturnProductReferencesForProductAndClauseCompleted As ReturnProductReferencesForProductAndClauseCompletedEventHandler

        ''' <summary>
        ''' Raised on the synchronization context that was current when ReturnProductXMLAsync was
        ''' called, the same as every other Completed event in this class.
        ''' </summary>
        Public Event ReturnProductXMLCompleted As ReturnProductXMLCompletedEventHandler

        ''' <summary>
        ''' The SOAP action, the namespaces and the Wrapped literal style must match the service
        ''' contract. With the Wrapped style, each VB parameter name becomes an XML element name in
        ''' the request, so renaming a parameter changes what the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnManufacturersAZ", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnManufacturersAZ() As System.Xml.XmlNode
            ' The string passed to Invoke must equal this method's name, because the base class
            ' finds the SOAP metadata by looking up that method on this type. New Object(-1) {} is
            ' an empty array, meaning the operation takes no arguments.
            Dim results() As Object = Me.Invoke("ReturnManufacturersAZ", New Object(-1) {})
            ' The first element of the results array is the operation's return value, deserialized
            ' as an XmlNode rather than a typed object. Callers navigate the returned XML
            ' themselves.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' The short overload passes Nothing as userState. Such a call cannot be told apart from
        ''' other calls by state, and CancelAsync cannot single it out.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersAZAsync()
            ' Delegating keeps the lazy delegate setup and the InvokeAsync call in one place. A
            ' change made to the full overload also covers this one.
            Me.ReturnManufacturersAZAsync(Nothing)
        End Sub

        Public Overloads Sub ReturnManufacturersAZAsync(ByVal userState As Object)
            ' The delegate is created lazily, once. Every later call of this operation reuses it,
            ' so concurrent calls share one callback and are distinguished only by their
            ' userState.
            If (Me.ReturnManufacturersAZOperationCompleted Is Nothing) Then
                ' AddressOf binds the callback to this instance. The stored delegate therefore
                ' keeps raising events on the client that started the call, and the client lives
                ' as long as the delegate is held.
                Me.ReturnManufacturersAZOperationCompleted = AddressOf Me.OnReturnManufacturersAZOperationCompleted
            End If
            ' The request runs in the background. The callback is posted through the
            ' synchronization context that was current when InvokeAsync was called, so a call
            ' started on the UI thread raises its Completed event on that thread.
            Me.InvokeAsync("ReturnManufacturersAZ", New Object(-1) {}, Me.ReturnManufacturersAZOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The argument is always the InvokeCompletedEventArgs built by the base class. It carries
        ''' the results array, any error, the cancelled flag and the caller's userState.
        ''' </summary>
        Private Sub OnReturnManufacturersAZOperationCompleted(ByVal arg As Object)
            ' With no subscribers, the response is dropped without building event arguments.
            ' Attach handlers before starting the call, or the result of that call is lost.
            If (Not (Me.ReturnManufacturersAZCompletedEvent) Is Nothing) Then
                ' The cast would throw InvalidCastException if anything other than
                ' InvokeCompletedEventArgs arrived. In this class only InvokeAsync posts to the
                ' callback, and it supplies that type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through unchanged. A failed or cancelled call
                ' still raises the event, and it is up to the handler to check them before reading
                ' results.
                RaiseEvent ReturnManufacturersAZCompleted(Me, New ReturnManufacturersAZCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The action name, the method name and both Invoke strings all read
        ''' ReturnLightManufacturersForClause. The strGroup, strWorkSection and strClause parameter
        ''' names become the request's element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnLightManufacturersForClause", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnLightManufacturersForClause(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As System.Xml.XmlNode
            ' Arguments are placed by position. ("G", "W", "C") becomes a three-element array in
            ' exactly that order, and any failure surfaces as an exception thrown from Invoke, not
            ' as a return value.
            Dim results() As Object = Me.Invoke("ReturnLightManufacturersForClause", New Object() {strGroup, strWorkSection, strClause})
            ' If results(0) is Nothing, CType returns Nothing for this reference type instead of
            ' throwing. Callers should test the node before navigating it.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so a call made through this overload cannot be cancelled on
        ''' its own.
        ''' </summary>
        Public Overloads Sub ReturnLightManufacturersForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String)
            Me.ReturnLightManufacturersForClauseAsync(strGroup, strWorkSection, strClause, Nothing)
        End Sub

        ''' <summary>
        ''' Returns at once. Errors are not thrown here; the base class captures them and hands them
        ''' to the callback in the Error property.
        ''' </summary>
        Public Overloads Sub ReturnLightManufacturersForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal userState As Object)
            If (Me.ReturnLightManufacturersForClauseOperationCompleted Is Nothing) Then
                Me.ReturnLightManufacturersForClauseOperationCompleted = AddressOf Me.OnReturnLightManufacturersForClauseOperationCompleted
            End If
            ' A fresh argument array is built on every call, so two overlapping calls never share
            ' one array, though they do share the completion delegate.
            Me.InvokeAsync("ReturnLightManufacturersForClause", New Object() {strGroup, strWorkSection, strClause}, Me.ReturnLightManufacturersForClauseOperationCompleted, userState)
        End Sub

        Private Sub OnReturnLightManufacturersForClauseOperationCompleted(ByVal arg As Object)
            ' The hidden ReturnLightManufacturersForClauseCompletedEvent field is Nothing until
            ' the first AddHandler, and it returns to Nothing after the last RemoveHandler.
            If (Not (Me.ReturnLightManufacturersForClauseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the whole Results array. The typed result is taken from
                ' it inside that args class, not here.
                RaiseEvent ReturnLightManufacturersForClauseCompleted(Me, New ReturnLightManufacturersForClauseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Four wrapped elements are sent, in this order: strFolderName, strGroup, strWorkSection,
        ''' strClause. The folder name comes first, ahead of the clause path used by
        ''' ReturnLightManufacturersForClause.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnManufacturerInfoForClause", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnManufacturerInfoForClause(ByVal strFolderName As String, ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As System.Xml.XmlNode
            ' Putting strFolderName anywhere but first would move every string one element along.
            ' Because all four are strings, the compiler would not catch it.
            Dim results() As Object = Me.Invoke("ReturnManufacturerInfoForClause", New Object() {strFolderName, strGroup, strWorkSection, strClause})
            ' The reply is taken as raw XML. The layout of the manufacturer data has to be read by
            ' the caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Same argument order as the blocking form, with Nothing added as userState.
        ''' </summary>
        Public Overloads Sub ReturnManufacturerInfoForClauseAsync(ByVal strFolderName As String, ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String)
            Me.ReturnManufacturerInfoForClauseAsync(strFolderName, strGroup, strWorkSection, strClause, Nothing)
        End Sub

        ''' <summary>
        ''' userState does not go into the request. It only travels with the pending call and comes
        ''' back in the event args, so any object that tells calls apart will do.
        ''' </summary>
        Public Overloads Sub ReturnManufacturerInfoForClauseAsync(ByVal strFolderName As String, ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal userState As Object)
            If (Me.ReturnManufacturerInfoForClauseOperationCompleted Is Nothing) Then
                Me.ReturnManufacturerInfoForClauseOperationCompleted = AddressOf Me.OnReturnManufacturerInfoForClauseOperationCompleted
            End If
            ' The callback field was set just above if it was still Nothing, so InvokeAsync always
            ' receives a delegate.
            Me.InvokeAsync("ReturnManufacturerInfoForClause", New Object() {strFolderName, strGroup, strWorkSection, strClause}, Me.ReturnManufacturerInfoForClauseOperationCompleted, userState)
        End Sub

        Private Sub OnReturnManufacturerInfoForClauseOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the completion is dropped and the Results are never examined.
            If (Not (Me.ReturnManufacturerInfoForClauseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied across unchanged, so handler code
                ' checks them exactly as it would on the base args.
                RaiseEvent ReturnManufacturerInfoForClauseCompleted(Me, New ReturnManufacturerInfoForClauseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The LicenceType argument is serialized into the request along with the group and work
        ''' section strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnLightManufacturersForWorkSection", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnLightManufacturersForWorkSection(ByVal strGroup As String, ByVal strWorkSection As String, ByVal objLicenceType As LicenceType) As System.Xml.XmlNode
            ' objLicenceType travels as the third element. The serializer writes it according to
            ' the LicenceType type's own XML mapping, which is why the parameter is typed and not
            ' a string.
            Dim results() As Object = Me.Invoke("ReturnLightManufacturersForWorkSection", New Object() {strGroup, strWorkSection, objLicenceType})
            ' The result is an XML node, like the other manufacturer lookups, even though the
            ' request carries a typed licence value.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Keeps the three typed parameters and adds Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnLightManufacturersForWorkSectionAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal objLicenceType As LicenceType)
            Me.ReturnLightManufacturersForWorkSectionAsync(strGroup, strWorkSection, objLicenceType, Nothing)
        End Sub

        ''' <summary>
        ''' A LicenceType passed here is held in the argument array until the request is written.
        ''' Changing the object afterwards on another thread can affect what is sent.
        ''' </summary>
        Public Overloads Sub ReturnLightManufacturersForWorkSectionAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal objLicenceType As LicenceType, ByVal userState As Object)
            If (Me.ReturnLightManufacturersForWorkSectionOperationCompleted Is Nothing) Then
                Me.ReturnLightManufacturersForWorkSectionOperationCompleted = AddressOf Me.OnReturnLightManufacturersForWorkSectionOperationCompleted
            End If
            ' The argument order must match the blocking method: group, work section, then licence
            ' type.
            Me.InvokeAsync("ReturnLightManufacturersForWorkSection", New Object() {strGroup, strWorkSection, objLicenceType}, Me.ReturnLightManufacturersForWorkSectionOperationCompleted, userState)
        End Sub

        Private Sub OnReturnLightManufacturersForWorkSectionOperationCompleted(ByVal arg As Object)
            ' Each operation tests its own hidden event field, so subscribing to a different
            ' Completed event does not keep this result from being dropped.
            If (Not (Me.ReturnLightManufacturersForWorkSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnLightManufacturersForWorkSectionCompleted(Me, New ReturnLightManufacturersForWorkSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The work section lookup without a licence argument sends only the group and work section
        ''' elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnManufacturersForWorkSection", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnManufacturersForWorkSection(ByVal strGroup As String, ByVal strWorkSection As String) As System.Xml.XmlNode
            ' Two strings in the order group, work section. A call of ("G", "W") fills the array
            ' as {"G", "W"}.
            Dim results() As Object = Me.Invoke("ReturnManufacturersForWorkSection", New Object() {strGroup, strWorkSection})
            ' results(0) holds the deserialized return element, here taken as an XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersForWorkSectionAsync(ByVal strGroup As String, ByVal strWorkSection As String)
            Me.ReturnManufacturersForWorkSectionAsync(strGroup, strWorkSection, Nothing)
        End Sub

        ''' <summary>
        ''' Concurrent calls of this operation all run through the single delegate stored on the
        ''' first call.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersForWorkSectionAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal userState As Object)
            If (Me.ReturnManufacturersForWorkSectionOperationCompleted Is Nothing) Then
                Me.ReturnManufacturersForWorkSectionOperationCompleted = AddressOf Me.OnReturnManufacturersForWorkSectionOperationCompleted
            End If
            ' This operation has its own callback, so it never completes into the handler of the
            ' LicenceType variant.
            Me.InvokeAsync("ReturnManufacturersForWorkSection", New Object() {strGroup, strWorkSection}, Me.ReturnManufacturersForWorkSectionOperationCompleted, userState)
        End Sub

        Private Sub OnReturnManufacturersForWorkSectionOperationCompleted(ByVal arg As Object)
            ' Checked again at completion time, so a handler removed while the call was in flight
            ' means the result is dropped.
            If (Not (Me.ReturnManufacturersForWorkSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args object is built only once a subscriber is known to exist.
                RaiseEvent ReturnManufacturersForWorkSectionCompleted(Me, New ReturnManufacturersForWorkSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a plain Boolean instead of XML, which makes this the cheapest way to find out
        ''' whether any products exist for a notation before fetching them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AreQUAVOVEXPlusProductsForNotation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AreQUAVOVEXPlusProductsForNotation(ByVal strNotation As String) As Boolean
            ' Only the notation element is sent.
            Dim results() As Object = Me.Invoke("AreQUAVOVEXPlusProductsForNotation", New Object() {strNotation})
            ' CType unboxes the deserialized Boolean held in the first element of the results
            ' array.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' A cheap existence check that can be started without blocking. The Boolean arrives later
        ''' in the event args.
        ''' </summary>
        Public Overloads Sub AreQUAVOVEXPlusProductsForNotationAsync(ByVal strNotation As String)
            Me.AreQUAVOVEXPlusProductsForNotationAsync(strNotation, Nothing)
        End Sub

        ''' <summary>
        ''' Pair it with a distinct userState when several notations are checked at once, so each
        ''' answer can be matched to its notation.
        ''' </summary>
        Public Overloads Sub AreQUAVOVEXPlusProductsForNotationAsync(ByVal strNotation As String, ByVal userState As Object)
            If (Me.AreQUAVOVEXPlusProductsForNotationOperationCompleted Is Nothing) Then
                Me.AreQUAVOVEXPlusProductsForNotationOperationCompleted = AddressOf Me.OnAreQUAVOVEXPlusProductsForNotationOperationCompleted
            End If
            ' The single string goes in a one-element argument array.
            Me.InvokeAsync("AreQUAVOVEXPlusProductsForNotation", New Object() {strNotation}, Me.AreQUAVOVEXPlusProductsForNotationOperationCompleted, userState)
        End Sub

        Private Sub OnAreQUAVOVEXPlusProductsForNotationOperationCompleted(ByVal arg As Object)
            ' A Boolean operation follows the same drop-if-unsubscribed rule as the XML
            ' operations.
            If (Not (Me.AreQUAVOVEXPlusProductsForNotationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array still carries the Boolean in element zero. The args class is
                ' what turns it into a typed value.
                RaiseEvent AreQUAVOVEXPlusProductsForNotationCompleted(Me, New AreQUAVOVEXPlusProductsForNotationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Besides the notation and manufacturer, the request carries client name, version, user
        ''' and practice identifiers. Each string is sent as its own element, in this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductsByClauseNotation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductsByClauseNotation(ByVal notation As String, ByVal manufacturerName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String) As System.Xml.XmlNode
            ' The six strings go by position: notation, manufacturerName, clientName,
            ' clientVersion, userId, practiceName. They are all strings, so swapping two of them
            ' compiles and sends wrong values without any error.
            Dim results() As Object = Me.Invoke("ReturnProductsByClauseNotation", New Object() {notation, manufacturerName, clientName, clientVersion, userId, practiceName})
            ' The product list comes back as XML for the caller to walk.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState, keeping the same six-string order.
        ''' </summary>
        Public Overloads Sub ReturnProductsByClauseNotationAsync(ByVal notation As String, ByVal manufacturerName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String)
            Me.ReturnProductsByClauseNotationAsync(notation, manufacturerName, clientName, clientVersion, userId, practiceName, Nothing)
        End Sub

        ''' <summary>
        ''' The seven-parameter overload is the only path that builds and sends this request
        ''' asynchronously.
        ''' </summary>
        Public Overloads Sub ReturnProductsByClauseNotationAsync(ByVal notation As String, ByVal manufacturerName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String, ByVal userState As Object)
            If (Me.ReturnProductsByClauseNotationOperationCompleted Is Nothing) Then
                Me.ReturnProductsByClauseNotationOperationCompleted = AddressOf Me.OnReturnProductsByClauseNotationOperationCompleted
            End If
            ' This array must match the blocking method's array element for element. Editing one
            ' and not the other makes the two call styles send different requests.
            Me.InvokeAsync("ReturnProductsByClauseNotation", New Object() {notation, manufacturerName, clientName, clientVersion, userId, practiceName}, Me.ReturnProductsByClauseNotationOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductsByClauseNotationOperationCompleted(ByVal arg As Object)
            ' The hidden field tested here is ReturnProductsByClauseNotationCompletedEvent, the
            ' field behind the matching event.
            If (Not (Me.ReturnProductsByClauseNotationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The caller's userState comes back unchanged, so it can carry the notation that
                ' was asked for.
                RaiseEvent ReturnProductsByClauseNotationCompleted(Me, New ReturnProductsByClauseNotationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike ReturnProductsForClause, which takes group, work section and clause, this
        ''' operation takes a single notation string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductsForClause_NewCAWS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductsForClause_NewCAWS(ByVal strNotation As String) As System.Xml.XmlNode
            ' One-element array holding strNotation.
            Dim results() As Object = Me.Invoke("ReturnProductsForClause_NewCAWS", New Object() {strNotation})
            ' If results(0) is Nothing, CType hands Nothing to the caller.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnProductsForClause_NewCAWSAsync(ByVal strNotation As String)
            Me.ReturnProductsForClause_NewCAWSAsync(strNotation, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy-delegate pattern; the field is set only on the first call.
        ''' </summary>
        Public Overloads Sub ReturnProductsForClause_NewCAWSAsync(ByVal strNotation As String, ByVal userState As Object)
            If (Me.ReturnProductsForClause_NewCAWSOperationCompleted Is Nothing) Then
                Me.ReturnProductsForClause_NewCAWSOperationCompleted = AddressOf Me.OnReturnProductsForClause_NewCAWSOperationCompleted
            End If
            ' The operation name string matches the method name, including the underscore.
            Me.InvokeAsync("ReturnProductsForClause_NewCAWS", New Object() {strNotation}, Me.ReturnProductsForClause_NewCAWSOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductsForClause_NewCAWSOperationCompleted(ByVal arg As Object)
            ' The result is discarded when nothing is subscribed.
            If (Not (Me.ReturnProductsForClause_NewCAWSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Args are built from the base InvokeCompletedEventArgs values, unchanged.
                RaiseEvent ReturnProductsForClause_NewCAWSCompleted(Me, New ReturnProductsForClause_NewCAWSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes the same client identification fields as the product lookup by notation, in the
        ''' same order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnManufacturersByClauseNotation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnManufacturersByClauseNotation(ByVal notation As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String) As System.Xml.XmlNode
            ' Five strings, in the order notation, clientName, clientVersion, userId,
            ' practiceName. This is the product lookup's order with manufacturerName left out.
            Dim results() As Object = Me.Invoke("ReturnManufacturersByClauseNotation", New Object() {notation, clientName, clientVersion, userId, practiceName})
            ' The manufacturer list is returned as an XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersByClauseNotationAsync(ByVal notation As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String)
            Me.ReturnManufacturersByClauseNotationAsync(notation, clientName, clientVersion, userId, practiceName, Nothing)
        End Sub

        ''' <summary>
        ''' The delegate field is shared by all calls of this operation on the instance.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersByClauseNotationAsync(ByVal notation As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String, ByVal userState As Object)
            If (Me.ReturnManufacturersByClauseNotationOperationCompleted Is Nothing) Then
                Me.ReturnManufacturersByClauseNotationOperationCompleted = AddressOf Me.OnReturnManufacturersByClauseNotationOperationCompleted
            End If
            ' Five arguments; the order must stay the same as in the blocking form.
            Me.InvokeAsync("ReturnManufacturersByClauseNotation", New Object() {notation, clientName, clientVersion, userId, practiceName}, Me.ReturnManufacturersByClauseNotationOperationCompleted, userState)
        End Sub

        Private Sub OnReturnManufacturersByClauseNotationOperationCompleted(ByVal arg As Object)
            ' The completion is dropped without a subscriber.
            If (Not (Me.ReturnManufacturersByClauseNotationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four base values are forwarded to the typed args.
                RaiseEvent ReturnManufacturersByClauseNotationCompleted(Me, New ReturnManufacturersByClauseNotationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The notation-only counterpart of ReturnManufacturersByClauseNotation, with no client
        ''' identification fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnManufacturersForClause_NewCAWS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnManufacturersForClause_NewCAWS(ByVal strNotation As String) As System.Xml.XmlNode
            ' Sends strNotation as the only element.
            Dim results() As Object = Me.Invoke("ReturnManufacturersForClause_NewCAWS", New Object() {strNotation})
            ' Reference cast; Nothing stays Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersForClause_NewCAWSAsync(ByVal strNotation As String)
            Me.ReturnManufacturersForClause_NewCAWSAsync(strNotation, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy creation of the completion delegate.
        ''' </summary>
        Public Overloads Sub ReturnManufacturersForClause_NewCAWSAsync(ByVal strNotation As String, ByVal userState As Object)
            If (Me.ReturnManufacturersForClause_NewCAWSOperationCompleted Is Nothing) Then
                Me.ReturnManufacturersForClause_NewCAWSOperationCompleted = AddressOf Me.OnReturnManufacturersForClause_NewCAWSOperationCompleted
            End If
            ' The operation name string includes the underscore, matching the method.
            Me.InvokeAsync("ReturnManufacturersForClause_NewCAWS", New Object() {strNotation}, Me.ReturnManufacturersForClause_NewCAWSOperationCompleted, userState)
        End Sub

        Private Sub OnReturnManufacturersForClause_NewCAWSOperationCompleted(ByVal arg As Object)
            ' Tests the operation's own hidden event field.
            If (Not (Me.ReturnManufacturersForClause_NewCAWSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured when the call started.
                RaiseEvent ReturnManufacturersForClause_NewCAWSCompleted(Me, New ReturnManufacturersForClause_NewCAWSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Clause lookup by three separate strings rather than by one notation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductsForClause", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductsForClause(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As System.Xml.XmlNode
            ' Order: group, work section, clause.
            Dim results() As Object = Me.Invoke("ReturnProductsForClause", New Object() {strGroup, strWorkSection, strClause})
            ' Returns the product XML node, or Nothing if results(0) is Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnProductsForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String)
            Me.ReturnProductsForClauseAsync(strGroup, strWorkSection, strClause, Nothing)
        End Sub

        ''' <summary>
        ''' Distinct userState objects let overlapping clause lookups be told apart in the handler.
        ''' </summary>
        Public Overloads Sub ReturnProductsForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal userState As Object)
            If (Me.ReturnProductsForClauseOperationCompleted Is Nothing) Then
                Me.ReturnProductsForClauseOperationCompleted = AddressOf Me.OnReturnProductsForClauseOperationCompleted
            End If
            ' Same three-element order as the blocking call.
            Me.InvokeAsync("ReturnProductsForClause", New Object() {strGroup, strWorkSection, strClause}, Me.ReturnProductsForClauseOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductsForClauseOperationCompleted(ByVal arg As Object)
            ' The result is dropped when unsubscribed.
            If (Not (Me.ReturnProductsForClauseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards results, error, cancellation and state.
                RaiseEvent ReturnProductsForClauseCompleted(Me, New ReturnProductsForClauseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Identifies the manufacturer by folder name and also sends the client identification
        ''' fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnAllProductsByManufacturerName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnAllProductsByManufacturerName(ByVal manufacturerFolderName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String) As System.Xml.XmlNode
            ' Order: manufacturerFolderName, then the four client identification strings. The
            ' manufacturer sits first here, whereas in ReturnProductsByClauseNotation it comes
            ' second, after the notation.
            Dim results() As Object = Me.Invoke("ReturnAllProductsByManufacturerName", New Object() {manufacturerFolderName, clientName, clientVersion, userId, practiceName})
            ' All of the manufacturer's products come back as one XML node.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnAllProductsByManufacturerNameAsync(ByVal manufacturerFolderName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String)
            Me.ReturnAllProductsByManufacturerNameAsync(manufacturerFolderName, clientName, clientVersion, userId, practiceName, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate creation, shared by all calls on this instance.
        ''' </summary>
        Public Overloads Sub ReturnAllProductsByManufacturerNameAsync(ByVal manufacturerFolderName As String, ByVal clientName As String, ByVal clientVersion As String, ByVal userId As String, ByVal practiceName As String, ByVal userState As Object)
            If (Me.ReturnAllProductsByManufacturerNameOperationCompleted Is Nothing) Then
                Me.ReturnAllProductsByManufacturerNameOperationCompleted = AddressOf Me.OnReturnAllProductsByManufacturerNameOperationCompleted
            End If
            ' Five string elements, in the same order as the blocking method.
            Me.InvokeAsync("ReturnAllProductsByManufacturerName", New Object() {manufacturerFolderName, clientName, clientVersion, userId, practiceName}, Me.ReturnAllProductsByManufacturerNameOperationCompleted, userState)
        End Sub

        Private Sub OnReturnAllProductsByManufacturerNameOperationCompleted(ByVal arg As Object)
            ' Tests ReturnAllProductsByManufacturerNameCompletedEvent, the field behind the
            ' matching event.
            If (Not (Me.ReturnAllProductsByManufacturerNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The caller's userState is returned untouched.
                RaiseEvent ReturnAllProductsByManufacturerNameCompleted(Me, New ReturnAllProductsByManufacturerNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The folder-only variant, which sends no client identification fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnAllProductsForManufacturer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnAllProductsForManufacturer(ByVal strFolderName As String) As System.Xml.XmlNode
            ' One-element array holding the folder name.
            Dim results() As Object = Me.Invoke("ReturnAllProductsForManufacturer", New Object() {strFolderName})
            ' Reference cast to XmlNode; Nothing passes through.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnAllProductsForManufacturerAsync(ByVal strFolderName As String)
            Me.ReturnAllProductsForManufacturerAsync(strFolderName, Nothing)
        End Sub

        ''' <summary>
        ''' Shares one delegate across calls.
        ''' </summary>
        Public Overloads Sub ReturnAllProductsForManufacturerAsync(ByVal strFolderName As String, ByVal userState As Object)
            If (Me.ReturnAllProductsForManufacturerOperationCompleted Is Nothing) Then
                Me.ReturnAllProductsForManufacturerOperationCompleted = AddressOf Me.OnReturnAllProductsForManufacturerOperationCompleted
            End If
            ' Sends only strFolderName.
            Me.InvokeAsync("ReturnAllProductsForManufacturer", New Object() {strFolderName}, Me.ReturnAllProductsForManufacturerOperationCompleted, userState)
        End Sub

        Private Sub OnReturnAllProductsForManufacturerOperationCompleted(ByVal arg As Object)
            ' The result is dropped without a subscriber.
            If (Not (Me.ReturnAllProductsForManufacturerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args are built from the base values.
                RaiseEvent ReturnAllProductsForManufacturerCompleted(Me, New ReturnAllProductsForManufacturerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The operation name is sent as the SOAP action and as the request element, so it must
        ''' keep exactly this spelling. It has to match in the attribute, in the method name and in
        ''' both Invoke strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnClauseXMLForManufactuerAndProductID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnClauseXMLForManufactuerAndProductID(ByVal strManufacturerFolderName As String, ByVal strProductID As String) As System.Xml.XmlNode
            ' Arguments are sent by position in this array, which must follow the parameter order
            ' of the method declaration.
            Dim results() As Object = Me.Invoke("ReturnClauseXMLForManufactuerAndProductID", New Object() {strManufacturerFolderName, strProductID})
            ' The clause XML comes back as a node, or Nothing if results(0) is Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnClauseXMLForManufactuerAndProductIDAsync(ByVal strManufacturerFolderName As String, ByVal strProductID As String)
            Me.ReturnClauseXMLForManufactuerAndProductIDAsync(strManufacturerFolderName, strProductID, Nothing)
        End Sub

        ''' <summary>
        ''' The spelling must also match in this InvokeAsync string, as the summary above requires.
        ''' </summary>
        Public Overloads Sub ReturnClauseXMLForManufactuerAndProductIDAsync(ByVal strManufacturerFolderName As String, ByVal strProductID As String, ByVal userState As Object)
            If (Me.ReturnClauseXMLForManufactuerAndProductIDOperationCompleted Is Nothing) Then
                Me.ReturnClauseXMLForManufactuerAndProductIDOperationCompleted = AddressOf Me.OnReturnClauseXMLForManufactuerAndProductIDOperationCompleted
            End If
            ' Folder name first, product ID second, as in the blocking call.
            Me.InvokeAsync("ReturnClauseXMLForManufactuerAndProductID", New Object() {strManufacturerFolderName, strProductID}, Me.ReturnClauseXMLForManufactuerAndProductIDOperationCompleted, userState)
        End Sub

        Private Sub OnReturnClauseXMLForManufactuerAndProductIDOperationCompleted(ByVal arg As Object)
            ' Tests the hidden field behind ReturnClauseXMLForManufactuerAndProductIDCompleted.
            If (Not (Me.ReturnClauseXMLForManufactuerAndProductIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args type name carries the same spelling as the operation.
                RaiseEvent ReturnClauseXMLForManufactuerAndProductIDCompleted(Me, New ReturnClauseXMLForManufactuerAndProductIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends group and work section only and returns an overview node.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnWorkSectionOverview", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnWorkSectionOverview(ByVal strGroup As String, ByVal strWorkSection As String) As System.Xml.XmlNode
            ' Two-element array: group, work section.
            Dim results() As Object = Me.Invoke("ReturnWorkSectionOverview", New Object() {strGroup, strWorkSection})
            ' Cast to XmlNode with no further checks.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnWorkSectionOverviewAsync(ByVal strGroup As String, ByVal strWorkSection As String)
            Me.ReturnWorkSectionOverviewAsync(strGroup, strWorkSection, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup for the overview operation.
        ''' </summary>
        Public Overloads Sub ReturnWorkSectionOverviewAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal userState As Object)
            If (Me.ReturnWorkSectionOverviewOperationCompleted Is Nothing) Then
                Me.ReturnWorkSectionOverviewOperationCompleted = AddressOf Me.OnReturnWorkSectionOverviewOperationCompleted
            End If
            ' Same two-element order as the blocking method.
            Me.InvokeAsync("ReturnWorkSectionOverview", New Object() {strGroup, strWorkSection}, Me.ReturnWorkSectionOverviewOperationCompleted, userState)
        End Sub

        Private Sub OnReturnWorkSectionOverviewOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnWorkSectionOverviewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnWorkSectionOverviewCompleted(Me, New ReturnWorkSectionOverviewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The manufacturer names go as a string array, and intSize travels as an integer element.
        ''' The reply is deserialized into an array of image objects, not into XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnLogoForManufacturersInArrayAndSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnLogoForManufacturersInArrayAndSize(ByVal colManufacturers() As String, ByVal intSize As Integer) As clsQUAVOVEXPlusImage()
            ' The string array reference and the boxed Integer go in together. For example, ({"A",
            ' "B"}, 64) becomes a two-element Object array whose first element is the whole string
            ' array.
            Dim results() As Object = Me.Invoke("ReturnLogoForManufacturersInArrayAndSize", New Object() {colManufacturers, intSize})
            ' The cast targets the image array type. A result of any other type would throw
            ' InvalidCastException here instead of returning.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInArrayAndSizeAsync(ByVal colManufacturers() As String, ByVal intSize As Integer)
            Me.ReturnLogoForManufacturersInArrayAndSizeAsync(colManufacturers, intSize, Nothing)
        End Sub

        ''' <summary>
        ''' The array reference is held by the pending call. Changing its contents before the
        ''' request is written can change what is sent.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInArrayAndSizeAsync(ByVal colManufacturers() As String, ByVal intSize As Integer, ByVal userState As Object)
            If (Me.ReturnLogoForManufacturersInArrayAndSizeOperationCompleted Is Nothing) Then
                Me.ReturnLogoForManufacturersInArrayAndSizeOperationCompleted = AddressOf Me.OnReturnLogoForManufacturersInArrayAndSizeOperationCompleted
            End If
            ' Array first, size second, as in the blocking method.
            Me.InvokeAsync("ReturnLogoForManufacturersInArrayAndSize", New Object() {colManufacturers, intSize}, Me.ReturnLogoForManufacturersInArrayAndSizeOperationCompleted, userState)
        End Sub

        Private Sub OnReturnLogoForManufacturersInArrayAndSizeOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnLogoForManufacturersInArrayAndSizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args receive the Results array that holds the image array.
                RaiseEvent ReturnLogoForManufacturersInArrayAndSizeCompleted(Me, New ReturnLogoForManufacturersInArrayAndSizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The same lookup without a size element. It is a separate operation with its own action
        ''' and event, not an overload of the sized one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnLogoForManufacturersInArray", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnLogoForManufacturersInArray(ByVal colManufacturers() As String) As clsQUAVOVEXPlusImage()
            ' One-element Object array whose single element is the whole string array.
            Dim results() As Object = Me.Invoke("ReturnLogoForManufacturersInArray", New Object() {colManufacturers})
            ' Cast to the image array type; Nothing passes through unchanged.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInArrayAsync(ByVal colManufacturers() As String)
            Me.ReturnLogoForManufacturersInArrayAsync(colManufacturers, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate creation.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInArrayAsync(ByVal colManufacturers() As String, ByVal userState As Object)
            If (Me.ReturnLogoForManufacturersInArrayOperationCompleted Is Nothing) Then
                Me.ReturnLogoForManufacturersInArrayOperationCompleted = AddressOf Me.OnReturnLogoForManufacturersInArrayOperationCompleted
            End If
            ' Only the manufacturer array is sent.
            Me.InvokeAsync("ReturnLogoForManufacturersInArray", New Object() {colManufacturers}, Me.ReturnLogoForManufacturersInArrayOperationCompleted, userState)
        End Sub

        Private Sub OnReturnLogoForManufacturersInArrayOperationCompleted(ByVal arg As Object)
            ' Tests this operation's own event field, separate from the sized variant.
            If (Not (Me.ReturnLogoForManufacturersInArrayCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args are built from the base values.
                RaiseEvent ReturnLogoForManufacturersInArrayCompleted(Me, New ReturnLogoForManufacturersInArrayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Selects manufacturers by a start and end folder name rather than by a list. What falls
        ''' inside the range is decided by the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnLogoForManufacturersInRange", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnLogoForManufacturersInRange(ByVal strStartFolderName As String, ByVal strEndFolderName As String) As clsQUAVOVEXPlusImage()
            ' Two strings in start, end order. Swapping them still compiles and sends a different
            ' range.
            Dim results() As Object = Me.Invoke("ReturnLogoForManufacturersInRange", New Object() {strStartFolderName, strEndFolderName})
            ' Returns the image array as deserialized; an empty range is whatever the server sends
            ' back.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInRangeAsync(ByVal strStartFolderName As String, ByVal strEndFolderName As String)
            Me.ReturnLogoForManufacturersInRangeAsync(strStartFolderName, strEndFolderName, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnLogoForManufacturersInRangeAsync(ByVal strStartFolderName As String, ByVal strEndFolderName As String, ByVal userState As Object)
            If (Me.ReturnLogoForManufacturersInRangeOperationCompleted Is Nothing) Then
                Me.ReturnLogoForManufacturersInRangeOperationCompleted = AddressOf Me.OnReturnLogoForManufacturersInRangeOperationCompleted
            End If
            ' Start folder name first, end second.
            Me.InvokeAsync("ReturnLogoForManufacturersInRange", New Object() {strStartFolderName, strEndFolderName}, Me.ReturnLogoForManufacturersInRangeOperationCompleted, userState)
        End Sub

        Private Sub OnReturnLogoForManufacturersInRangeOperationCompleted(ByVal arg As Object)
            ' Dropped without a subscriber.
            If (Not (Me.ReturnLogoForManufacturersInRangeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnLogoForManufacturersInRangeCompleted(Me, New ReturnLogoForManufacturersInRangeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Images are selected by notation with a size. The overload without size, further on,
        ''' selects by group, work section and clause instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnImagesForClauseAndSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnImagesForClauseAndSize(ByVal strNotation As String, ByVal intSize As Integer) As clsQUAVOVEXPlusImage()
            ' Notation first and the boxed size second. ("X", 100) gives a two-element array {"X",
            ' 100}.
            Dim results() As Object = Me.Invoke("ReturnImagesForClauseAndSize", New Object() {strNotation, intSize})
            ' Cast to the image array type.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAndSizeAsync(ByVal strNotation As String, ByVal intSize As Integer)
            Me.ReturnImagesForClauseAndSizeAsync(strNotation, intSize, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAndSizeAsync(ByVal strNotation As String, ByVal intSize As Integer, ByVal userState As Object)
            If (Me.ReturnImagesForClauseAndSizeOperationCompleted Is Nothing) Then
                Me.ReturnImagesForClauseAndSizeOperationCompleted = AddressOf Me.OnReturnImagesForClauseAndSizeOperationCompleted
            End If
            ' Same order: notation, size.
            Me.InvokeAsync("ReturnImagesForClauseAndSize", New Object() {strNotation, intSize}, Me.ReturnImagesForClauseAndSizeOperationCompleted, userState)
        End Sub

        Private Sub OnReturnImagesForClauseAndSizeOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnImagesForClauseAndSizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args are built from the base values.
                RaiseEvent ReturnImagesForClauseAndSizeCompleted(Me, New ReturnImagesForClauseAndSizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The parameters and return type are identical to ReturnImagesForClauseAndSize. Only the
        ''' action and operation name differ, so the two cannot be told apart by signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnImagesForClauseAndSize_NewCAWS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnImagesForClauseAndSize_NewCAWS(ByVal strNotation As String, ByVal intSize As Integer) As clsQUAVOVEXPlusImage()
            ' Notation and boxed size in that order.
            Dim results() As Object = Me.Invoke("ReturnImagesForClauseAndSize_NewCAWS", New Object() {strNotation, intSize})
            ' Cast to the image array type.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAndSize_NewCAWSAsync(ByVal strNotation As String, ByVal intSize As Integer)
            Me.ReturnImagesForClauseAndSize_NewCAWSAsync(strNotation, intSize, Nothing)
        End Sub

        ''' <summary>
        ''' This operation has its own delegate field, even though its signature matches the one
        ''' above.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAndSize_NewCAWSAsync(ByVal strNotation As String, ByVal intSize As Integer, ByVal userState As Object)
            If (Me.ReturnImagesForClauseAndSize_NewCAWSOperationCompleted Is Nothing) Then
                Me.ReturnImagesForClauseAndSize_NewCAWSOperationCompleted = AddressOf Me.OnReturnImagesForClauseAndSize_NewCAWSOperationCompleted
            End If
            ' The operation name with the underscore selects the metadata of this method, not the
            ' one above.
            Me.InvokeAsync("ReturnImagesForClauseAndSize_NewCAWS", New Object() {strNotation, intSize}, Me.ReturnImagesForClauseAndSize_NewCAWSOperationCompleted, userState)
        End Sub

        Private Sub OnReturnImagesForClauseAndSize_NewCAWSOperationCompleted(ByVal arg As Object)
            ' Tests the hidden field for the underscore variant only.
            If (Not (Me.ReturnImagesForClauseAndSize_NewCAWSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnImagesForClauseAndSize_NewCAWSCompleted(Me, New ReturnImagesForClauseAndSize_NewCAWSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Notation-only image lookup with no size argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnImagesForClause_NewCAWS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnImagesForClause_NewCAWS(ByVal strNotation As String) As clsQUAVOVEXPlusImage()
            ' One-element array holding strNotation.
            Dim results() As Object = Me.Invoke("ReturnImagesForClause_NewCAWS", New Object() {strNotation})
            ' Cast to the image array type; Nothing passes through.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClause_NewCAWSAsync(ByVal strNotation As String)
            Me.ReturnImagesForClause_NewCAWSAsync(strNotation, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClause_NewCAWSAsync(ByVal strNotation As String, ByVal userState As Object)
            If (Me.ReturnImagesForClause_NewCAWSOperationCompleted Is Nothing) Then
                Me.ReturnImagesForClause_NewCAWSOperationCompleted = AddressOf Me.OnReturnImagesForClause_NewCAWSOperationCompleted
            End If
            ' Sends only strNotation.
            Me.InvokeAsync("ReturnImagesForClause_NewCAWS", New Object() {strNotation}, Me.ReturnImagesForClause_NewCAWSOperationCompleted, userState)
        End Sub

        Private Sub OnReturnImagesForClause_NewCAWSOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnImagesForClause_NewCAWSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args are built from the base values.
                RaiseEvent ReturnImagesForClause_NewCAWSCompleted(Me, New ReturnImagesForClause_NewCAWSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Selects images by group, work section and clause.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnImagesForClause", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnImagesForClause(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As clsQUAVOVEXPlusImage()
            ' Order: group, work section, clause.
            Dim results() As Object = Me.Invoke("ReturnImagesForClause", New Object() {strGroup, strWorkSection, strClause})
            ' Cast to the image array type.
            Return CType(results(0),clsQUAVOVEXPlusImage())
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String)
            Me.ReturnImagesForClauseAsync(strGroup, strWorkSection, strClause, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnImagesForClauseAsync(ByVal strGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal userState As Object)
            If (Me.ReturnImagesForClauseOperationCompleted Is Nothing) Then
                Me.ReturnImagesForClauseOperationCompleted = AddressOf Me.OnReturnImagesForClauseOperationCompleted
            End If
            ' Same three-element order as the blocking method.
            Me.InvokeAsync("ReturnImagesForClause", New Object() {strGroup, strWorkSection, strClause}, Me.ReturnImagesForClauseOperationCompleted, userState)
        End Sub

        Private Sub OnReturnImagesForClauseOperationCompleted(ByVal arg As Object)
            ' Dropped without a subscriber.
            If (Not (Me.ReturnImagesForClauseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnImagesForClauseCompleted(Me, New ReturnImagesForClauseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a bare string rather than an XML node. CType takes the string from the first
        ''' element of the results array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnClauseTitle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnClauseTitle(ByVal notation As String, ByVal folderName As String) As String
            ' Notation first, folder name second.
            Dim results() As Object = Me.Invoke("ReturnClauseTitle", New Object() {notation, folderName})
            ' If results(0) is Nothing, the title is returned as Nothing rather than an empty
            ' string.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnClauseTitleAsync(ByVal notation As String, ByVal folderName As String)
            Me.ReturnClauseTitleAsync(notation, folderName, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnClauseTitleAsync(ByVal notation As String, ByVal folderName As String, ByVal userState As Object)
            If (Me.ReturnClauseTitleOperationCompleted Is Nothing) Then
                Me.ReturnClauseTitleOperationCompleted = AddressOf Me.OnReturnClauseTitleOperationCompleted
            End If
            ' Same two-element order as the blocking method.
            Me.InvokeAsync("ReturnClauseTitle", New Object() {notation, folderName}, Me.ReturnClauseTitleOperationCompleted, userState)
        End Sub

        Private Sub OnReturnClauseTitleOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnClauseTitleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args wrap the Results array that holds the title string.
                RaiseEvent ReturnClauseTitleCompleted(Me, New ReturnClauseTitleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation returns no value. The synchronous form still waits for the server's
        ''' response and throws if the call fails.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LogManufacturerStat", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub LogManufacturerStat(ByVal uniqueIdentifier As String, ByVal ris As Integer, ByVal pageType As String, ByVal token As String)
            ' The results array is ignored because the operation has no return value.
            Me.Invoke("LogManufacturerStat", New Object() {uniqueIdentifier, ris, pageType, token})
        End Sub

        ''' <summary>
        ''' Even without a return value, the call completes through the event. A failed log call
        ''' shows up in Error there rather than as an exception.
        ''' </summary>
        Public Overloads Sub LogManufacturerStatAsync(ByVal uniqueIdentifier As String, ByVal ris As Integer, ByVal pageType As String, ByVal token As String)
            Me.LogManufacturerStatAsync(uniqueIdentifier, ris, pageType, token, Nothing)
        End Sub

        ''' <summary>
        ''' Passing a userState makes a single log call cancellable through CancelAsync.
        ''' </summary>
        Public Overloads Sub LogManufacturerStatAsync(ByVal uniqueIdentifier As String, ByVal ris As Integer, ByVal pageType As String, ByVal token As String, ByVal userState As Object)
            If (Me.LogManufacturerStatOperationCompleted Is Nothing) Then
                Me.LogManufacturerStatOperationCompleted = AddressOf Me.OnLogManufacturerStatOperationCompleted
            End If
            ' Four elements, in the order uniqueIdentifier, ris, pageType, token, with ris boxed
            ' as an Integer.
            Me.InvokeAsync("LogManufacturerStat", New Object() {uniqueIdentifier, ris, pageType, token}, Me.LogManufacturerStatOperationCompleted, userState)
        End Sub

        Private Sub OnLogManufacturerStatOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the outcome of a log call, including any error, goes unseen.
            If (Not (Me.LogManufacturerStatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No results are carried, so the plain AsyncCompletedEventArgs from
                ' System.ComponentModel is enough. Handlers can still see Error, Cancelled and
                ' userState.
                RaiseEvent LogManufacturerStatCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only a product ID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductReferencesForProduct", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductReferencesForProduct(ByVal strProductID As String) As System.Xml.XmlNode
            ' One-element array holding strProductID.
            Dim results() As Object = Me.Invoke("ReturnProductReferencesForProduct", New Object() {strProductID})
            ' Cast to XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnProductReferencesForProductAsync(ByVal strProductID As String)
            Me.ReturnProductReferencesForProductAsync(strProductID, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnProductReferencesForProductAsync(ByVal strProductID As String, ByVal userState As Object)
            If (Me.ReturnProductReferencesForProductOperationCompleted Is Nothing) Then
                Me.ReturnProductReferencesForProductOperationCompleted = AddressOf Me.OnReturnProductReferencesForProductOperationCompleted
            End If
            ' Sends only the product ID.
            Me.InvokeAsync("ReturnProductReferencesForProduct", New Object() {strProductID}, Me.ReturnProductReferencesForProductOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductReferencesForProductOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnProductReferencesForProductCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnProductReferencesForProductCompleted(Me, New ReturnProductReferencesForProductCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Narrows the product reference lookup to one clause. The product ID comes first and the
        ''' notation second.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductReferencesForProductAndClause", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductReferencesForProductAndClause(ByVal strProductID As String, ByVal notation As String) As System.Xml.XmlNode
            ' Order: product ID, then notation. Both are strings, so a swap compiles unnoticed.
            Dim results() As Object = Me.Invoke("ReturnProductReferencesForProductAndClause", New Object() {strProductID, notation})
            ' Cast to XmlNode.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnProductReferencesForProductAndClauseAsync(ByVal strProductID As String, ByVal notation As String)
            Me.ReturnProductReferencesForProductAndClauseAsync(strProductID, notation, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup.
        ''' </summary>
        Public Overloads Sub ReturnProductReferencesForProductAndClauseAsync(ByVal strProductID As String, ByVal notation As String, ByVal userState As Object)
            If (Me.ReturnProductReferencesForProductAndClauseOperationCompleted Is Nothing) Then
                Me.ReturnProductReferencesForProductAndClauseOperationCompleted = AddressOf Me.OnReturnProductReferencesForProductAndClauseOperationCompleted
            End If
            ' Same two-element order as the blocking call.
            Me.InvokeAsync("ReturnProductReferencesForProductAndClause", New Object() {strProductID, notation}, Me.ReturnProductReferencesForProductAndClauseOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductReferencesForProductAndClauseOperationCompleted(ByVal arg As Object)
            ' Dropped without a subscriber.
            If (Not (Me.ReturnProductReferencesForProductAndClauseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args are built from the base values.
                RaiseEvent ReturnProductReferencesForProductAndClauseCompleted(Me, New ReturnProductReferencesForProductAndClauseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Selects the product by file name rather than by product ID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnProductXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnProductXML(ByVal strProductFilename As String) As System.Xml.XmlNode
            ' One-element array holding the file name.
            Dim results() As Object = Me.Invoke("ReturnProductXML", New Object() {strProductFilename})
            ' Cast to XmlNode; Nothing passes through.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' Delegates with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ReturnProductXMLAsync(ByVal strProductFilename As String)
            Me.ReturnProductXMLAsync(strProductFilename, Nothing)
        End Sub

        ''' <summary>
        ''' Lazy delegate setup for the last operation.
        ''' </summary>
        Public Overloads Sub ReturnProductXMLAsync(ByVal strProductFilename As String, ByVal userState As Object)
            If (Me.ReturnProductXMLOperationCompleted Is Nothing) Then
                Me.ReturnProductXMLOperationCompleted = AddressOf Me.OnReturnProductXMLOperationCompleted
            End If
            ' Sends only strProductFilename.
            Me.InvokeAsync("ReturnProductXML", New Object() {strProductFilename}, Me.ReturnProductXMLOperationCompleted, userState)
        End Sub

        Private Sub OnReturnProductXMLOperationCompleted(ByVal arg As Object)
            ' Dropped when unsubscribed.
            If (Not (Me.ReturnProductXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four base values.
                RaiseEvent ReturnProductXMLCompleted(Me, New ReturnProductXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending call that was started with this same userState object. Its Completed
        ''' event is then raised with Cancelled set, provided a handler is attached.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The call is forwarded unchanged. A base-typed reference reaches the same method, so
            ' unlike Url, shadowing here adds no behavior.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether the endpoint counts as a local development server. Only an address whose
        ''' host is localhost, in any letter case, and whose port is 1024 or higher qualifies. A
        ''' Nothing or empty URL is treated as not local, so the Url setter can run its check before
        ''' any address has been assigned.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' This guard comes before the Uri is built, because New Uri throws
            ' ArgumentNullException on Nothing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False here lets the Url setter run its three-way check even when the
                ' current base address is unset.
                Return false
            End If
            ' System.Uri throws on a relative or malformed string. An invalid URL in the settings
            ' therefore fails construction, and a bad value fails Url assignment, before the base
            ' URL is changed.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port matters as well as host. For example, localhost:8080 returns True, but plain
            ' localhost uses the scheme default (80 for http) and returns False. A loopback IP
            ' address or a machine name also returns False, because only the literal host name is
            ' compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Boundary example: localhost:1024 returns True and localhost:1023 returns False.
                ' For https without a port, the default 443 applies and the result is False.
                Return true
            End If
            ' Every other host or port ends here, so a remote server on any port is treated as not
            ' local.
            Return false
        End Function
    End Class

End Namespace
