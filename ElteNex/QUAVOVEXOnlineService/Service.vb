' Wraps the remote OfficeMasters contract in a client that offers each operation three ways: a
' blocking call, a Begin/End pair, and an event-based Async method. The blocking and Begin/End
' members forward to the ClientBase channel. The Async overloads give ClientBase.InvokeAsync a
' begin, an end and a completion delegate; it starts the Begin call, later runs the End call, and
' posts the outcome to the completion delegate on the caller's synchronization context, which
' raises a matching event. Arguments travel in an Object array that each OnBegin method must read
' in the order the Async method packed them. Results return as a one-element Object array, which
' the SuperBox event-argument classes unpack.
Imports System.ServiceModel

Namespace QUAVOVEXOnlineService
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters

        ''' <summary>
        ''' Cached delegates, three per operation: begin, end and completion. Each stays Nothing
        ''' until the first Async call for its operation assigns it. Later calls reuse the same
        ''' instance instead of allocating a new delegate every time.
        ''' </summary>
        Private onBeginGetAllTagsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndGetAllTagsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        ''' <summary>
        ''' Completion callbacks are SendOrPostCallback so that InvokeAsync can post them through
        ''' the SynchronizationContext captured at call time. In a UI application, this makes the
        ''' completed event fire on the thread that started the call.
        ''' </summary>
        Private onGetAllTagsCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginGetAllTagInfosDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndGetAllTagInfosDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onGetAllTagInfosCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginAddTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndAddTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onAddTagCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginEditTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndEditTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onEditTagCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginDeleteTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndDeleteTagDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onDeleteTagCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginMergeTagsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndMergeTagsDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onMergeTagsCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginAddTagsToOMDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndAddTagsToOMDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onAddTagsToOMCompletedDelegate As System.Threading.SendOrPostCallback
        Private onBeginGetOfficeMasterLastModifiedDateDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).BeginOperationDelegate
        Private onEndGetOfficeMasterLastModifiedDateDelegate As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).EndOperationDelegate
        Private onGetOfficeMasterLastModifiedDateCompletedDelegate As System.Threading.SendOrPostCallback

