' Wraps a remote office-master service in a client that offers each operation three ways: a
' blocking call forwarded to MyBase.Channel, a Begin/End pair over that same channel, and an
' event-based *Async form. An *Async method packs its arguments into an Object array and passes
' ClientBase.InvokeAsync three cached delegates, which run in order. OnBegin* unpacks the array by
' position and calls Begin*. OnEnd* calls End* and boxes the reply into a one-element array.
' On*Completed wraps that array in typed event arguments and raises the matching *Completed event.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Completion handler for the uncheckout call. ClientBase.InvokeAsync posts it with an
        ''' InvokeAsyncCompletedEventArgs once the end step has finished or failed. It normally runs
        ''' on the synchronization context captured when the *Async method was called, so a UI
        ''' handler can touch controls directly.
        ''' </summary>
        Private Sub OnUncheckoutAllOfficeMasterIfThisUserCompleted(ByVal state As Object)
            ' The hidden ...Event field holds the event's handler list. When nobody has subscribed
            ' it is Nothing, and both the cast and the argument allocation are skipped.
            If (Not (Me.UncheckoutAllOfficeMasterIfThisUserCompletedEvent) Is Nothing) Then
                ' state is typed Object only because the callback is a SendOrPostCallback.
                ' InvokeAsync passes an InvokeAsyncCompletedEventArgs, so this cast matches what
                ' it posts.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' This call carries no return value to the event, so a plain
                ' AsyncCompletedEventArgs takes just the error, the cancel flag and the caller's
                ' userState, and e.Results is dropped. If the remote call threw, the exception
                ' arrives here in e.Error instead of being raised to the caller.
                RaiseEvent UncheckoutAllOfficeMasterIfThisUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so handlers cannot tell
        ''' overlapping calls of this operation apart by their state.
        ''' </summary>
        Public Overloads Sub UncheckoutAllOfficeMasterIfThisUserAsync(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String)
            ' Delegates to the three-argument overload so that the delegate setup and InvokeAsync
            ' call exist in one place only.
            Me.UncheckoutAllOfficeMasterIfThisUserAsync(arrOfficeMasterID, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without blocking and returns at once. The outcome arrives only through
        ''' UncheckoutAllOfficeMasterIfThisUserCompleted, and the handler list is checked at
        ''' completion time, so a handler attached after completion sees nothing.
        ''' </summary>
        Public Overloads Sub UncheckoutAllOfficeMasterIfThisUserAsync(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String, ByVal userState As Object)
            ' The three delegates are built on first use and kept in fields, so later calls reuse
            ' them instead of allocating new ones each time.
            If (Me.onBeginUncheckoutAllOfficeMasterIfThisUserDelegate Is Nothing) Then
                Me.onBeginUncheckoutAllOfficeMasterIfThisUserDelegate = AddressOf Me.OnBeginUncheckoutAllOfficeMasterIfThisUser
            End If
            If (Me.onEndUncheckoutAllOfficeMasterIfThisUserDelegate Is Nothing) Then
                Me.onEndUncheckoutAllOfficeMasterIfThisUserDelegate = AddressOf Me.OnEndUncheckoutAllOfficeMasterIfThisUser
            End If
            ' The completed delegate is the one InvokeAsync posts back to the captured context;
            ' the begin and end delegates run wherever the channel's callback runs.
            If (Me.onUncheckoutAllOfficeMasterIfThisUserCompletedDelegate Is Nothing) Then
                Me.onUncheckoutAllOfficeMasterIfThisUserCompletedDelegate = AddressOf Me.OnUncheckoutAllOfficeMasterIfThisUserCompleted
            End If
            ' The begin delegate receives this array as inValues, so its element order must match
            ' what that handler unpacks, as OnBeginSaveToDraft does for its own array. The
            ' userState travels separately and comes back unchanged in the completion args.
            MyBase.InvokeAsync(Me.onBeginUncheckoutAllOfficeMasterIfThisUserDelegate, New Object() {arrOfficeMasterID, strToken}, Me.onEndUncheckoutAllOfficeMasterIfThisUserDelegate, Me.onUncheckoutAllOfficeMasterIfThisUserCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking form: the calling thread waits on the channel until the service replies, and
        ''' any fault surfaces here as an exception rather than through an event. The Integer reply
        ''' is returned unchanged.
        ''' </summary>
        Public Function SaveToDraft(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.SaveToDraft
            Return MyBase.Channel.SaveToDraft(objArrOfficeMaster, strToken, bKeepCheckout)
        End Function
        
        ''' <summary>
        ''' EditorBrowsable Advanced hides the Begin/End pair from default IntelliSense lists. The
        ''' pair is still what InvokeAsync drives through OnBeginSaveToDraft and OnEndSaveToDraft.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSaveToDraft(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginSaveToDraft
            ' callback fires when the reply arrives. The IAsyncResult returned must later be
            ' passed to EndSaveToDraft to collect the Integer reply or the fault.
            Return MyBase.Channel.BeginSaveToDraft(objArrOfficeMaster, strToken, bKeepCheckout, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSaveToDraft(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndSaveToDraft
            ' Blocks if the call has not finished yet; a fault raised by the service is rethrown
            ' here.
            Return MyBase.Channel.EndSaveToDraft(result)
        End Function
        
        ''' <summary>
        ''' Begin step for InvokeAsync. inValues is the array built in SaveToDraftAsync, so index 0
        ''' is the info array, index 1 the token and index 2 the keep-checkout flag.
        ''' </summary>
        Private Function OnBeginSaveToDraft(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Option Strict On forbids implicit narrowing from Object, hence the explicit CType on
            ' each element. An element of the wrong type fails here with an InvalidCastException
            ' before anything is sent.
            Dim objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo = CType(inValues(0),ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo())
            Dim strToken As String = CType(inValues(1),String)
            ' Example: SaveToDraftAsync(arr, "t", True) yields inValues {arr, "t", True}, and the
            ' boxed True is converted back to a Boolean here.
            Dim bKeepCheckout As Boolean = CType(inValues(2),Boolean)
            ' callback and asyncState come from InvokeAsync and are passed through untouched,
            ' because it relies on them to run OnEndSaveToDraft and to tie the reply to this call.
            Return Me.BeginSaveToDraft(objArrOfficeMaster, strToken, bKeepCheckout, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End step. InvokeAsync expects results as an Object array, so the Integer reply is boxed
        ''' into a single element; for example, a reply of 3 becomes {3}.
        ''' </summary>
        Private Function OnEndSaveToDraft(ByVal result As System.IAsyncResult) As Object()
            ' If the service faulted, EndSaveToDraft throws here, and InvokeAsync captures the
            ' exception into the completion args' Error instead of letting it escape.
            Dim retVal As Integer = Me.EndSaveToDraft(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Runs after OnEndSaveToDraft, normally on the context captured when SaveToDraftAsync was
        ''' called.
        ''' </summary>
        Private Sub OnSaveToDraftCompleted(ByVal state As Object)
            ' Skips all work when SaveToDraftCompleted has no subscribers.
            If (Not (Me.SaveToDraftCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' e.Results is the one-element array built by OnEndSaveToDraft. When the call
                ' failed, e.Error is set and there is no reply to read, so handlers should check
                ' Error before using the result.
                RaiseEvent SaveToDraftCompleted(Me, New ElteNex.QUAVOVEXOnlineService.SaveToDraftCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub SaveToDraftAsync(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean)
            Me.SaveToDraftAsync(objArrOfficeMaster, strToken, bKeepCheckout, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking: the Integer reply is delivered only through SaveToDraftCompleted.
        ''' </summary>
        Public Overloads Sub SaveToDraftAsync(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal userState As Object)
            ' Each delegate is created once and cached, as in the uncheckout path.
            If (Me.onBeginSaveToDraftDelegate Is Nothing) Then
                Me.onBeginSaveToDraftDelegate = AddressOf Me.OnBeginSaveToDraft
            End If
            If (Me.onEndSaveToDraftDelegate Is Nothing) Then
                Me.onEndSaveToDraftDelegate = AddressOf Me.OnEndSaveToDraft
            End If
            If (Me.onSaveToDraftCompletedDelegate Is Nothing) Then
                Me.onSaveToDraftCompletedDelegate = AddressOf Me.OnSaveToDraftCompleted
            End If
            ' Element order {info array, token, flag} must stay in step with the indexes read in
            ' OnBeginSaveToDraft; bKeepCheckout is boxed as the third element.
            MyBase.InvokeAsync(Me.onBeginSaveToDraftDelegate, New Object() {objArrOfficeMaster, strToken, bKeepCheckout}, Me.onEndSaveToDraftDelegate, Me.onSaveToDraftCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Same flow as SaveToDraft, but it takes OfficeMasterInfoCompressed items and calls the
        ''' channel's SaveToDraft2 operation. The two are separate remote operations with their own
        ''' events and delegate fields.
        ''' </summary>
        Public Function SaveToDraft2(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.SaveToDraft2
            Return MyBase.Channel.SaveToDraft2(objArrOfficeMaster, strToken, bKeepCheckout)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSaveToDraft2(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginSaveToDraft2
            ' Same pattern as BeginSaveToDraft; the returned IAsyncResult belongs to
            ' EndSaveToDraft2, not EndSaveToDraft.
            Return MyBase.Channel.BeginSaveToDraft2(objArrOfficeMaster, strToken, bKeepCheckout, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSaveToDraft2(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndSaveToDraft2
            ' Rethrows a service fault and otherwise returns the Integer reply.
            Return MyBase.Channel.EndSaveToDraft2(result)
        End Function
        
        ''' <summary>
        ''' Unpacks the array from SaveToDraft2Async.
        ''' </summary>
        Private Function OnBeginSaveToDraft2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 must be an OfficeMasterInfoCompressed array, not the OfficeMasterInfo array
            ' that SaveToDraftAsync packs, or this cast fails.
            Dim objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed = CType(inValues(0),ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed())
            Dim strToken As String = CType(inValues(1),String)
            ' Index 2 is the keep-checkout flag, in the same position as in OnBeginSaveToDraft.
            Dim bKeepCheckout As Boolean = CType(inValues(2),Boolean)
            Return Me.BeginSaveToDraft2(objArrOfficeMaster, strToken, bKeepCheckout, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the Integer reply into a one-element array, as for SaveToDraft.
        ''' </summary>
        Private Function OnEndSaveToDraft2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndSaveToDraft2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises SaveToDraft2Completed only when it has handlers; otherwise the result is
        ''' discarded.
        ''' </summary>
        Private Sub OnSaveToDraft2Completed(ByVal state As Object)
            If (Not (Me.SaveToDraft2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' SaveToDraft2CompletedEventArgs receives the one-element array from
                ' OnEndSaveToDraft2 together with the error, cancel flag and userState.
                RaiseEvent SaveToDraft2Completed(Me, New ElteNex.QUAVOVEXOnlineService.SaveToDraft2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub SaveToDraft2Async(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean)
            Me.SaveToDraft2Async(objArrOfficeMaster, strToken, bKeepCheckout, Nothing)
        End Sub
        
        ''' <summary>
        ''' Result arrives only via SaveToDraft2Completed; attach the handler before the call can
        ''' complete.
        ''' </summary>
        Public Overloads Sub SaveToDraft2Async(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal bKeepCheckout As Boolean, ByVal userState As Object)
            If (Me.onBeginSaveToDraft2Delegate Is Nothing) Then
                Me.onBeginSaveToDraft2Delegate = AddressOf Me.OnBeginSaveToDraft2
            End If
            If (Me.onEndSaveToDraft2Delegate Is Nothing) Then
                Me.onEndSaveToDraft2Delegate = AddressOf Me.OnEndSaveToDraft2
            End If
            If (Me.onSaveToDraft2CompletedDelegate Is Nothing) Then
                Me.onSaveToDraft2CompletedDelegate = AddressOf Me.OnSaveToDraft2Completed
            End If
            ' Packs {compressed array, token, flag} in the order OnBeginSaveToDraft2 reads them.
            MyBase.InvokeAsync(Me.onBeginSaveToDraft2Delegate, New Object() {objArrOfficeMaster, strToken, bKeepCheckout}, Me.onEndSaveToDraft2Delegate, Me.onSaveToDraft2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Publish takes only the array and the token, with no keep-checkout flag, so its
        ''' InvokeAsync array has two elements instead of three.
        ''' </summary>
        Public Function PublishOfficeMaster(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.PublishOfficeMaster
            Return MyBase.Channel.PublishOfficeMaster(objArrOfficeMaster, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPublishOfficeMaster(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginPublishOfficeMaster
            ' Forwards to the channel's BeginPublishOfficeMaster; pair the result with
            ' EndPublishOfficeMaster.
            Return MyBase.Channel.BeginPublishOfficeMaster(objArrOfficeMaster, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPublishOfficeMaster(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndPublishOfficeMaster
            ' Returns the Integer reply or rethrows a service fault.
            Return MyBase.Channel.EndPublishOfficeMaster(result)
        End Function
        
        ''' <summary>
        ''' Index 0 is the info array and index 1 the token. Reading index 2 would go out of range,
        ''' because PublishOfficeMasterAsync builds a two-element array.
        ''' </summary>
        Private Function OnBeginPublishOfficeMaster(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo = CType(inValues(0),ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo())
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginPublishOfficeMaster(objArrOfficeMaster, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndPublishOfficeMaster(ByVal result As System.IAsyncResult) As Object()
            ' Boxes the Integer reply; for example, 0 becomes {0}.
            Dim retVal As Integer = Me.EndPublishOfficeMaster(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises PublishOfficeMasterCompleted with the boxed reply once InvokeAsync posts the
        ''' completion.
        ''' </summary>
        Private Sub OnPublishOfficeMasterCompleted(ByVal state As Object)
            If (Not (Me.PublishOfficeMasterCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' A failed publish reaches handlers through e.Error rather than as a thrown
                ' exception.
                RaiseEvent PublishOfficeMasterCompleted(Me, New ElteNex.QUAVOVEXOnlineService.PublishOfficeMasterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub PublishOfficeMasterAsync(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String)
            Me.PublishOfficeMasterAsync(objArrOfficeMaster, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking publish whose result arrives through PublishOfficeMasterCompleted.
        ''' </summary>
        Public Overloads Sub PublishOfficeMasterAsync(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginPublishOfficeMasterDelegate Is Nothing) Then
                Me.onBeginPublishOfficeMasterDelegate = AddressOf Me.OnBeginPublishOfficeMaster
            End If
            If (Me.onEndPublishOfficeMasterDelegate Is Nothing) Then
                Me.onEndPublishOfficeMasterDelegate = AddressOf Me.OnEndPublishOfficeMaster
            End If
            If (Me.onPublishOfficeMasterCompletedDelegate Is Nothing) Then
                Me.onPublishOfficeMasterCompletedDelegate = AddressOf Me.OnPublishOfficeMasterCompleted
            End If
            ' The two-element array {info array, token} matches the two indexes
            ' OnBeginPublishOfficeMaster reads.
            MyBase.InvokeAsync(Me.onBeginPublishOfficeMasterDelegate, New Object() {objArrOfficeMaster, strToken}, Me.onEndPublishOfficeMasterDelegate, Me.onPublishOfficeMasterCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns an array of Tuple(Of Guid, Boolean) pairs exactly as the service sends them.
        ''' Nothing here matches the pairs to officeMasterIDs or checks their count or order.
        ''' </summary>
        Public Function DoOfficeMastersExist(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String) As System.Tuple(Of System.Guid, Boolean)() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DoOfficeMastersExist
            Return MyBase.Channel.DoOfficeMastersExist(officeMasterIDs, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDoOfficeMastersExist(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDoOfficeMastersExist
            ' Forwards the ID array and token unchanged.
            Return MyBase.Channel.BeginDoOfficeMastersExist(officeMasterIDs, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDoOfficeMastersExist(ByVal result As System.IAsyncResult) As System.Tuple(Of System.Guid, Boolean)() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDoOfficeMastersExist
            Return MyBase.Channel.EndDoOfficeMastersExist(result)
        End Function
        
        Private Function OnBeginDoOfficeMastersExist(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 must hold a Guid array and index 1 the token, matching
            ' DoOfficeMastersExistAsync.
            Dim officeMasterIDs() As System.Guid = CType(inValues(0),System.Guid())
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginDoOfficeMastersExist(officeMasterIDs, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The whole tuple array is stored as one element, so e.Results(0) holds the array rather
        ''' than the pairs being spread across Results.
        ''' </summary>
        Private Function OnEndDoOfficeMastersExist(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As System.Tuple(Of System.Guid, Boolean) = Me.EndDoOfficeMastersExist(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnDoOfficeMastersExistCompleted(ByVal state As Object)
            If (Not (Me.DoOfficeMastersExistCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' DoOfficeMastersExistCompletedEventArgs receives that single-element array
                ' together with the error, cancel flag and userState.
                RaiseEvent DoOfficeMastersExistCompleted(Me, New ElteNex.QUAVOVEXOnlineService.DoOfficeMastersExistCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub DoOfficeMastersExistAsync(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String)
            Me.DoOfficeMastersExistAsync(officeMasterIDs, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking existence check; the pairs arrive only through
        ''' DoOfficeMastersExistCompleted.
        ''' </summary>
        Public Overloads Sub DoOfficeMastersExistAsync(ByVal officeMasterIDs() As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDoOfficeMastersExistDelegate Is Nothing) Then
                Me.onBeginDoOfficeMastersExistDelegate = AddressOf Me.OnBeginDoOfficeMastersExist
            End If
            If (Me.onEndDoOfficeMastersExistDelegate Is Nothing) Then
                Me.onEndDoOfficeMastersExistDelegate = AddressOf Me.OnEndDoOfficeMastersExist
            End If
            If (Me.onDoOfficeMastersExistCompletedDelegate Is Nothing) Then
                Me.onDoOfficeMastersExistCompletedDelegate = AddressOf Me.OnDoOfficeMastersExistCompleted
            End If
            ' Packs {ID array, token} for OnBeginDoOfficeMastersExist.
            MyBase.InvokeAsync(Me.onBeginDoOfficeMastersExistDelegate, New Object() {officeMasterIDs, strToken}, Me.onEndDoOfficeMastersExistDelegate, Me.onDoOfficeMastersExistCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Compressed counterpart of PublishOfficeMaster: same two-argument shape, but it takes
        ''' OfficeMasterInfoCompressed items and calls PublishOfficeMaster2 on the channel.
        ''' </summary>
        Public Function PublishOfficeMaster2(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.PublishOfficeMaster2
            Return MyBase.Channel.PublishOfficeMaster2(objArrOfficeMaster, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginPublishOfficeMaster2(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginPublishOfficeMaster2
            Return MyBase.Channel.BeginPublishOfficeMaster2(objArrOfficeMaster, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndPublishOfficeMaster2(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndPublishOfficeMaster2
            Return MyBase.Channel.EndPublishOfficeMaster2(result)
        End Function
        
        Private Function OnBeginPublishOfficeMaster2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 must be an OfficeMasterInfoCompressed array; passing the uncompressed array
            ' type fails this cast.
            Dim objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed = CType(inValues(0),ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed())
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginPublishOfficeMaster2(objArrOfficeMaster, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndPublishOfficeMaster2(ByVal result As System.IAsyncResult) As Object()
            ' Boxes the Integer reply into a one-element array for InvokeAsync.
            Dim retVal As Integer = Me.EndPublishOfficeMaster2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnPublishOfficeMaster2Completed(ByVal state As Object)
            If (Not (Me.PublishOfficeMaster2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Raised with the boxed reply, or with e.Error set when the publish failed.
                RaiseEvent PublishOfficeMaster2Completed(Me, New ElteNex.QUAVOVEXOnlineService.PublishOfficeMaster2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub PublishOfficeMaster2Async(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String)
            Me.PublishOfficeMaster2Async(objArrOfficeMaster, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking; the outcome is reported through PublishOfficeMaster2Completed.
        ''' </summary>
        Public Overloads Sub PublishOfficeMaster2Async(ByVal objArrOfficeMaster() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginPublishOfficeMaster2Delegate Is Nothing) Then
                Me.onBeginPublishOfficeMaster2Delegate = AddressOf Me.OnBeginPublishOfficeMaster2
            End If
            If (Me.onEndPublishOfficeMaster2Delegate Is Nothing) Then
                Me.onEndPublishOfficeMaster2Delegate = AddressOf Me.OnEndPublishOfficeMaster2
            End If
            If (Me.onPublishOfficeMaster2CompletedDelegate Is Nothing) Then
                Me.onPublishOfficeMaster2CompletedDelegate = AddressOf Me.OnPublishOfficeMaster2Completed
            End If
            ' Packs {compressed array, token} in the order OnBeginPublishOfficeMaster2 expects.
            MyBase.InvokeAsync(Me.onBeginPublishOfficeMaster2Delegate, New Object() {objArrOfficeMaster, strToken}, Me.onEndPublishOfficeMaster2Delegate, Me.onPublishOfficeMaster2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' objLastDateChecked is sent to the service as is; no conversion of time zone or Date kind
        ''' happens here.
        ''' </summary>
        Public Function DoesCacheNeedUpdate(ByVal objLastDateChecked As Date, ByVal strToken As String) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DoesCacheNeedUpdate
            Return MyBase.Channel.DoesCacheNeedUpdate(objLastDateChecked, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDoesCacheNeedUpdate(ByVal objLastDateChecked As Date, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDoesCacheNeedUpdate
            ' Forwards the date and token unchanged to the channel.
            Return MyBase.Channel.BeginDoesCacheNeedUpdate(objLastDateChecked, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDoesCacheNeedUpdate(ByVal result As System.IAsyncResult) As Boolean Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDoesCacheNeedUpdate
            Return MyBase.Channel.EndDoesCacheNeedUpdate(result)
        End Function
        
        Private Function OnBeginDoesCacheNeedUpdate(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Date is a value type, so it travels boxed in inValues, and CType converts it back to
            ' a Date.
            Dim objLastDateChecked As Date = CType(inValues(0),Date)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginDoesCacheNeedUpdate(objLastDateChecked, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndDoesCacheNeedUpdate(ByVal result As System.IAsyncResult) As Object()
            ' The Boolean reply is boxed into one element; for example, True becomes {True}.
            Dim retVal As Boolean = Me.EndDoesCacheNeedUpdate(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnDoesCacheNeedUpdateCompleted(ByVal state As Object)
            If (Not (Me.DoesCacheNeedUpdateCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' DoesCacheNeedUpdateCompletedEventArgs receives that array; when e.Error is set,
                ' no Boolean reply exists to read.
                RaiseEvent DoesCacheNeedUpdateCompleted(Me, New ElteNex.QUAVOVEXOnlineService.DoesCacheNeedUpdateCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub DoesCacheNeedUpdateAsync(ByVal objLastDateChecked As Date, ByVal strToken As String)
            Me.DoesCacheNeedUpdateAsync(objLastDateChecked, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking cache check; the answer arrives only through DoesCacheNeedUpdateCompleted.
        ''' </summary>
        Public Overloads Sub DoesCacheNeedUpdateAsync(ByVal objLastDateChecked As Date, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDoesCacheNeedUpdateDelegate Is Nothing) Then
                Me.onBeginDoesCacheNeedUpdateDelegate = AddressOf Me.OnBeginDoesCacheNeedUpdate
            End If
            If (Me.onEndDoesCacheNeedUpdateDelegate Is Nothing) Then
                Me.onEndDoesCacheNeedUpdateDelegate = AddressOf Me.OnEndDoesCacheNeedUpdate
            End If
            If (Me.onDoesCacheNeedUpdateCompletedDelegate Is Nothing) Then
                Me.onDoesCacheNeedUpdateCompletedDelegate = AddressOf Me.OnDoesCacheNeedUpdateCompleted
            End If
            ' objLastDateChecked is boxed as element 0 and the token as element 1.
            MyBase.InvokeAsync(Me.onBeginDoesCacheNeedUpdateDelegate, New Object() {objLastDateChecked, strToken}, Me.onEndDoesCacheNeedUpdateDelegate, Me.onDoesCacheNeedUpdateCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns ContentIndexOfficeMaster items from the channel; boolIncludeDrafts is forwarded
        ''' unchanged.
        ''' </summary>
        Public Function GetAllOfficeMastersForContentIndex(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As ElteNex.QUAVOVEXOnlineService.ContentIndexOfficeMaster() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetAllOfficeMastersForContentIndex
            Return MyBase.Channel.GetAllOfficeMastersForContentIndex(strToken, boolIncludeDrafts)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllOfficeMastersForContentIndex(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetAllOfficeMastersForContentIndex
            ' Same arguments as the blocking form, plus the callback and state that InvokeAsync
            ' supplies.
            Return MyBase.Channel.BeginGetAllOfficeMastersForContentIndex(strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllOfficeMastersForContentIndex(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.ContentIndexOfficeMaster() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetAllOfficeMastersForContentIndex
            Return MyBase.Channel.EndGetAllOfficeMastersForContentIndex(result)
        End Function
        
        ''' <summary>
        ''' Unlike the save and publish handlers, the token sits at index 0 here, because
        ''' GetAllOfficeMastersForContentIndexAsync packs {strToken, boolIncludeDrafts}.
        ''' </summary>
        Private Function OnBeginGetAllOfficeMastersForContentIndex(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strToken As String = CType(inValues(0),String)
            ' Index 1 is the include-drafts flag, boxed by the async method.
            Dim boolIncludeDrafts As Boolean = CType(inValues(1),Boolean)
            Return Me.BeginGetAllOfficeMastersForContentIndex(strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        Private Function OnEndGetAllOfficeMastersForContentIndex(ByVal result As System.IAsyncResult) As Object()
            ' The returned array is stored whole as the single result element.
            Dim retVal() As ElteNex.QUAVOVEXOnlineService.ContentIndexOfficeMaster = Me.EndGetAllOfficeMastersForContentIndex(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetAllOfficeMastersForContentIndexCompleted(ByVal state As Object)
            If (Not (Me.GetAllOfficeMastersForContentIndexCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Handlers read the ContentIndexOfficeMaster array through the typed args; e.Error
                ' carries any fault instead.
                RaiseEvent GetAllOfficeMastersForContentIndexCompleted(Me, New ElteNex.QUAVOVEXOnlineService.GetAllOfficeMastersForContentIndexCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetAllOfficeMastersForContentIndexAsync(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean)
            Me.GetAllOfficeMastersForContentIndexAsync(strToken, boolIncludeDrafts, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking form; the list arrives through GetAllOfficeMastersForContentIndexCompleted.
        ''' </summary>
        Public Overloads Sub GetAllOfficeMastersForContentIndexAsync(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            If (Me.onBeginGetAllOfficeMastersForContentIndexDelegate Is Nothing) Then
                Me.onBeginGetAllOfficeMastersForContentIndexDelegate = AddressOf Me.OnBeginGetAllOfficeMastersForContentIndex
            End If
            If (Me.onEndGetAllOfficeMastersForContentIndexDelegate Is Nothing) Then
                Me.onEndGetAllOfficeMastersForContentIndexDelegate = AddressOf Me.OnEndGetAllOfficeMastersForContentIndex
            End If
            If (Me.onGetAllOfficeMastersForContentIndexCompletedDelegate Is Nothing) Then
                Me.onGetAllOfficeMastersForContentIndexCompletedDelegate = AddressOf Me.OnGetAllOfficeMastersForContentIndexCompleted
            End If
            ' The order {token, flag} must match the indexes read in
            ' OnBeginGetAllOfficeMastersForContentIndex.
            MyBase.InvokeAsync(Me.onBeginGetAllOfficeMastersForContentIndexDelegate, New Object() {strToken, boolIncludeDrafts}, Me.onEndGetAllOfficeMastersForContentIndexDelegate, Me.onGetAllOfficeMastersForContentIndexCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Same parameter shape as GetAllOfficeMastersForContentIndex, but it returns
        ''' OfficeMasterInfoLite items from a separate channel operation.
        ''' </summary>
        Public Function GetAllOfficeMastersLite(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetAllOfficeMastersLite
            Return MyBase.Channel.GetAllOfficeMastersLite(strToken, boolIncludeDrafts)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllOfficeMastersLite(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetAllOfficeMastersLite
            ' Forwards the token and flag unchanged.
            Return MyBase.Channel.BeginGetAllOfficeMastersLite(strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllOfficeMastersLite(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetAllOfficeMastersLite
            Return MyBase.Channel.EndGetAllOfficeMastersLite(result)
        End Function
        
        ''' <summary>
        ''' Reads index 0 as the token and index 1 as the include-drafts flag, the same order the
        ''' content-index variant uses.
        ''' </summary>
        Private Function OnBeginGetAllOfficeMastersLite(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strToken As String = CType(inValues(0),String)
            Dim boolIncludeDrafts As Boolean = CType(inValues(1),Boolean)
            Return Me.BeginGetAllOfficeMastersLite(strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        Private Function OnEndGetAllOfficeMastersLite(ByVal result As System.IAsyncResult) As Object()
            ' The whole OfficeMasterInfoLite array becomes the single result element.
            Dim retVal() As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite = Me.EndGetAllOfficeMastersLite(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetAllOfficeMastersLiteCompleted(ByVal state As Object)
            If (Not (Me.GetAllOfficeMastersLiteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Handlers get the Lite array through GetAllOfficeMastersLiteCompletedEventArgs,
                ' or the fault through e.Error.
                RaiseEvent GetAllOfficeMastersLiteCompleted(Me, New ElteNex.QUAVOVEXOnlineService.GetAllOfficeMastersLiteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState to the three-argument overload; the outcome arrives through
        ''' GetAllOfficeMastersLiteCompleted.
        ''' </summary>
        Public Overloads Sub GetAllOfficeMastersLiteAsync(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean)
            Me.GetAllOfficeMastersLiteAsync(strToken, boolIncludeDrafts, Nothing)
        End Sub
        
    End Class
    
End Namespace
