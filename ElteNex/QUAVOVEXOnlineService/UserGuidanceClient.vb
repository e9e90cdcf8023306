' Exposes a remote user-guidance service to client code through a Windows Communication Foundation
' proxy, offering each of seven operations in three calling styles. Synchronous methods forward
' straight to the channel held by ClientBase, and Begin/End pairs forward the asynchronous-result
' pattern to that same channel. The event-based Async methods hand ClientBase.InvokeAsync three
' cached delegates per operation. On that path the arguments are boxed into an Object array and
' unpacked by index in an OnBegin helper. An OnEnd helper boxes the reply into a one-element
' array, and an OnCompleted helper raises the matching public event. The delegate fields are
' shared state: each is filled on the first event-based call of its operation and reused
' afterwards.
Imports System.ComponentModel
Imports System.ServiceModel

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Inherits ClientBase, which handles channel creation and lifetime (open, close, abort), and
    ''' implements the service contract, so the proxy can be passed wherever the contract type is
    ''' expected. DebuggerStepThrough makes the debugger step over these members instead of into
    ''' them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class UserGuidanceClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance)
        Implements ElteNex.QUAVOVEXOnlineService.UserGuidance

        ''' <summary>
        ''' Reads the client endpoint for the UserGuidance contract from application configuration.
        ''' ClientBase throws during construction if it finds no endpoint for the contract, or more
        ''' than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Selects a named client endpoint from configuration, which is how a caller chooses when
        ''' the configuration defines several endpoints for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Uses the named endpoint's binding and settings from configuration but sends to the given
        ''' address string instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Same as the string form, but the EndpointAddress object can also carry identity and
        ''' headers along with the URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the proxy from a binding and address supplied in code, so no named endpoint is
        ''' looked up in configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Blocks until the reply arrives. The first access to Channel makes ClientBase create and
        ''' open the channel. A service fault or a communication failure reaches the caller here as
        ''' an exception, and the Integer returned is whatever the service sends back.
        ''' </summary>
        Public Function InsertGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String) As Integer Implements UserGuidance.InsertGuidanceComment
            Return MyBase.Channel.InsertGuidanceComment(objUserComment, strToken)
        End Function

        ''' <summary>
        ''' Starts the insert without blocking. The callback runs when the reply arrives, and
        ''' asyncState comes back through the IAsyncResult. EditorBrowsable Advanced keeps this pair
        ''' out of the simple IntelliSense list.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginInsertGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginInsertGuidanceComment
            Return MyBase.Channel.BeginInsertGuidanceComment(objUserComment, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginInsertGuidanceComment on this same proxy.
        ''' It blocks if the call is still running and rethrows any error the call met.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndInsertGuidanceComment(ByVal result As System.IAsyncResult) As Integer Implements UserGuidance.EndInsertGuidanceComment
            Return MyBase.Channel.EndInsertGuidanceComment(result)
        End Function

        ''' <summary>
        ''' Adapter for ClientBase.InvokeAsync: it turns the untyped argument array built in
        ''' InsertGuidanceCommentAsync back into typed parameters and starts the call through the
        ''' Begin method above.
        ''' </summary>
        Private Function OnBeginInsertGuidanceComment(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 is the comment and index 1 the token, matching the order in which the Async
            ' overload packs them. Changing one order without the other passes the wrong values or
            ' makes the cast fail.
            Dim objUserComment As clsUserGuidanceComment = CType(inValues(0),clsUserGuidanceComment)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginInsertGuidanceComment(objUserComment, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' InvokeAsync calls this when the call finishes, and it completes the call through
        ''' EndInsertGuidanceComment. A service error thrown here is caught by InvokeAsync and
        ''' reported as Error in the event arguments; it does not reach the code that started the
        ''' call.
        ''' </summary>
        Private Function OnEndInsertGuidanceComment(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndInsertGuidanceComment(result)
            ' InvokeAsync expects results as an Object array, so the single Integer is boxed into
            ' element 0. That array is what the completed event arguments receive as Results.
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Runs as the SendOrPostCallback that InvokeAsync posts to the synchronization context
        ''' captured when the Async call began, so in a Windows Forms or WPF client the handler runs
        ''' on the UI thread.
        ''' </summary>
        Private Sub OnInsertGuidanceCommentCompleted(ByVal state As Object)
            ' InsertGuidanceCommentCompletedEvent is the hidden backing field that Visual Basic
            ' creates for the event. With no handler attached, the outcome of the call, including
            ' any error, is dropped without notice.
            If (Not (Me.InsertGuidanceCommentCompletedEvent) Is Nothing) Then
                ' state is the InvokeAsyncCompletedEventArgs that ClientBase hands to the
                ' completion callback it was given in InsertGuidanceCommentAsync.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                ' Copies the results, error, cancellation flag and user state into the
                ' operation-specific argument type. When the call failed, Error holds the
                ' exception and Results is not a reply to read.
                RaiseEvent InsertGuidanceCommentCompleted(Me, New InsertGuidanceCommentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Overload without user state. If several inserts are outstanding at once, handlers cannot
        ''' use UserState to tell their results apart.
        ''' </summary>
        Public Overloads Sub InsertGuidanceCommentAsync(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String)
            Me.InsertGuidanceCommentAsync(objUserComment, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Packs the arguments and starts the insert through InvokeAsync, then returns at once; the
        ''' result arrives only through InsertGuidanceCommentCompleted.
        ''' </summary>
        Public Overloads Sub InsertGuidanceCommentAsync(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal userState As Object)
            ' Each of the three delegates is created on the first event-based insert and kept in
            ' its field, so later calls reuse the same instances.
            If (Me.onBeginInsertGuidanceCommentDelegate Is Nothing) Then
                Me.onBeginInsertGuidanceCommentDelegate = AddressOf Me.OnBeginInsertGuidanceComment
            End If
            If (Me.onEndInsertGuidanceCommentDelegate Is Nothing) Then
                Me.onEndInsertGuidanceCommentDelegate = AddressOf Me.OnEndInsertGuidanceComment
            End If
            If (Me.onInsertGuidanceCommentCompletedDelegate Is Nothing) Then
                Me.onInsertGuidanceCommentCompletedDelegate = AddressOf Me.OnInsertGuidanceCommentCompleted
            End If
            ' InvokeAsync calls the Begin delegate with the packed arguments, calls the End
            ' delegate when the reply arrives, and posts the completed delegate with userState.
            ' Example: InsertGuidanceCommentAsync(comment, token, 7) packs {comment, token}, and
            ' the handler later sees UserState = 7.
            MyBase.InvokeAsync(Me.onBeginInsertGuidanceCommentDelegate, New Object() {objUserComment, strToken}, Me.onEndInsertGuidanceCommentDelegate, Me.onInsertGuidanceCommentCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Same blocking pattern as the insert call, but the service reply is a Boolean that is
        ''' passed back unchanged.
        ''' </summary>
        Public Function UpdateGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String) As Boolean Implements UserGuidance.UpdateGuidanceComment
            Return MyBase.Channel.UpdateGuidanceComment(objUserComment, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUpdateGuidanceComment(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginUpdateGuidanceComment
            ' Forwards to the channel's Begin method. The IAsyncResult it returns must later go to
            ' EndUpdateGuidanceComment to collect the Boolean or the error.
            Return MyBase.Channel.BeginUpdateGuidanceComment(objUserComment, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndUpdateGuidanceComment(ByVal result As System.IAsyncResult) As Boolean Implements UserGuidance.EndUpdateGuidanceComment
            Return MyBase.Channel.EndUpdateGuidanceComment(result)
        End Function

        Private Function OnBeginUpdateGuidanceComment(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Reads the comment from index 0 and the token from index 1, mirroring the array built
            ' in UpdateGuidanceCommentAsync.
            Dim objUserComment As clsUserGuidanceComment = CType(inValues(0),clsUserGuidanceComment)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginUpdateGuidanceComment(objUserComment, strToken, callback, asyncState)
        End Function

        Private Function OnEndUpdateGuidanceComment(ByVal result As System.IAsyncResult) As Object()
            ' Calling End here surfaces any failure to InvokeAsync, which stores it as Error for
            ' the completed event.
            Dim retVal As Boolean = Me.EndUpdateGuidanceComment(result)
            ' The Boolean is boxed as the only element of the result array.
            Return New Object() {retVal}
        End Function

        Private Sub OnUpdateGuidanceCommentCompleted(ByVal state As Object)
            ' Without a subscriber to UpdateGuidanceCommentCompleted, the reply and any error are
            ' discarded.
            If (Not (Me.UpdateGuidanceCommentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent UpdateGuidanceCommentCompleted(Me, New UpdateGuidanceCommentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Passes Nothing as user state, so UpdateGuidanceCommentCompleted handlers see UserState
        ''' as Nothing.
        ''' </summary>
        Public Overloads Sub UpdateGuidanceCommentAsync(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String)
            Me.UpdateGuidanceCommentAsync(objUserComment, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' The update uses the same three-delegate setup as the insert. Only its own fields are
        ''' filled, so an earlier insert does not prepare these delegates.
        ''' </summary>
        Public Overloads Sub UpdateGuidanceCommentAsync(ByVal objUserComment As clsUserGuidanceComment, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginUpdateGuidanceCommentDelegate Is Nothing) Then
                Me.onBeginUpdateGuidanceCommentDelegate = AddressOf Me.OnBeginUpdateGuidanceComment
            End If
            If (Me.onEndUpdateGuidanceCommentDelegate Is Nothing) Then
                Me.onEndUpdateGuidanceCommentDelegate = AddressOf Me.OnEndUpdateGuidanceComment
            End If
            If (Me.onUpdateGuidanceCommentCompletedDelegate Is Nothing) Then
                Me.onUpdateGuidanceCommentCompletedDelegate = AddressOf Me.OnUpdateGuidanceCommentCompleted
            End If
            ' The packed array {comment, token} must keep the index order that
            ' OnBeginUpdateGuidanceComment reads.
            MyBase.InvokeAsync(Me.onBeginUpdateGuidanceCommentDelegate, New Object() {objUserComment, strToken}, Me.onEndUpdateGuidanceCommentDelegate, Me.onUpdateGuidanceCommentCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Identifies the comment only by its integer ID, sent together with the token; the Boolean
        ''' reply is returned as received.
        ''' </summary>
        Public Function DeleteGuidanceComment(ByVal intID As Integer, ByVal strToken As String) As Boolean Implements UserGuidance.DeleteGuidanceComment
            Return MyBase.Channel.DeleteGuidanceComment(intID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDeleteGuidanceComment(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginDeleteGuidanceComment
            ' Starts the delete without blocking; intID and strToken are sent as given.
            Return MyBase.Channel.BeginDeleteGuidanceComment(intID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDeleteGuidanceComment(ByVal result As System.IAsyncResult) As Boolean Implements UserGuidance.EndDeleteGuidanceComment
            Return MyBase.Channel.EndDeleteGuidanceComment(result)
        End Function

        Private Function OnBeginDeleteGuidanceComment(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The integer ID was boxed when it was packed into the Object array, and CType unboxes
            ' it here. Example: DeleteGuidanceCommentAsync(42, token) stores 42 at index 0 and the
            ' token at index 1, so intID becomes 42.
            Dim intID As Integer = CType(inValues(0),Integer)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginDeleteGuidanceComment(intID, strToken, callback, asyncState)
        End Function

        Private Function OnEndDeleteGuidanceComment(ByVal result As System.IAsyncResult) As Object()
            ' Ends the delete. An exception here becomes the Error of the completed event and does
            ' not propagate.
            Dim retVal As Boolean = Me.EndDeleteGuidanceComment(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnDeleteGuidanceCommentCompleted(ByVal state As Object)
            ' Checks the backing field of DeleteGuidanceCommentCompleted, so the event is raised
            ' only when a handler is attached.
            If (Not (Me.DeleteGuidanceCommentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent DeleteGuidanceCommentCompleted(Me, New DeleteGuidanceCommentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub DeleteGuidanceCommentAsync(ByVal intID As Integer, ByVal strToken As String)
            Me.DeleteGuidanceCommentAsync(intID, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy delegate caching as the other operations, keyed to the three delete fields.
        ''' </summary>
        Public Overloads Sub DeleteGuidanceCommentAsync(ByVal intID As Integer, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDeleteGuidanceCommentDelegate Is Nothing) Then
                Me.onBeginDeleteGuidanceCommentDelegate = AddressOf Me.OnBeginDeleteGuidanceComment
            End If
            If (Me.onEndDeleteGuidanceCommentDelegate Is Nothing) Then
                Me.onEndDeleteGuidanceCommentDelegate = AddressOf Me.OnEndDeleteGuidanceComment
            End If
            If (Me.onDeleteGuidanceCommentCompletedDelegate Is Nothing) Then
                Me.onDeleteGuidanceCommentCompletedDelegate = AddressOf Me.OnDeleteGuidanceCommentCompleted
            End If
            ' The ID is packed first and the token second, matching the indexes read in
            ' OnBeginDeleteGuidanceComment.
            MyBase.InvokeAsync(Me.onBeginDeleteGuidanceCommentDelegate, New Object() {intID, strToken}, Me.onEndDeleteGuidanceCommentDelegate, Me.onDeleteGuidanceCommentCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Returns the comment object deserialized from the service reply for the given ID. What
        ''' arrives for an ID the service does not know is decided by the service.
        ''' </summary>
        Public Function GetGuidanceComment(ByVal intID As Integer, ByVal strToken As String) As clsUserGuidanceComment Implements UserGuidance.GetGuidanceComment
            Return MyBase.Channel.GetGuidanceComment(intID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetGuidanceComment(ByVal intID As Integer, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginGetGuidanceComment
            ' Starts the single-comment fetch. EndGetGuidanceComment later yields the deserialized
            ' comment object.
            Return MyBase.Channel.BeginGetGuidanceComment(intID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetGuidanceComment(ByVal result As System.IAsyncResult) As clsUserGuidanceComment Implements UserGuidance.EndGetGuidanceComment
            Return MyBase.Channel.EndGetGuidanceComment(result)
        End Function

        Private Function OnBeginGetGuidanceComment(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Unboxes the ID from index 0; the token follows at index 1.
            Dim intID As Integer = CType(inValues(0),Integer)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginGetGuidanceComment(intID, strToken, callback, asyncState)
        End Function

        Private Function OnEndGetGuidanceComment(ByVal result As System.IAsyncResult) As Object()
            ' retVal is a reference, so the result array holds the same object that the End call
            ' returned, which may be Nothing if the reply carried none.
            Dim retVal As clsUserGuidanceComment = Me.EndGetGuidanceComment(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetGuidanceCommentCompleted(ByVal state As Object)
            ' The event is raised only when GetGuidanceCommentCompleted has a subscriber.
            If (Not (Me.GetGuidanceCommentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetGuidanceCommentCompleted(Me, New GetGuidanceCommentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetGuidanceCommentAsync(ByVal intID As Integer, ByVal strToken As String)
            Me.GetGuidanceCommentAsync(intID, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Caches the three get delegates on first use and then starts the call through
        ''' InvokeAsync.
        ''' </summary>
        Public Overloads Sub GetGuidanceCommentAsync(ByVal intID As Integer, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetGuidanceCommentDelegate Is Nothing) Then
                Me.onBeginGetGuidanceCommentDelegate = AddressOf Me.OnBeginGetGuidanceComment
            End If
            If (Me.onEndGetGuidanceCommentDelegate Is Nothing) Then
                Me.onEndGetGuidanceCommentDelegate = AddressOf Me.OnEndGetGuidanceComment
            End If
            If (Me.onGetGuidanceCommentCompletedDelegate Is Nothing) Then
                Me.onGetGuidanceCommentCompletedDelegate = AddressOf Me.OnGetGuidanceCommentCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetGuidanceCommentDelegate, New Object() {intID, strToken}, Me.onEndGetGuidanceCommentDelegate, Me.onGetGuidanceCommentCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Returns an array of comments for a classification. intGuidanceType and
        ''' bGetChildEntityComments are sent as given, and the service interprets them.
        ''' </summary>
        Public Function GetGuidanceCommentByClassification(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String) As clsUserGuidanceComment() Implements UserGuidance.GetGuidanceCommentByClassification
            Return MyBase.Channel.GetGuidanceCommentByClassification(strClassificationID, intGuidanceType, bGetChildEntityComments, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetGuidanceCommentByClassification(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginGetGuidanceCommentByClassification
            ' Starts the classification query with all four arguments, plus the callback and the
            ' state.
            Return MyBase.Channel.BeginGetGuidanceCommentByClassification(strClassificationID, intGuidanceType, bGetChildEntityComments, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetGuidanceCommentByClassification(ByVal result As System.IAsyncResult) As clsUserGuidanceComment() Implements UserGuidance.EndGetGuidanceCommentByClassification
            Return MyBase.Channel.EndGetGuidanceCommentByClassification(result)
        End Function

        ''' <summary>
        ''' Unpacks four arguments in the exact order that GetGuidanceCommentByClassificationAsync
        ''' packs them.
        ''' </summary>
        Private Function OnBeginGetGuidanceCommentByClassification(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strClassificationID As String = CType(inValues(0),String)
            Dim intGuidanceType As Integer = CType(inValues(1),Integer)
            ' Example: GetGuidanceCommentByClassificationAsync("A1", 3, True, token) builds
            ' inValues {"A1", 3, True, token}, so index 1 yields 3 and index 2 yields True.
            Dim bGetChildEntityComments As Boolean = CType(inValues(2),Boolean)
            Dim strToken As String = CType(inValues(3),String)
            Return Me.BeginGetGuidanceCommentByClassification(strClassificationID, intGuidanceType, bGetChildEntityComments, strToken, callback, asyncState)
        End Function

        Private Function OnEndGetGuidanceCommentByClassification(ByVal result As System.IAsyncResult) As Object()
            ' The whole reply array becomes a single element of the result array. Results(0) is
            ' therefore the comment array, not its first comment, and an empty reply still yields
            ' one element.
            Dim retVal() As clsUserGuidanceComment = Me.EndGetGuidanceCommentByClassification(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetGuidanceCommentByClassificationCompleted(ByVal state As Object)
            ' Without a subscriber to GetGuidanceCommentByClassificationCompleted, the returned
            ' array and any error are dropped.
            If (Not (Me.GetGuidanceCommentByClassificationCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetGuidanceCommentByClassificationCompleted(Me, New GetGuidanceCommentByClassificationCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Passes Nothing as user state, so UserState cannot tell concurrent classification queries
        ''' apart.
        ''' </summary>
        Public Overloads Sub GetGuidanceCommentByClassificationAsync(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String)
            Me.GetGuidanceCommentByClassificationAsync(strClassificationID, intGuidanceType, bGetChildEntityComments, strToken, Nothing)
        End Sub

        Public Overloads Sub GetGuidanceCommentByClassificationAsync(ByVal strClassificationID As String, ByVal intGuidanceType As Integer, ByVal bGetChildEntityComments As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetGuidanceCommentByClassificationDelegate Is Nothing) Then
                Me.onBeginGetGuidanceCommentByClassificationDelegate = AddressOf Me.OnBeginGetGuidanceCommentByClassification
            End If
            If (Me.onEndGetGuidanceCommentByClassificationDelegate Is Nothing) Then
                Me.onEndGetGuidanceCommentByClassificationDelegate = AddressOf Me.OnEndGetGuidanceCommentByClassification
            End If
            If (Me.onGetGuidanceCommentByClassificationCompletedDelegate Is Nothing) Then
                Me.onGetGuidanceCommentByClassificationCompletedDelegate = AddressOf Me.OnGetGuidanceCommentByClassificationCompleted
            End If
            ' The array order (classification, type, child flag, token) must stay in step with the
            ' indexes in OnBeginGetGuidanceCommentByClassification.
            MyBase.InvokeAsync(Me.onBeginGetGuidanceCommentByClassificationDelegate, New Object() {strClassificationID, intGuidanceType, bGetChildEntityComments, strToken}, Me.onEndGetGuidanceCommentByClassificationDelegate, Me.onGetGuidanceCommentByClassificationCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Takes only the token and returns the Boolean that the service sends for this request.
        ''' </summary>
        Public Function CreateUserDatabaseIfNotExists(ByVal strToken As String) As Boolean Implements UserGuidance.CreateUserDatabaseIfNotExists
            Return MyBase.Channel.CreateUserDatabaseIfNotExists(strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateUserDatabaseIfNotExists(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginCreateUserDatabaseIfNotExists
            ' Starts the request with just the token; EndCreateUserDatabaseIfNotExists collects
            ' the Boolean.
            Return MyBase.Channel.BeginCreateUserDatabaseIfNotExists(strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCreateUserDatabaseIfNotExists(ByVal result As System.IAsyncResult) As Boolean Implements UserGuidance.EndCreateUserDatabaseIfNotExists
            Return MyBase.Channel.EndCreateUserDatabaseIfNotExists(result)
        End Function

        Private Function OnBeginCreateUserDatabaseIfNotExists(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only index 0 is read because CreateUserDatabaseIfNotExistsAsync packs the token
            ' alone.
            Dim strToken As String = CType(inValues(0),String)
            Return Me.BeginCreateUserDatabaseIfNotExists(strToken, callback, asyncState)
        End Function

        Private Function OnEndCreateUserDatabaseIfNotExists(ByVal result As System.IAsyncResult) As Object()
            ' Ending the call here lets InvokeAsync capture a failure as Error in the completed
            ' event.
            Dim retVal As Boolean = Me.EndCreateUserDatabaseIfNotExists(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnCreateUserDatabaseIfNotExistsCompleted(ByVal state As Object)
            ' The event fires only when CreateUserDatabaseIfNotExistsCompleted has a handler.
            If (Not (Me.CreateUserDatabaseIfNotExistsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateUserDatabaseIfNotExistsCompleted(Me, New CreateUserDatabaseIfNotExistsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub CreateUserDatabaseIfNotExistsAsync(ByVal strToken As String)
            Me.CreateUserDatabaseIfNotExistsAsync(strToken, Nothing)
        End Sub

        Public Overloads Sub CreateUserDatabaseIfNotExistsAsync(ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginCreateUserDatabaseIfNotExistsDelegate Is Nothing) Then
                Me.onBeginCreateUserDatabaseIfNotExistsDelegate = AddressOf Me.OnBeginCreateUserDatabaseIfNotExists
            End If
            If (Me.onEndCreateUserDatabaseIfNotExistsDelegate Is Nothing) Then
                Me.onEndCreateUserDatabaseIfNotExistsDelegate = AddressOf Me.OnEndCreateUserDatabaseIfNotExists
            End If
            If (Me.onCreateUserDatabaseIfNotExistsCompletedDelegate Is Nothing) Then
                Me.onCreateUserDatabaseIfNotExistsCompletedDelegate = AddressOf Me.OnCreateUserDatabaseIfNotExistsCompleted
            End If
            ' The argument array holds just the token, matching the single index read by
            ' OnBeginCreateUserDatabaseIfNotExists.
            MyBase.InvokeAsync(Me.onBeginCreateUserDatabaseIfNotExistsDelegate, New Object() {strToken}, Me.onEndCreateUserDatabaseIfNotExistsDelegate, Me.onCreateUserDatabaseIfNotExistsCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Returns ContentIndexUserNote items instead of clsUserGuidanceComment objects; the token
        ''' is the only argument.
        ''' </summary>
        Public Function GetAllGuidanceCommentsForContentIndex(ByVal strToken As String) As ContentIndexUserNote() Implements UserGuidance.GetAllGuidanceCommentsForContentIndex
            Return MyBase.Channel.GetAllGuidanceCommentsForContentIndex(strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllGuidanceCommentsForContentIndex(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements UserGuidance.BeginGetAllGuidanceCommentsForContentIndex
            ' Starts the listing with only the token; the matching End call returns the
            ' ContentIndexUserNote array.
            Return MyBase.Channel.BeginGetAllGuidanceCommentsForContentIndex(strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllGuidanceCommentsForContentIndex(ByVal result As System.IAsyncResult) As ContentIndexUserNote() Implements UserGuidance.EndGetAllGuidanceCommentsForContentIndex
            Return MyBase.Channel.EndGetAllGuidanceCommentsForContentIndex(result)
        End Function

        Private Function OnBeginGetAllGuidanceCommentsForContentIndex(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Reads the token from index 0, the single element packed by
            ' GetAllGuidanceCommentsForContentIndexAsync.
            Dim strToken As String = CType(inValues(0),String)
            Return Me.BeginGetAllGuidanceCommentsForContentIndex(strToken, callback, asyncState)
        End Function

        Private Function OnEndGetAllGuidanceCommentsForContentIndex(ByVal result As System.IAsyncResult) As Object()
            ' As with the classification query, the returned array is wrapped whole, so Results(0)
            ' is the entire list.
            Dim retVal() As ContentIndexUserNote = Me.EndGetAllGuidanceCommentsForContentIndex(result)
            Return New Object() {retVal}
        End Function

        Private Sub OnGetAllGuidanceCommentsForContentIndexCompleted(ByVal state As Object)
            ' Without a subscriber to GetAllGuidanceCommentsForContentIndexCompleted, the list and
            ' any error are discarded.
            If (Not (Me.GetAllGuidanceCommentsForContentIndexCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetAllGuidanceCommentsForContentIndexCompleted(Me, New GetAllGuidanceCommentsForContentIndexCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetAllGuidanceCommentsForContentIndexAsync(ByVal strToken As String)
            Me.GetAllGuidanceCommentsForContentIndexAsync(strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Fills the three content-index delegates on first use and then starts the call through
        ''' InvokeAsync.
        ''' </summary>
        Public Overloads Sub GetAllGuidanceCommentsForContentIndexAsync(ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetAllGuidanceCommentsForContentIndexDelegate Is Nothing) Then
                Me.onBeginGetAllGuidanceCommentsForContentIndexDelegate = AddressOf Me.OnBeginGetAllGuidanceCommentsForContentIndex
            End If
            If (Me.onEndGetAllGuidanceCommentsForContentIndexDelegate Is Nothing) Then
                Me.onEndGetAllGuidanceCommentsForContentIndexDelegate = AddressOf Me.OnEndGetAllGuidanceCommentsForContentIndex
            End If
            If (Me.onGetAllGuidanceCommentsForContentIndexCompletedDelegate Is Nothing) Then
                Me.onGetAllGuidanceCommentsForContentIndexCompletedDelegate = AddressOf Me.OnGetAllGuidanceCommentsForContentIndexCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetAllGuidanceCommentsForContentIndexDelegate, New Object() {strToken}, Me.onEndGetAllGuidanceCommentsForContentIndexDelegate, Me.onGetAllGuidanceCommentsForContentIndexCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Cached BeginOperationDelegate for the event-based insert. It is Nothing until the first
        ''' InsertGuidanceCommentAsync call assigns it.
        ''' </summary>
        Private onBeginInsertGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        ''' <summary>
        ''' EndOperationDelegate that turns the finished IAsyncResult into the Object array of
        ''' results for InvokeAsync.
        ''' </summary>
        Private onEndInsertGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        ''' <summary>
        ''' Callback that InvokeAsync posts to the captured synchronization context to raise
        ''' InsertGuidanceCommentCompleted.
        ''' </summary>
        Private onInsertGuidanceCommentCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The following fields repeat the same Begin, End and Completed roles for update, delete,
        ''' single get, classification query, database creation and content-index listing. Each
        ''' triple is filled only by its own Async method.
        ''' </summary>
        Private onBeginUpdateGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndUpdateGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        Private onUpdateGuidanceCommentCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginDeleteGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndDeleteGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        Private onDeleteGuidanceCommentCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginGetGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndGetGuidanceCommentDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        Private onGetGuidanceCommentCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginGetGuidanceCommentByClassificationDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndGetGuidanceCommentByClassificationDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        Private onGetGuidanceCommentByClassificationCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginCreateUserDatabaseIfNotExistsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndCreateUserDatabaseIfNotExistsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        ''' <summary>
        ''' Posted through the captured context, so the database-creation event reaches handlers on
        ''' the thread that started the call.
        ''' </summary>
        Private onCreateUserDatabaseIfNotExistsCompletedDelegate As System.Threading.SendOrPostCallback

        Private onBeginGetAllGuidanceCommentsForContentIndexDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).BeginOperationDelegate

        Private onEndGetAllGuidanceCommentsForContentIndexDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.UserGuidance).EndOperationDelegate

        Private onGetAllGuidanceCommentsForContentIndexCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Raised once an InsertGuidanceCommentAsync call ends, whether it succeeded, failed or was
        ''' cancelled. Handlers should check Error before reading the result.
        ''' </summary>
        Public Event InsertGuidanceCommentCompleted As System.EventHandler(Of InsertGuidanceCommentCompletedEventArgs)

        Public Event UpdateGuidanceCommentCompleted As System.EventHandler(Of UpdateGuidanceCommentCompletedEventArgs)

        Public Event DeleteGuidanceCommentCompleted As System.EventHandler(Of DeleteGuidanceCommentCompletedEventArgs)

        Public Event GetGuidanceCommentCompleted As System.EventHandler(Of GetGuidanceCommentCompletedEventArgs)

        ''' <summary>
        ''' Its arguments carry the comment array as a single boxed element of Results, as built by
        ''' OnEndGetGuidanceCommentByClassification.
        ''' </summary>
        Public Event GetGuidanceCommentByClassificationCompleted As System.EventHandler(Of GetGuidanceCommentByClassificationCompletedEventArgs)

        Public Event CreateUserDatabaseIfNotExistsCompleted As System.EventHandler(Of CreateUserDatabaseIfNotExistsCompletedEventArgs)

        ''' <summary>
        ''' Like the other completed events, it is raised only for calls started through the
        ''' event-based Async overloads, not for the synchronous or Begin/End forms.
        ''' </summary>
        Public Event GetAllGuidanceCommentsForContentIndexCompleted As System.EventHandler(Of GetAllGuidanceCommentsForContentIndexCompletedEventArgs)
    End Class
End Namespace
