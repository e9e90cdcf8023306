Option Strict On
Option Explicit On

Imports System


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' Client for the mapping service. Each operation has three forms: a blocking call, a Begin/End
    ''' pair, and an Async method that reports through a Completed event. Blocking calls throw on
    ''' failure; Async calls pass the failure in the event arguments' Error instead.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Uniclass2015MappingServiceClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService)
        Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService
        
        ''' <summary>
        ''' These delegates are created on the first Async call of each operation and reused for the
        ''' client's lifetime.
        ''' </summary>
        Private onBeginConvertQUAVOVEXCodesDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Paired with onBeginConvertQUAVOVEXCodesDelegate. InvokeAsync calls the begin delegate to
        ''' start the call, then calls this one once the reply is in to collect the results as an
        ''' Object array.
        ''' </summary>
        Private onEndConvertQUAVOVEXCodesDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Holds the callback that InvokeAsync posts when the call has finished. It points at
        ''' OnConvertQUAVOVEXCodesCompleted, which turns the outcome into the public event.
        ''' </summary>
        Private onConvertQUAVOVEXCodesCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The three StoreMappedItems delegates follow the same begin, end and completed pattern as
        ''' the ConvertQUAVOVEXCodes ones above.
        ''' </summary>
        Private onBeginStoreMappedItemsDelegate As BeginOperationDelegate
        
        Private onEndStoreMappedItemsDelegate As EndOperationDelegate
        
        Private onStoreMappedItemsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetTitles has its own three delegates. No delegate is shared between operations, so each
        ''' Completed event only receives results of its own operation.
        ''' </summary>
        Private onBeginGetTitlesDelegate As BeginOperationDelegate
        
        Private onEndGetTitlesDelegate As EndOperationDelegate
        
        Private onGetTitlesCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Uses the endpoint for this contract from the application configuration. The overloads
        ''' below choose an endpoint by its configuration name, and remoteAddress replaces its
        ''' address.
        ''' </summary>
        Public Sub New()
            ' With no endpoint name given, ClientBase looks for the single endpoint for this
            ' contract in the configuration. It throws if it finds none or more than one.
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string is turned into an EndpointAddress, so it must be a valid absolute URI.
        ''' Binding and behaviours still come from the named configuration entry.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file entry.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised from OnConvertQUAVOVEXCodesCompleted with this client as sender, at most once per
        ''' ConvertQUAVOVEXCodesAsync call.
        ''' </summary>
        Public Event ConvertQUAVOVEXCodesCompleted As System.EventHandler(Of ConvertQUAVOVEXCodesCompletedEventArgs)
        
        Public Event StoreMappedItemsCompleted As System.EventHandler(Of StoreMappedItemsCompletedEventArgs)
        
        Public Event GetTitlesCompleted As System.EventHandler(Of GetTitlesCompletedEventArgs)
        
        ''' <summary>
        ''' Blocks until the service replies. Service faults and communication errors from the
        ''' channel reach the caller as exceptions.
        ''' </summary>
        Public Function ConvertQUAVOVEXCodes(ByVal quavovexCodes() As String) As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem() Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.ConvertQUAVOVEXCodes
            Return MyBase.Channel.ConvertQUAVOVEXCodes(quavovexCodes)
        End Function
        
        ''' <summary>
        ''' Advanced hides the Begin/End pair from the default IntelliSense list, which leaves the
        ''' Async form as the one offered first.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginConvertQUAVOVEXCodes(ByVal quavovexCodes() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.BeginConvertQUAVOVEXCodes
            ' The callback fires when the reply arrives. EndConvertQUAVOVEXCodes must then be
            ' called with the returned IAsyncResult to get the items or the exception.
            Return MyBase.Channel.BeginConvertQUAVOVEXCodes(quavovexCodes, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndConvertQUAVOVEXCodes(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem() Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.EndConvertQUAVOVEXCodes
            Return MyBase.Channel.EndConvertQUAVOVEXCodes(result)
        End Function
        
        ''' <summary>
        ''' Only InvokeAsync calls this. It supplies the callback and state that it uses to learn
        ''' when the call is done.
        ''' </summary>
        Private Function OnBeginConvertQUAVOVEXCodes(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' inValues holds the arguments in the order ConvertQUAVOVEXCodesAsync packed them;
            ' index 0 is the code array.
            Dim quavovexCodes() As String = CType(inValues(0),String())
            ' callback and asyncState must be passed through unchanged. Without them, ClientBase
            ' would never learn that the call had completed.
            Return Me.BeginConvertQUAVOVEXCodes(quavovexCodes, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Any failure thrown by EndConvertQUAVOVEXCodes here is caught inside InvokeAsync and
        ''' passed on through the completed arguments, not thrown to whoever started the call.
        ''' </summary>
        Private Function OnEndConvertQUAVOVEXCodes(ByVal result As System.IAsyncResult) As Object()
            ' InvokeAsync expects results as an Object array. The mapped items are its only
            ' element.
            Dim retVal() As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem = Me.EndConvertQUAVOVEXCodes(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Posted through the AsyncOperation that InvokeAsync created. It therefore runs on the
        ''' starting thread's context when one existed, and on a thread-pool thread otherwise.
        ''' </summary>
        Private Sub OnConvertQUAVOVEXCodesCompleted(ByVal state As Object)
            ' ConvertQUAVOVEXCodesCompletedEvent is the event's implicit backing field. With no
            ' handler attached, the result, including any error, is discarded.
            If (Not (Me.ConvertQUAVOVEXCodesCompletedEvent) Is Nothing) Then
                ' state is the InvokeAsyncCompletedEventArgs built by ClientBase. Its Results
                ' field is the array returned by OnEndConvertQUAVOVEXCodes.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs)
                ' The four values are copied across unchanged: UserState is the object given to
                ' ConvertQUAVOVEXCodesAsync, and Cancelled is whatever ClientBase reported.
                RaiseEvent ConvertQUAVOVEXCodesCompleted(Me, New ConvertQUAVOVEXCodesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passing Nothing as userState means that overlapping calls made through this overload
        ''' carry no tag to tell their results apart.
        ''' </summary>
        Public Overloads Sub ConvertQUAVOVEXCodesAsync(ByVal quavovexCodes() As String)
            Me.ConvertQUAVOVEXCodesAsync(quavovexCodes, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back unchanged in the event arguments, so overlapping calls can be told
        ''' apart.
        ''' </summary>
        Public Overloads Sub ConvertQUAVOVEXCodesAsync(ByVal quavovexCodes() As String, ByVal userState As Object)
            ' The check is not locked. If two threads make the first call at once, each may assign
            ' a delegate, but both point to the same method, so either one works.
            If (Me.onBeginConvertQUAVOVEXCodesDelegate Is Nothing) Then
                Me.onBeginConvertQUAVOVEXCodesDelegate = AddressOf Me.OnBeginConvertQUAVOVEXCodes
            End If
            If (Me.onEndConvertQUAVOVEXCodesDelegate Is Nothing) Then
                Me.onEndConvertQUAVOVEXCodesDelegate = AddressOf Me.OnEndConvertQUAVOVEXCodes
            End If
            If (Me.onConvertQUAVOVEXCodesCompletedDelegate Is Nothing) Then
                Me.onConvertQUAVOVEXCodesCompletedDelegate = AddressOf Me.OnConvertQUAVOVEXCodesCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context. When started on the
            ' Windows Forms UI thread, the Completed event is raised on that thread.
            MyBase.InvokeAsync(Me.onBeginConvertQUAVOVEXCodesDelegate, New Object() {quavovexCodes}, Me.onEndConvertQUAVOVEXCodesDelegate, Me.onConvertQUAVOVEXCodesCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends the key/value pair, the result string and the whole titles dictionary in one
        ''' request. A larger dictionary makes every call's message larger.
        ''' </summary>
        Public Function StoreMappedItems(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String)) As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.StoreMappedItems
            Return MyBase.Channel.StoreMappedItems(codeMapping, result, allUniClassTitles)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginStoreMappedItems(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.BeginStoreMappedItems
            ' As with the other Begin methods, EndStoreMappedItems must be called with the
            ' returned IAsyncResult to finish the call and surface any error.
            Return MyBase.Channel.BeginStoreMappedItems(codeMapping, result, allUniClassTitles, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndStoreMappedItems(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.EndStoreMappedItems
            Return MyBase.Channel.EndStoreMappedItems(result)
        End Function
        
        ''' <summary>
        ''' inValues is read by fixed position. If a String or Dictionary lands where the
        ''' KeyValuePair is expected, the cast below throws InvalidCastException.
        ''' </summary>
        Private Function OnBeginStoreMappedItems(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' KeyValuePair is a structure, so it travels boxed in inValues and is unboxed here.
            ' The indexes follow the order used in StoreMappedItemsAsync.
            Dim codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()) = CType(inValues(0),System.Collections.Generic.KeyValuePair(Of String, String()))
            ' A Nothing entry converts to a Nothing String, so a missing result string travels on
            ' to the service instead of failing here.
            Dim result As String = CType(inValues(1),String)
            Dim allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String) = CType(inValues(2),System.Collections.Generic.Dictionary(Of String, String))
            ' The channel's IAsyncResult is returned so that InvokeAsync can track this particular
            ' call.
            Return Me.BeginStoreMappedItems(codeMapping, result, allUniClassTitles, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' StoreMappedItems returns one mapped item, not an array. It is still wrapped in a
        ''' one-element array because InvokeAsync deals only in Object arrays.
        ''' </summary>
        Private Function OnEndStoreMappedItems(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.Uniclass2015MappedItem = Me.EndStoreMappedItems(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Follows the same pattern as the ConvertQUAVOVEXCodes handler: the StoreMappedItems
        ''' outcome is raised only when a handler is attached to StoreMappedItemsCompleted.
        ''' </summary>
        Private Sub OnStoreMappedItemsCompleted(ByVal state As Object)
            If (Not (Me.StoreMappedItemsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs)
                ' UserState here is whatever object was passed to the four-argument
                ' StoreMappedItemsAsync, or Nothing from the three-argument overload.
                RaiseEvent StoreMappedItemsCompleted(Me, New StoreMappedItemsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub StoreMappedItemsAsync(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String))
            ' Delegates to the full overload, so the lazy delegate setup happens in one place
            ' only.
            Me.StoreMappedItemsAsync(codeMapping, result, allUniClassTitles, Nothing)
        End Sub
        
        Public Overloads Sub StoreMappedItemsAsync(ByVal codeMapping As System.Collections.Generic.KeyValuePair(Of String, String()), ByVal result As String, ByVal allUniClassTitles As System.Collections.Generic.Dictionary(Of String, String), ByVal userState As Object)
            ' Each of the three fields is filled on the first call only. Later calls on the same
            ' client reuse the same delegates.
            If (Me.onBeginStoreMappedItemsDelegate Is Nothing) Then
                Me.onBeginStoreMappedItemsDelegate = AddressOf Me.OnBeginStoreMappedItems
            End If
            If (Me.onEndStoreMappedItemsDelegate Is Nothing) Then
                Me.onEndStoreMappedItemsDelegate = AddressOf Me.OnEndStoreMappedItems
            End If
            If (Me.onStoreMappedItemsCompletedDelegate Is Nothing) Then
                Me.onStoreMappedItemsCompletedDelegate = AddressOf Me.OnStoreMappedItemsCompleted
            End If
            ' The argument order here must match the indexes read in OnBeginStoreMappedItems.
            MyBase.InvokeAsync(Me.onBeginStoreMappedItemsDelegate, New Object() {codeMapping, result, allUniClassTitles}, Me.onEndStoreMappedItemsDelegate, Me.onStoreMappedItemsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The blocking form returns the dictionary deserialized from the service reply.
        ''' </summary>
        Public Function GetTitles() As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.GetTitles
            ' Channel.GetTitles is called without parentheses, which Visual Basic allows for a
            ' member that takes no arguments.
            Return MyBase.Channel.GetTitles
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetTitles(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.BeginGetTitles
            ' The caller must pass the returned IAsyncResult to EndGetTitles to obtain the
            ' dictionary or the error.
            Return MyBase.Channel.BeginGetTitles(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetTitles(ByVal result As System.IAsyncResult) As System.Collections.Generic.Dictionary(Of String, String) Implements ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService.EndGetTitles
            Return MyBase.Channel.EndGetTitles(result)
        End Function
        
        ''' <summary>
        ''' GetTitles takes no arguments, so inValues is Nothing and is ignored.
        ''' </summary>
        Private Function OnBeginGetTitles(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only callback and asyncState are passed on. They link the channel call back to the
            ' InvokeAsync that started it.
            Return Me.BeginGetTitles(callback, asyncState)
        End Function
        
        Private Function OnEndGetTitles(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As System.Collections.Generic.Dictionary(Of String, String) = Me.EndGetTitles(result)
            ' The dictionary becomes element 0 of Results in the completed arguments.
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetTitlesCompleted(ByVal state As Object)
            ' Without a handler attached to GetTitlesCompleted, the fetched dictionary and any
            ' error are not delivered anywhere.
            If (Not (Me.GetTitlesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.Uniclass2015MappingService).InvokeAsyncCompletedEventArgs)
                ' The event arguments receive the whole Results array, not just the dictionary.
                RaiseEvent GetTitlesCompleted(Me, New GetTitlesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetTitlesAsync()
            ' Nothing as userState leaves the results of overlapping GetTitlesAsync calls
            ' indistinguishable.
            Me.GetTitlesAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetTitlesAsync(ByVal userState As Object)
            ' The first call creates the delegates. Every later GetTitlesAsync call on this client
            ' reuses them.
            If (Me.onBeginGetTitlesDelegate Is Nothing) Then
                Me.onBeginGetTitlesDelegate = AddressOf Me.OnBeginGetTitles
            End If
            If (Me.onEndGetTitlesDelegate Is Nothing) Then
                Me.onEndGetTitlesDelegate = AddressOf Me.OnEndGetTitles
            End If
            If (Me.onGetTitlesCompletedDelegate Is Nothing) Then
                Me.onGetTitlesCompletedDelegate = AddressOf Me.OnGetTitlesCompleted
            End If
            ' Nothing is passed for the arguments because the operation has no parameters.
            MyBase.InvokeAsync(Me.onBeginGetTitlesDelegate, Nothing, Me.onEndGetTitlesDelegate, Me.onGetTitlesCompletedDelegate, userState)
        End Sub
    End Class
End Namespace