#Region "GetAllTags"
        ''' <summary>
        ''' Follows the same lazy setup as the other Async methods, but binds OnBeginGetAllTags,
        ''' OnEndGetAllTags and OnGetAllTagsCompleted. The token is packed as the only element, at
        ''' index 0, of the argument array.
        ''' </summary>
        Public Overloads Sub GetAllTagsAsync(ByVal strToken As String, ByVal userState As Object)
            ' Each check assigns only while the field is still Nothing. If two threads race on the
            ' first call, both store a delegate bound to the same method, so later calls see an
            ' equivalent value.
            If (Me.onBeginGetAllTagsDelegate Is Nothing) Then
                Me.onBeginGetAllTagsDelegate = AddressOf Me.OnBeginGetAllTags
            End If
            If (Me.onEndGetAllTagsDelegate Is Nothing) Then
                Me.onEndGetAllTagsDelegate = AddressOf Me.OnEndGetAllTags
            End If
            If (Me.onGetAllTagsCompletedDelegate Is Nothing) Then
                Me.onGetAllTagsCompletedDelegate = AddressOf Me.OnGetAllTagsCompleted
            End If
            ' InvokeAsync runs the begin delegate with the argument array. It catches any
            ' exception the end delegate throws and reports it as the completed event's Error
            ' instead of letting it escape. userState comes back unchanged as UserState, so
            ' callers can tell overlapping requests apart.
            MyBase.InvokeAsync(Me.onBeginGetAllTagsDelegate, New Object() {strToken}, Me.onEndGetAllTagsDelegate, Me.onGetAllTagsCompletedDelegate, userState)
        End Sub
#End Region

#Region "GetAllTagInfos"
        ''' <summary>
        ''' Blocking form: the calling thread waits for the service reply, and any fault or
        ''' communication exception propagates straight to the caller rather than through an event.
        ''' </summary>
        Public Function GetAllTagInfos(ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetAllTagInfos
            Return MyBase.Channel.GetAllTagInfos(strToken)
        End Function

        ''' <summary>
        ''' EditorBrowsable Advanced hides this member from default IntelliSense lists. It must
        ''' still be paired with EndGetAllTagInfos on the IAsyncResult it returns.
        ''' OnBeginGetAllTagInfos calls it as the first half of the event-based path.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginGetAllTagInfos(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetAllTagInfos
            Return MyBase.Channel.BeginGetAllTagInfos(strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Finishes the call identified by result and returns the typed tag-info array, rethrowing
        ''' any fault from the service. OnEndGetAllTagInfos reaches it from InvokeAsync's completion
        ''' callback.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndGetAllTagInfos(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetAllTagInfos
            Return MyBase.Channel.EndGetAllTagInfos(result)
        End Function

        ''' <summary>
        ''' Matches ClientBase.BeginOperationDelegate. It unpacks the Object array built in
        ''' GetAllTagInfosAsync, where the token sits at index 0. It forwards callback and
        ''' asyncState untouched so InvokeAsync can recognise its own completion.
        ''' </summary>
        Private Function OnBeginGetAllTagInfos(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strToken As String = CType(inValues(0), String)
            Return Me.BeginGetAllTagInfos(strToken, callback, asyncState)
        End Function
        ''' <summary>
        ''' Matches EndOperationDelegate. The typed array is stored as element 0 of a one-element
        ''' Object array, which reaches GetAllTagInfosCompletedEventArgs as e.Results. Whatever
        ''' EndGetAllTagInfos returns, an empty array included, still ends up as that single
        ''' element.
        ''' </summary>
        Private Function OnEndGetAllTagInfos(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo() = Me.EndGetAllTagInfos(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Runs on the context captured when GetAllTagInfosAsync was called. state is the
        ''' InvokeAsyncCompletedEventArgs that InvokeAsync built, carrying results, error, the
        ''' cancellation flag and userState.
        ''' </summary>
        Private Sub OnGetAllTagInfosCompleted(ByVal state As Object)
            ' GetAllTagInfosCompletedEvent is the hidden field Visual Basic creates behind the
            ' GetAllTagInfosCompleted event. When no handler is attached, the outcome, including
            ' any error, is dropped without notice.
            If (Not (Me.GetAllTagInfosCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Copies the four parts into the operation's own args type so a handler can read a
                ' typed result. Handlers should check Error and Cancelled before using that
                ' result.
                RaiseEvent GetAllTagInfosCompleted(Me, New GetAllTagInfosCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Several of these calls in flight
        ''' at once therefore cannot be told apart in the completed handler.
        ''' </summary>
        Public Overloads Sub GetAllTagInfosAsync(ByVal strToken As String)
            Me.GetAllTagInfosAsync(strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Builds the argument array {strToken}. Index 0 here is the index OnBeginGetAllTagInfos
        ''' reads, so changing either side alone makes the cast pick the wrong element.
        ''' </summary>
        Public Overloads Sub GetAllTagInfosAsync(ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetAllTagInfosDelegate Is Nothing) Then
                Me.onBeginGetAllTagInfosDelegate = AddressOf Me.OnBeginGetAllTagInfos
            End If
            If (Me.onEndGetAllTagInfosDelegate Is Nothing) Then
                Me.onEndGetAllTagInfosDelegate = AddressOf Me.OnEndGetAllTagInfos
            End If
            If (Me.onGetAllTagInfosCompletedDelegate Is Nothing) Then
                Me.onGetAllTagInfosCompletedDelegate = AddressOf Me.OnGetAllTagInfosCompleted
            End If
            ' Returns at once; the reply arrives later through the GetAllTagInfosCompleted event.
            MyBase.InvokeAsync(Me.onBeginGetAllTagInfosDelegate, New Object() {strToken}, Me.onEndGetAllTagInfosDelegate, Me.onGetAllTagInfosCompletedDelegate, userState)
        End Sub
#End Region
        
#Region "AddTag"
        ''' <summary>
        ''' Sends the tag text and the token, and returns the Integer the service replies with,
        ''' passed through unchanged.
        ''' </summary>
        Public Function AddTag(ByVal strTagToAdd As String, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.AddTag
            Return MyBase.Channel.AddTag(strTagToAdd, strToken)
        End Function

        ''' <summary>
        ''' First half of the asynchronous AddTag pair. Arguments go in the same order as the
        ''' blocking form: tag text, then token.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginAddTag(ByVal strTagToAdd As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginAddTag
            Return MyBase.Channel.BeginAddTag(strTagToAdd, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndAddTag(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndAddTag
            Return MyBase.Channel.EndAddTag(result)
        End Function

        ''' <summary>
        ''' Reads the tag text from index 0 and the token from index 1, the order AddTagAsync packs
        ''' them in. Both are Strings, so swapping them would not fail a cast; it would send the
        ''' token as the tag text.
        ''' </summary>
        Private Function OnBeginAddTag(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strTagToAdd As String = CType(inValues(0), String)
            Dim strToken As String = CType(inValues(1), String)
            Return Me.BeginAddTag(strTagToAdd, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' The Integer is boxed into element 0, which AddTagCompletedEventArgs receives as its
        ''' results array.
        ''' </summary>
        Private Function OnEndAddTag(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndAddTag(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Does nothing when no AddTagCompleted handler is attached. Otherwise it casts state back
        ''' to InvokeAsyncCompletedEventArgs, the type InvokeAsync posts to this callback.
        ''' </summary>
        Private Sub OnAddTagCompleted(ByVal state As Object)
            If (Not (Me.AddTagCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent AddTagCompleted(Me, New AddTagCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards with userState set to Nothing.
        ''' </summary>
        Public Overloads Sub AddTagAsync(ByVal strTagToAdd As String, ByVal strToken As String)
            Me.AddTagAsync(strTagToAdd, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the three AddTag delegates once per client instance and keeps them in the fields
        ''' for every later AddTag call.
        ''' </summary>
        Public Overloads Sub AddTagAsync(ByVal strTagToAdd As String, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginAddTagDelegate Is Nothing) Then
                Me.onBeginAddTagDelegate = AddressOf Me.OnBeginAddTag
            End If
            If (Me.onEndAddTagDelegate Is Nothing) Then
                Me.onEndAddTagDelegate = AddressOf Me.OnEndAddTag
            End If
            If (Me.onAddTagCompletedDelegate Is Nothing) Then
                Me.onAddTagCompletedDelegate = AddressOf Me.OnAddTagCompleted
            End If
            ' Two-element argument array {strTagToAdd, strToken}, read back at indexes 0 and 1 by
            ' OnBeginAddTag.
            MyBase.InvokeAsync(Me.onBeginAddTagDelegate, New Object() {strTagToAdd, strToken}, Me.onEndAddTagDelegate, Me.onAddTagCompletedDelegate, userState)
        End Sub
#End Region
        
#Region "EditTag"
        ''' <summary>
        ''' Sends the Guid of the tag to change, its new text and the token, and returns the
        ''' service's Integer unchanged.
        ''' </summary>
        Public Function EditTag(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EditTag
            Return MyBase.Channel.EditTag(objTagID, strTag, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginEditTag(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginEditTag
            Return MyBase.Channel.BeginEditTag(objTagID, strTag, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndEditTag(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndEditTag
            Return MyBase.Channel.EndEditTag(result)
        End Function

        ''' <summary>
        ''' EditTagAsync packs {objTagID, strTag, strToken}; this method reads them back at indexes
        ''' 0, 1 and 2.
        ''' </summary>
        Private Function OnBeginEditTag(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' CType unboxes the stored Guid. If the packing order ever put a String at index 0,
            ' this line would throw InvalidCastException before any request is sent.
            Dim objTagID As System.Guid = CType(inValues(0), System.Guid)
            Dim strTag As String = CType(inValues(1), String)
            Dim strToken As String = CType(inValues(2), String)
            Return Me.BeginEditTag(objTagID, strTag, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Wraps the Integer from EndEditTag as element 0 of the results array.
        ''' </summary>
        Private Function OnEndEditTag(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndEditTag(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Raises EditTagCompleted on the captured context, but only when a handler is attached.
        ''' </summary>
        Private Sub OnEditTagCompleted(ByVal state As Object)
            If (Not (Me.EditTagCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent EditTagCompleted(Me, New EditTagCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards with userState set to Nothing.
        ''' </summary>
        Public Overloads Sub EditTagAsync(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String)
            Me.EditTagAsync(objTagID, strTag, strToken, Nothing)
        End Sub

        Public Overloads Sub EditTagAsync(ByVal objTagID As System.Guid, ByVal strTag As String, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginEditTagDelegate Is Nothing) Then
                Me.onBeginEditTagDelegate = AddressOf Me.OnBeginEditTag
            End If
            If (Me.onEndEditTagDelegate Is Nothing) Then
                Me.onEndEditTagDelegate = AddressOf Me.OnEndEditTag
            End If
            If (Me.onEditTagCompletedDelegate Is Nothing) Then
                Me.onEditTagCompletedDelegate = AddressOf Me.OnEditTagCompleted
            End If
            ' Three-element argument array. The Guid is boxed when stored in the Object array and
            ' unboxed again in OnBeginEditTag.
            MyBase.InvokeAsync(Me.onBeginEditTagDelegate, New Object() {objTagID, strTag, strToken}, Me.onEndEditTagDelegate, Me.onEditTagCompletedDelegate, userState)
        End Sub
#End Region

#Region "DeleteTag"
        ''' <summary>
        ''' Sends the tag Guid and the token, and returns the service's Integer. The Guid is passed
        ''' as given; nothing here checks it, so Guid.Empty is sent unchanged.
        ''' </summary>
        Public Function DeleteTag(ByVal objTagID As System.Guid, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DeleteTag
            Return MyBase.Channel.DeleteTag(objTagID, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginDeleteTag(ByVal objTagID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDeleteTag
            Return MyBase.Channel.BeginDeleteTag(objTagID, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndDeleteTag(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDeleteTag
            Return MyBase.Channel.EndDeleteTag(result)
        End Function

        ''' <summary>
        ''' Reads the Guid from index 0 and the token from index 1, matching the array
        ''' DeleteTagAsync builds.
        ''' </summary>
        Private Function OnBeginDeleteTag(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objTagID As System.Guid = CType(inValues(0), System.Guid)
            Dim strToken As String = CType(inValues(1), String)
            Return Me.BeginDeleteTag(objTagID, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Boxes the Integer result as the single element of the results array.
        ''' </summary>
        Private Function OnEndDeleteTag(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndDeleteTag(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' When a handler exists, wraps the completion data in DeleteTagCompletedEventArgs and
        ''' raises DeleteTagCompleted.
        ''' </summary>
        Private Sub OnDeleteTagCompleted(ByVal state As Object)
            If (Not (Me.DeleteTagCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent DeleteTagCompleted(Me, New DeleteTagCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub DeleteTagAsync(ByVal objTagID As System.Guid, ByVal strToken As String)
            Me.DeleteTagAsync(objTagID, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the DeleteTag delegates on first use, then starts the call with {objTagID,
        ''' strToken}.
        ''' </summary>
        Public Overloads Sub DeleteTagAsync(ByVal objTagID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDeleteTagDelegate Is Nothing) Then
                Me.onBeginDeleteTagDelegate = AddressOf Me.OnBeginDeleteTag
            End If
            If (Me.onEndDeleteTagDelegate Is Nothing) Then
                Me.onEndDeleteTagDelegate = AddressOf Me.OnEndDeleteTag
            End If
            If (Me.onDeleteTagCompletedDelegate Is Nothing) Then
                Me.onDeleteTagCompletedDelegate = AddressOf Me.OnDeleteTagCompleted
            End If
            ' Returns immediately; the outcome arrives through DeleteTagCompleted.
            MyBase.InvokeAsync(Me.onBeginDeleteTagDelegate, New Object() {objTagID, strToken}, Me.onEndDeleteTagDelegate, Me.onDeleteTagCompletedDelegate, userState)
        End Sub
#End Region

#Region "MergeTags"
        ''' <summary>
        ''' Sends two tag Guids and the token in the order objTagMain, objTagSub. No client-side
        ''' check ensures the two differ.
        ''' </summary>
        Public Function MergeTags(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.MergeTags
            Return MyBase.Channel.MergeTags(objTagMain, objTagSub, strToken)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginMergeTags(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginMergeTags
            Return MyBase.Channel.BeginMergeTags(objTagMain, objTagSub, strToken, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndMergeTags(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndMergeTags
            Return MyBase.Channel.EndMergeTags(result)
        End Function

        ''' <summary>
        ''' Index 0 is objTagMain and index 1 is objTagSub. Both are Guids, so reversing them in
        ''' MergeTagsAsync would pass every cast but swap the roles of the two tags at the service.
        ''' </summary>
        Private Function OnBeginMergeTags(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objTagMain As System.Guid = CType(inValues(0), System.Guid)
            Dim objTagSub As System.Guid = CType(inValues(1), System.Guid)
            Dim strToken As String = CType(inValues(2), String)
            Return Me.BeginMergeTags(objTagMain, objTagSub, strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Boxes the Integer result into element 0.
        ''' </summary>
        Private Function OnEndMergeTags(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndMergeTags(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Raises MergeTagsCompleted with typed args when a handler is attached.
        ''' </summary>
        Private Sub OnMergeTagsCompleted(ByVal state As Object)
            If (Not (Me.MergeTagsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent MergeTagsCompleted(Me, New MergeTagsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub MergeTagsAsync(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String)
            Me.MergeTagsAsync(objTagMain, objTagSub, strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Builds {objTagMain, objTagSub, strToken} and hands it to InvokeAsync with the MergeTags
        ''' delegates, creating them on first use.
        ''' </summary>
        Public Overloads Sub MergeTagsAsync(ByVal objTagMain As System.Guid, ByVal objTagSub As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginMergeTagsDelegate Is Nothing) Then
                Me.onBeginMergeTagsDelegate = AddressOf Me.OnBeginMergeTags
            End If
            If (Me.onEndMergeTagsDelegate Is Nothing) Then
                Me.onEndMergeTagsDelegate = AddressOf Me.OnEndMergeTags
            End If
            If (Me.onMergeTagsCompletedDelegate Is Nothing) Then
                Me.onMergeTagsCompletedDelegate = AddressOf Me.OnMergeTagsCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginMergeTagsDelegate, New Object() {objTagMain, objTagSub, strToken}, Me.onEndMergeTagsDelegate, Me.onMergeTagsCompletedDelegate, userState)
        End Sub
#End Region

#Region "AddTagsToOM"
        ''' <summary>
        ''' Sends objOMID, the tag string array, the token and bIsDraft in one request, and returns
        ''' the service's Integer.
        ''' </summary>
        Public Function AddTagsToOM(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.AddTagsToOM
            Return MyBase.Channel.AddTagsToOM(objOMID, objTags, strToken, bIsDraft)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginAddTagsToOM(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginAddTagsToOM
            Return MyBase.Channel.BeginAddTagsToOM(objOMID, objTags, strToken, bIsDraft, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndAddTagsToOM(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndAddTagsToOM
            Return MyBase.Channel.EndAddTagsToOM(result)
        End Function

        ''' <summary>
        ''' The only operation with four packed arguments: index 0 is a Guid, 1 a String array, 2 a
        ''' String and 3 a Boolean, in the order AddTagsToOMAsync builds them.
        ''' </summary>
        Private Function OnBeginAddTagsToOM(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOMID As System.Guid = CType(inValues(0), System.Guid)
            ' The CType casts the stored reference and makes no copy, so the caller's own array is
            ' what reaches BeginAddTagsToOM.
            Dim objTags() As String = CType(inValues(1), String())
            Dim strToken As String = CType(inValues(2), String)
            ' Unboxes the draft flag from the last slot of the argument array.
            Dim bIsDraft As Boolean = CType(inValues(3), Boolean)
            Return Me.BeginAddTagsToOM(objOMID, objTags, strToken, bIsDraft, callback, asyncState)
        End Function

        ''' <summary>
        ''' Boxes the Integer result into element 0.
        ''' </summary>
        Private Function OnEndAddTagsToOM(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndAddTagsToOM(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Raises AddTagsToOMCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnAddTagsToOMCompleted(ByVal state As Object)
            If (Not (Me.AddTagsToOMCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent AddTagsToOMCompleted(Me, New AddTagsToOMCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub AddTagsToOMAsync(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean)
            Me.AddTagsToOMAsync(objOMID, objTags, strToken, bIsDraft, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the AddTagsToOM delegates on first use and reuses them afterwards.
        ''' </summary>
        Public Overloads Sub AddTagsToOMAsync(ByVal objOMID As System.Guid, ByVal objTags() As String, ByVal strToken As String, ByVal bIsDraft As Boolean, ByVal userState As Object)
            If (Me.onBeginAddTagsToOMDelegate Is Nothing) Then
                Me.onBeginAddTagsToOMDelegate = AddressOf Me.OnBeginAddTagsToOM
            End If
            If (Me.onEndAddTagsToOMDelegate Is Nothing) Then
                Me.onEndAddTagsToOMDelegate = AddressOf Me.OnEndAddTagsToOM
            End If
            If (Me.onAddTagsToOMCompletedDelegate Is Nothing) Then
                Me.onAddTagsToOMCompletedDelegate = AddressOf Me.OnAddTagsToOMCompleted
            End If
            ' Four-element argument array, read at the same indexes by OnBeginAddTagsToOM.
            MyBase.InvokeAsync(Me.onBeginAddTagsToOMDelegate, New Object() {objOMID, objTags, strToken, bIsDraft}, Me.onEndAddTagsToOMDelegate, Me.onAddTagsToOMCompletedDelegate, userState)
        End Sub
#End Region


#Region "GetOfficeMasterLastModifiedDate"
        ''' <summary>
        ''' The only operation here that returns a Date. The call blocks until the service replies.
        ''' </summary>
        Public Function GetOfficeMasterLastModifiedDate(ByVal strToken As String) As Date Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMasterLastModifiedDate
            Return MyBase.Channel.GetOfficeMasterLastModifiedDate(strToken)
        End Function

        ''' <summary>
        ''' Begin half of the pair; complete it with EndGetOfficeMasterLastModifiedDate on the
        ''' returned IAsyncResult.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginGetOfficeMasterLastModifiedDate(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMasterLastModifiedDate
            Return MyBase.Channel.BeginGetOfficeMasterLastModifiedDate(strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Waits for the reply and returns the Date, rethrowing any service fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndGetOfficeMasterLastModifiedDate(ByVal result As System.IAsyncResult) As Date Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMasterLastModifiedDate
            Return MyBase.Channel.EndGetOfficeMasterLastModifiedDate(result)
        End Function

        ''' <summary>
        ''' The token is the only argument, at index 0.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterLastModifiedDate(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strToken As String = CType(inValues(0), String)
            Return Me.BeginGetOfficeMasterLastModifiedDate(strToken, callback, asyncState)
        End Function

        ''' <summary>
        ''' Date is a value type, so storing it in the Object array boxes it; the completed args
        ''' unbox it from element 0.
        ''' </summary>
        Private Function OnEndGetOfficeMasterLastModifiedDate(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Date = Me.EndGetOfficeMasterLastModifiedDate(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Raises GetOfficeMasterLastModifiedDateCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnGetOfficeMasterLastModifiedDateCompleted(ByVal state As Object)
            If (Not (Me.GetOfficeMasterLastModifiedDateCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state, System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMasterLastModifiedDateCompleted(Me, New GetOfficeMasterLastModifiedDateCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        Public Overloads Sub GetOfficeMasterLastModifiedDateAsync(ByVal strToken As String)
            Me.GetOfficeMasterLastModifiedDateAsync(strToken, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy binding as the other operations, with the one-element argument array
        ''' {strToken}.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterLastModifiedDateAsync(ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetOfficeMasterLastModifiedDateDelegate Is Nothing) Then
                Me.onBeginGetOfficeMasterLastModifiedDateDelegate = AddressOf Me.OnBeginGetOfficeMasterLastModifiedDate
            End If
            If (Me.onEndGetOfficeMasterLastModifiedDateDelegate Is Nothing) Then
                Me.onEndGetOfficeMasterLastModifiedDateDelegate = AddressOf Me.OnEndGetOfficeMasterLastModifiedDate
            End If
            If (Me.onGetOfficeMasterLastModifiedDateCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterLastModifiedDateCompletedDelegate = AddressOf Me.OnGetOfficeMasterLastModifiedDateCompleted
            End If
            ' Starts the call and returns at once; the Date arrives in the completed event.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterLastModifiedDateDelegate, New Object() {strToken}, Me.onEndGetOfficeMasterLastModifiedDateDelegate, Me.onGetOfficeMasterLastModifiedDateCompletedDelegate, userState)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Carries the outcome of a completed SuperBox request. The AsyncCompletedEventArgs base keeps
    ''' the error, cancellation flag and user state. This class adds the results array from which
    ''' Result reads a SuperBoxInfo.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuperBoxResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array exactly as handed to the constructor; only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Passes exception, cancelled and userState to the base class, and keeps the results
        ''' reference as given without copying it.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Typed view of the first result, guarded so it is only read for a call that ended
        ''' normally.
        ''' </summary>
        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, or InvalidOperationException when it was cancelled. The cast
                ' below therefore runs only after a normal finish.
                Me.RaiseExceptionIfNecessary
                ' Reads element 0, so after a normal finish the array must hold at least one
                ' element.
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.SuperBoxInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as GetSuperBoxResultsCompletedEventArgs, used for a separate completed event;
    ''' Result again unpacks element 0 as a SuperBoxInfo.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuperBoxResults2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Stores the results reference and passes the remaining three values to the base class.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo
            Get
                ' Throws for a failed or cancelled call before element 0 is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.SuperBoxInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' A third args class with the same layout. Result is a SuperBoxInfo taken from element 0 of
    ''' the results array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuperBoxResults3CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Hands exception, cancellation and user state to the base class and keeps the results
        ''' array as given.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ElteNex.QUAVOVEXOnlineService.SuperBoxInfo
            Get
                ' Same guard as in the other two classes: the stored error, or the cancellation,
                ' surfaces as an exception here instead of as a wrong or missing value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ElteNex.QUAVOVEXOnlineService.SuperBoxInfo)
            End Get
        End Property
    End Class
    
End Namespace
