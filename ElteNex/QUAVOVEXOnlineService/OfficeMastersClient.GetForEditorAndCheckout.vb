' Forwards the OfficeMasters contract operations to the WCF channel held by ClientBase, in up to
' three forms per operation: a blocking call, a Begin/End pair over the channel's IAsyncResult
' pattern, and an event-based Async method. The Async form passes InvokeAsync three delegates. An
' OnBegin helper unpacks the Object() argument array by position and calls Begin. An OnEnd helper
' calls End and wraps any return value in a one-element array, and an OnCompleted helper raises
' the matching Completed event. Those delegates are created on first use and cached in
' per-operation fields, and the argument order each Async method packs must match the indexes its
' OnBegin helper reads.
Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Blocking form: the calling thread waits for the channel to finish the request, and
        ''' faults or communication errors surface as exceptions here rather than through the
        ''' completed event.
        ''' </summary>
        Public Function GetOfficeMasterByID2(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As OfficeMasterInfoCompressed Implements OfficeMasters.GetOfficeMasterByID2
            Return MyBase.Channel.GetOfficeMasterByID2(objOfficeMasterID, strToken)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. callback runs when the reply arrives, and
        ''' asyncState comes back through the returned IAsyncResult. The EditorBrowsable Advanced
        ''' attribute only tells editors they may hide this pair behind the event-based form.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMasterByID2(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginGetOfficeMasterByID2
            Return MyBase.Channel.BeginGetOfficeMasterByID2(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs the IAsyncResult from the matching Begin call. It waits if the request has not
        ''' finished yet, and it rethrows any fault the service returned.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMasterByID2(ByVal result As System.IAsyncResult) As OfficeMasterInfoCompressed Implements OfficeMasters.EndGetOfficeMasterByID2
            Return MyBase.Channel.EndGetOfficeMasterByID2(result)
        End Function
        
        ''' <summary>
        ''' InvokeAsync calls this adapter with the array built in GetOfficeMasterByID2Async, so
        ''' index 0 must hold the Guid and index 1 the token string. A boxed value of another type
        ''' at either index makes CType throw InvalidCastException.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterByID2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid
            Dim strToken As String
            objOfficeMasterID = CType(inValues(0),System.Guid)
            strToken = CType(inValues(1),String)
            Return Me.BeginGetOfficeMasterByID2(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' InvokeAsync expects Object() from the end step, so the single result is wrapped at
        ''' position 0. That array becomes e.Results in OnGetOfficeMasterByID2Completed.
        ''' </summary>
        Private Function OnEndGetOfficeMasterByID2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As OfficeMasterInfoCompressed
            retVal = Me.EndGetOfficeMasterByID2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' InvokeAsync runs this after OnEnd returned or threw, passing an
        ''' InvokeAsyncCompletedEventArgs. It posts the call through the AsyncOperation captured
        ''' when the request started, so a UI caller gets the event on its own thread.
        ''' </summary>
        Private Sub OnGetOfficeMasterByID2Completed(ByVal state As Object)
            ' GetOfficeMasterByID2CompletedEvent is the delegate behind the VB event. When it is
            ' Nothing, no args are built and the outcome, including any error, is dropped.
            If (Not (Me.GetOfficeMasterByID2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' e.Results is passed on unchanged. When the end step threw, it carries no result,
                ' so a handler should check Error before reading the result.
                RaiseEvent GetOfficeMasterByID2Completed(Me, New GetOfficeMasterByID2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState. With this overload, two overlapping calls cannot be told
        ''' apart in the completed handler.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterByID2Async(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
            Me.GetOfficeMasterByID2Async(objOfficeMasterID, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The outcome arrives later only through the
        ''' GetOfficeMasterByID2Completed event, never as a return value or thrown exception here.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterByID2Async(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            ' Each delegate is built on the first call and reused afterwards, so repeated calls do
            ' not create new delegate objects.
            If (Me.onBeginGetOfficeMasterByID2Delegate Is Nothing) Then
                Me.onBeginGetOfficeMasterByID2Delegate = AddressOf Me.OnBeginGetOfficeMasterByID2
            End If
            If (Me.onEndGetOfficeMasterByID2Delegate Is Nothing) Then
                Me.onEndGetOfficeMasterByID2Delegate = AddressOf Me.OnEndGetOfficeMasterByID2
            End If
            If (Me.onGetOfficeMasterByID2CompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterByID2CompletedDelegate = AddressOf Me.OnGetOfficeMasterByID2Completed
            End If
            ' The order {ID, token} must match what OnBeginGetOfficeMasterByID2 reads. userState
            ' reaches the completed event unchanged.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterByID2Delegate, New Object() {objOfficeMasterID, strToken}, Me.onEndGetOfficeMasterByID2Delegate, Me.onGetOfficeMasterByID2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call that passes bTryCheckout and bGetPublished to the service as given. This
        ''' class does not act on either flag, and it returns the uncompressed OfficeMasterInfo
        ''' rather than the compressed type.
        ''' </summary>
        Public Function GetOfficeMasterForEditor(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMasterForEditor
            Return MyBase.Channel.GetOfficeMasterForEditor(objOfficeMasterID, bTryCheckout, strToken, bGetPublished)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of GetOfficeMasterForEditor. The four arguments keep the same order
        ''' as the blocking form, with callback and asyncState appended.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMasterForEditor(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMasterForEditor
            Return MyBase.Channel.BeginGetOfficeMasterForEditor(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the request started by BeginGetOfficeMasterForEditor and returns its
        ''' OfficeMasterInfo, rethrowing any fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMasterForEditor(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMasterForEditor
            Return MyBase.Channel.EndGetOfficeMasterForEditor(result)
        End Function
        
        ''' <summary>
        ''' Reads the boxed values in the order GetOfficeMasterForEditorAsync packs them: Guid,
        ''' Boolean, String, Boolean. Swapping the two Booleans in either place would still cast
        ''' cleanly, but the checkout flag would then be sent as the published flag and the reverse.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterForEditor(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid
            Dim bTryCheckout As Boolean
            Dim strToken As String
            Dim bGetPublished As Boolean
            objOfficeMasterID = CType(inValues(0),System.Guid)
            bTryCheckout = CType(inValues(1),Boolean)
            strToken = CType(inValues(2),String)
            bGetPublished = CType(inValues(3),Boolean)
            Return Me.BeginGetOfficeMasterForEditor(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single OfficeMasterInfo so the completed handler finds it at e.Results(0).
        ''' </summary>
        Private Function OnEndGetOfficeMasterForEditor(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo
            retVal = Me.EndGetOfficeMasterForEditor(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetOfficeMasterForEditorCompleted only when a handler is attached, copying
        ''' Results, Error, Cancelled and UserState into the operation's own args type.
        ''' </summary>
        Private Sub OnGetOfficeMasterForEditorCompleted(ByVal state As Object)
            If (Not (Me.GetOfficeMasterForEditorCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMasterForEditorCompleted(Me, New GetOfficeMasterForEditorCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, so overlapping requests for different IDs cannot be told
        ''' apart in the handler.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterForEditorAsync(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean)
            Me.GetOfficeMasterForEditorAsync(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form of GetOfficeMasterForEditor. It returns immediately, and the outcome
        ''' arrives through GetOfficeMasterForEditorCompleted.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterForEditorAsync(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal userState As Object)
            If (Me.onBeginGetOfficeMasterForEditorDelegate Is Nothing) Then
                Me.onBeginGetOfficeMasterForEditorDelegate = AddressOf Me.OnBeginGetOfficeMasterForEditor
            End If
            If (Me.onEndGetOfficeMasterForEditorDelegate Is Nothing) Then
                Me.onEndGetOfficeMasterForEditorDelegate = AddressOf Me.OnEndGetOfficeMasterForEditor
            End If
            If (Me.onGetOfficeMasterForEditorCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterForEditorCompletedDelegate = AddressOf Me.OnGetOfficeMasterForEditorCompleted
            End If
            ' The four-element array must stay in the order OnBeginGetOfficeMasterForEditor
            ' indexes it, which is also the order of this method's parameters.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterForEditorDelegate, New Object() {objOfficeMasterID, bTryCheckout, strToken, bGetPublished}, Me.onEndGetOfficeMasterForEditorDelegate, Me.onGetOfficeMasterForEditorCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments as GetOfficeMasterForEditor but returns
        ''' OfficeMasterInfoCompressed. This class hands that value back without unpacking it.
        ''' </summary>
        Public Function GetOfficeMasterForEditor2(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean) As OfficeMasterInfoCompressed Implements OfficeMasters.GetOfficeMasterForEditor2
            Return MyBase.Channel.GetOfficeMasterForEditor2(objOfficeMasterID, bTryCheckout, strToken, bGetPublished)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of GetOfficeMasterForEditor2, with the same argument order as the
        ''' blocking form.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMasterForEditor2(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginGetOfficeMasterForEditor2
            Return MyBase.Channel.BeginGetOfficeMasterForEditor2(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the request from BeginGetOfficeMasterForEditor2 and returns the compressed
        ''' result or rethrows the fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMasterForEditor2(ByVal result As System.IAsyncResult) As OfficeMasterInfoCompressed Implements OfficeMasters.EndGetOfficeMasterForEditor2
            Return MyBase.Channel.EndGetOfficeMasterForEditor2(result)
        End Function
        
        ''' <summary>
        ''' Uses the same index layout as the uncompressed editor call: 0 Guid, 1 checkout flag, 2
        ''' token, 3 published flag. Both flags are Boolean, so a misordered array would not be
        ''' caught by the casts.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterForEditor2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid
            Dim bTryCheckout As Boolean
            Dim strToken As String
            Dim bGetPublished As Boolean
            objOfficeMasterID = CType(inValues(0),System.Guid)
            bTryCheckout = CType(inValues(1),Boolean)
            strToken = CType(inValues(2),String)
            bGetPublished = CType(inValues(3),Boolean)
            Return Me.BeginGetOfficeMasterForEditor2(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Puts the compressed result at position 0 of the array that InvokeAsync forwards as
        ''' e.Results.
        ''' </summary>
        Private Function OnEndGetOfficeMasterForEditor2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As OfficeMasterInfoCompressed
            retVal = Me.EndGetOfficeMasterForEditor2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' When no handler is attached, nothing is raised, and even a failed request goes
        ''' unreported.
        ''' </summary>
        Private Sub OnGetOfficeMasterForEditor2Completed(ByVal state As Object)
            If (Not (Me.GetOfficeMasterForEditor2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMasterForEditor2Completed(Me, New GetOfficeMasterForEditor2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState and otherwise behaves exactly like the five-argument
        ''' overload.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterForEditor2Async(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean)
            Me.GetOfficeMasterForEditor2Async(objOfficeMasterID, bTryCheckout, strToken, bGetPublished, Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the three GetOfficeMasterForEditor2 delegates once, then queues the request
        ''' through InvokeAsync.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterForEditor2Async(ByVal objOfficeMasterID As System.Guid, ByVal bTryCheckout As Boolean, ByVal strToken As String, ByVal bGetPublished As Boolean, ByVal userState As Object)
            If (Me.onBeginGetOfficeMasterForEditor2Delegate Is Nothing) Then
                Me.onBeginGetOfficeMasterForEditor2Delegate = AddressOf Me.OnBeginGetOfficeMasterForEditor2
            End If
            If (Me.onEndGetOfficeMasterForEditor2Delegate Is Nothing) Then
                Me.onEndGetOfficeMasterForEditor2Delegate = AddressOf Me.OnEndGetOfficeMasterForEditor2
            End If
            If (Me.onGetOfficeMasterForEditor2CompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterForEditor2CompletedDelegate = AddressOf Me.OnGetOfficeMasterForEditor2Completed
            End If
            ' The array order must match OnBeginGetOfficeMasterForEditor2. Putting the token
            ' anywhere but index 2 would make that cast fail.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterForEditor2Delegate, New Object() {objOfficeMasterID, bTryCheckout, strToken, bGetPublished}, Me.onEndGetOfficeMasterForEditor2Delegate, Me.onGetOfficeMasterForEditor2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns an array of OfficeMasterInfoLite. strQuery and boolIncludeDrafts go to the
        ''' service unchanged, so what an empty or Nothing query matches is decided there, not here.
        ''' </summary>
        Public Function GetOfficeMastersBySearchString(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As OfficeMasterInfoLite() Implements OfficeMasters.GetOfficeMastersBySearchString
            Return MyBase.Channel.GetOfficeMastersBySearchString(strQuery, strToken, boolIncludeDrafts)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of the search. callback and asyncState follow the three search
        ''' arguments.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMastersBySearchString(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginGetOfficeMastersBySearchString
            Return MyBase.Channel.BeginGetOfficeMastersBySearchString(strQuery, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the array produced by the search request started in
        ''' BeginGetOfficeMastersBySearchString.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMastersBySearchString(ByVal result As System.IAsyncResult) As OfficeMasterInfoLite() Implements OfficeMasters.EndGetOfficeMastersBySearchString
            Return MyBase.Channel.EndGetOfficeMastersBySearchString(result)
        End Function
        
        ''' <summary>
        ''' Indexes 0 and 1 are both String, so swapping the query and token in the Async array
        ''' would cast fine and send the token as the search text.
        ''' </summary>
        Private Function OnBeginGetOfficeMastersBySearchString(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strQuery As String
            Dim strToken As String
            Dim boolIncludeDrafts As Boolean
            strQuery = CType(inValues(0),String)
            strToken = CType(inValues(1),String)
            boolIncludeDrafts = CType(inValues(2),Boolean)
            Return Me.BeginGetOfficeMastersBySearchString(strQuery, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The result is itself an array, yet it is wrapped as one element. As a result,
        ''' e.Results(0) holds the whole OfficeMasterInfoLite() and e.Results.Length is 1, not the
        ''' number of hits.
        ''' </summary>
        Private Function OnEndGetOfficeMastersBySearchString(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As OfficeMasterInfoLite
            retVal = Me.EndGetOfficeMastersBySearchString(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetOfficeMastersBySearchStringCompleted with the wrapped results, or does nothing
        ''' when no handler is attached.
        ''' </summary>
        Private Sub OnGetOfficeMastersBySearchStringCompleted(ByVal state As Object)
            If (Not (Me.GetOfficeMastersBySearchStringCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMastersBySearchStringCompleted(Me, New GetOfficeMastersBySearchStringCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState. Results of overlapping searches then cannot be matched to
        ''' their queries by state.
        ''' </summary>
        Public Overloads Sub GetOfficeMastersBySearchStringAsync(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean)
            Me.GetOfficeMastersBySearchStringAsync(strQuery, strToken, boolIncludeDrafts, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based search. It returns immediately, and the hits arrive in
        ''' GetOfficeMastersBySearchStringCompleted.
        ''' </summary>
        Public Overloads Sub GetOfficeMastersBySearchStringAsync(ByVal strQuery As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            If (Me.onBeginGetOfficeMastersBySearchStringDelegate Is Nothing) Then
                Me.onBeginGetOfficeMastersBySearchStringDelegate = AddressOf Me.OnBeginGetOfficeMastersBySearchString
            End If
            If (Me.onEndGetOfficeMastersBySearchStringDelegate Is Nothing) Then
                Me.onEndGetOfficeMastersBySearchStringDelegate = AddressOf Me.OnEndGetOfficeMastersBySearchString
            End If
            If (Me.onGetOfficeMastersBySearchStringCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMastersBySearchStringCompletedDelegate = AddressOf Me.OnGetOfficeMastersBySearchStringCompleted
            End If
            ' The order {query, token, flag} must match the indexes that
            ' OnBeginGetOfficeMastersBySearchString reads.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMastersBySearchStringDelegate, New Object() {strQuery, strToken, boolIncludeDrafts}, Me.onEndGetOfficeMastersBySearchStringDelegate, Me.onGetOfficeMastersBySearchStringCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes two Guids, the keyword's ID first and the parent entity's second. Type checking
        ''' cannot catch a swap because both are Guid. isDraft is passed through as given.
        ''' </summary>
        Public Function GetOfficeMasterKeywordForValidate(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String) As KeywordInfo Implements OfficeMasters.GetOfficeMasterKeywordForValidate
            Return MyBase.Channel.GetOfficeMasterKeywordForValidate(keywordOfficeMasterId, parentEntityOfficeMasterId, isDraft, strToken)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of GetOfficeMasterKeywordForValidate, keeping the same four-argument
        ''' order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMasterKeywordForValidate(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginGetOfficeMasterKeywordForValidate
            Return MyBase.Channel.BeginGetOfficeMasterKeywordForValidate(keywordOfficeMasterId, parentEntityOfficeMasterId, isDraft, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the request and returns its KeywordInfo, or rethrows the fault from the
        ''' service.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMasterKeywordForValidate(ByVal result As System.IAsyncResult) As KeywordInfo Implements OfficeMasters.EndGetOfficeMasterKeywordForValidate
            Return MyBase.Channel.EndGetOfficeMasterKeywordForValidate(result)
        End Function
        
        ''' <summary>
        ''' Indexes 0 and 1 are both Guid. If the Async array ever listed the parent first, these
        ''' casts would succeed and the keyword and parent IDs would be silently swapped.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterKeywordForValidate(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim keywordOfficeMasterId As System.Guid
            Dim parentEntityOfficeMasterId As System.Guid
            Dim isDraft As Boolean
            Dim strToken As String
            keywordOfficeMasterId = CType(inValues(0),System.Guid)
            parentEntityOfficeMasterId = CType(inValues(1),System.Guid)
            isDraft = CType(inValues(2),Boolean)
            strToken = CType(inValues(3),String)
            Return Me.BeginGetOfficeMasterKeywordForValidate(keywordOfficeMasterId, parentEntityOfficeMasterId, isDraft, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the KeywordInfo at position 0 for the completed handler.
        ''' </summary>
        Private Function OnEndGetOfficeMasterKeywordForValidate(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As KeywordInfo
            retVal = Me.EndGetOfficeMasterKeywordForValidate(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Copies the four outcome fields into GetOfficeMasterKeywordForValidateCompletedEventArgs,
        ''' only when a handler is attached.
        ''' </summary>
        Private Sub OnGetOfficeMasterKeywordForValidateCompleted(ByVal state As Object)
            If (Not (Me.GetOfficeMasterKeywordForValidateCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMasterKeywordForValidateCompleted(Me, New GetOfficeMasterKeywordForValidateCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, leaving the handler no way to tell overlapping validations
        ''' apart.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterKeywordForValidateAsync(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String)
            Me.GetOfficeMasterKeywordForValidateAsync(keywordOfficeMasterId, parentEntityOfficeMasterId, isDraft, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. It returns immediately and reports through
        ''' GetOfficeMasterKeywordForValidateCompleted.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterKeywordForValidateAsync(ByVal keywordOfficeMasterId As System.Guid, ByVal parentEntityOfficeMasterId As System.Guid, ByVal isDraft As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetOfficeMasterKeywordForValidateDelegate Is Nothing) Then
                Me.onBeginGetOfficeMasterKeywordForValidateDelegate = AddressOf Me.OnBeginGetOfficeMasterKeywordForValidate
            End If
            If (Me.onEndGetOfficeMasterKeywordForValidateDelegate Is Nothing) Then
                Me.onEndGetOfficeMasterKeywordForValidateDelegate = AddressOf Me.OnEndGetOfficeMasterKeywordForValidate
            End If
            If (Me.onGetOfficeMasterKeywordForValidateCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterKeywordForValidateCompletedDelegate = AddressOf Me.OnGetOfficeMasterKeywordForValidateCompleted
            End If
            ' The array order keyword ID, parent ID, isDraft, token must match
            ' OnBeginGetOfficeMasterKeywordForValidate exactly.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterKeywordForValidateDelegate, New Object() {keywordOfficeMasterId, parentEntityOfficeMasterId, isDraft, strToken}, Me.onEndGetOfficeMasterKeywordForValidateDelegate, Me.onGetOfficeMasterKeywordForValidateCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes a licence ID string instead of an office master ID and token, and returns nothing.
        ''' Failures that the channel reports surface here as exceptions.
        ''' </summary>
        Public Sub RemoveOfficeMasterLocks(ByVal strLicenceID As String) Implements OfficeMasters.RemoveOfficeMasterLocks
            MyBase.Channel.RemoveOfficeMasterLocks(strLicenceID)
        End Sub
        
        ''' <summary>
        ''' Non-blocking start of RemoveOfficeMasterLocks. Only the licence ID is sent.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginRemoveOfficeMasterLocks(ByVal strLicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginRemoveOfficeMasterLocks
            Return MyBase.Channel.BeginRemoveOfficeMasterLocks(strLicenceID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' A Sub with no result, but it must still be called to finish the IAsyncResult and receive
        ''' any fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndRemoveOfficeMasterLocks(ByVal result As System.IAsyncResult) Implements OfficeMasters.EndRemoveOfficeMasterLocks
            MyBase.Channel.EndRemoveOfficeMasterLocks(result)
        End Sub
        
        ''' <summary>
        ''' Only index 0 is read, and it must be a String.
        ''' </summary>
        Private Function OnBeginRemoveOfficeMasterLocks(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strLicenceID As String
            strLicenceID = CType(inValues(0),String)
            Return Me.BeginRemoveOfficeMasterLocks(strLicenceID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns Nothing because the operation has no result. InvokeAsync then passes Nothing as
        ''' Results, which is why the completed handler does not use e.Results.
        ''' </summary>
        Private Function OnEndRemoveOfficeMasterLocks(ByVal result As System.IAsyncResult) As Object()
            ' Called only to finish the request. If it throws, InvokeAsync routes the exception
            ' into e.Error instead of letting it escape.
            Me.EndRemoveOfficeMasterLocks(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Uses the plain AsyncCompletedEventArgs because there is no result to expose. Only Error,
        ''' Cancelled and UserState reach the handler.
        ''' </summary>
        Private Sub OnRemoveOfficeMasterLocksCompleted(ByVal state As Object)
            If (Not (Me.RemoveOfficeMasterLocksCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent RemoveOfficeMasterLocksCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState to the two-argument overload.
        ''' </summary>
        Public Overloads Sub RemoveOfficeMasterLocksAsync(ByVal strLicenceID As String)
            Me.RemoveOfficeMasterLocksAsync(strLicenceID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. Completion, success or failure, is reported only through
        ''' RemoveOfficeMasterLocksCompleted.
        ''' </summary>
        Public Overloads Sub RemoveOfficeMasterLocksAsync(ByVal strLicenceID As String, ByVal userState As Object)
            If (Me.onBeginRemoveOfficeMasterLocksDelegate Is Nothing) Then
                Me.onBeginRemoveOfficeMasterLocksDelegate = AddressOf Me.OnBeginRemoveOfficeMasterLocks
            End If
            If (Me.onEndRemoveOfficeMasterLocksDelegate Is Nothing) Then
                Me.onEndRemoveOfficeMasterLocksDelegate = AddressOf Me.OnEndRemoveOfficeMasterLocks
            End If
            If (Me.onRemoveOfficeMasterLocksCompletedDelegate Is Nothing) Then
                Me.onRemoveOfficeMasterLocksCompletedDelegate = AddressOf Me.OnRemoveOfficeMasterLocksCompleted
            End If
            ' Wraps the single licence ID in a one-element array, matching the index that
            ' OnBeginRemoveOfficeMasterLocks reads.
            MyBase.InvokeAsync(Me.onBeginRemoveOfficeMasterLocksDelegate, New Object() {strLicenceID}, Me.onEndRemoveOfficeMasterLocksDelegate, Me.onRemoveOfficeMasterLocksCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends the ID and token and returns nothing. Whether a checkout was actually released is
        ''' not reported back to the caller.
        ''' </summary>
        Public Sub UncheckoutOfficeMasterIfThisUser(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) Implements OfficeMasters.UncheckoutOfficeMasterIfThisUser
            MyBase.Channel.UncheckoutOfficeMasterIfThisUser(objOfficeMasterID, strToken)
        End Sub
        
        ''' <summary>
        ''' Non-blocking start of UncheckoutOfficeMasterIfThisUser, taking the same ID and token.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUncheckoutOfficeMasterIfThisUser(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginUncheckoutOfficeMasterIfThisUser
            Return MyBase.Channel.BeginUncheckoutOfficeMasterIfThisUser(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the request and rethrows any fault. There is no return value.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndUncheckoutOfficeMasterIfThisUser(ByVal result As System.IAsyncResult) Implements OfficeMasters.EndUncheckoutOfficeMasterIfThisUser
            MyBase.Channel.EndUncheckoutOfficeMasterIfThisUser(result)
        End Sub
        
        ''' <summary>
        ''' Expects index 0 to be a Guid and index 1 the token string, as
        ''' UncheckoutOfficeMasterIfThisUserAsync packs them.
        ''' </summary>
        Private Function OnBeginUncheckoutOfficeMasterIfThisUser(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid
            Dim strToken As String
            objOfficeMasterID = CType(inValues(0),System.Guid)
            strToken = CType(inValues(1),String)
            Return Me.BeginUncheckoutOfficeMasterIfThisUser(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calls End only for its completion and error, then returns Nothing since there is no
        ''' result array.
        ''' </summary>
        Private Function OnEndUncheckoutOfficeMasterIfThisUser(ByVal result As System.IAsyncResult) As Object()
            Me.EndUncheckoutOfficeMasterIfThisUser(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Raises UncheckoutOfficeMasterIfThisUserCompleted with the plain AsyncCompletedEventArgs,
        ''' because the operation yields no data.
        ''' </summary>
        Private Sub OnUncheckoutOfficeMasterIfThisUserCompleted(ByVal state As Object)
            If (Not (Me.UncheckoutOfficeMasterIfThisUserCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs
                e = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent UncheckoutOfficeMasterIfThisUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState to the three-argument overload.
        ''' </summary>
        Public Overloads Sub UncheckoutOfficeMasterIfThisUserAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
            Me.UncheckoutOfficeMasterIfThisUserAsync(objOfficeMasterID, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. It returns immediately, and any failure shows up only as e.Error in
        ''' the completed event.
        ''' </summary>
        Public Overloads Sub UncheckoutOfficeMasterIfThisUserAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginUncheckoutOfficeMasterIfThisUserDelegate Is Nothing) Then
                Me.onBeginUncheckoutOfficeMasterIfThisUserDelegate = AddressOf Me.OnBeginUncheckoutOfficeMasterIfThisUser
            End If
            If (Me.onEndUncheckoutOfficeMasterIfThisUserDelegate Is Nothing) Then
                Me.onEndUncheckoutOfficeMasterIfThisUserDelegate = AddressOf Me.OnEndUncheckoutOfficeMasterIfThisUser
            End If
            If (Me.onUncheckoutOfficeMasterIfThisUserCompletedDelegate Is Nothing) Then
                Me.onUncheckoutOfficeMasterIfThisUserCompletedDelegate = AddressOf Me.OnUncheckoutOfficeMasterIfThisUserCompleted
            End If
            ' The array order {ID, token} must match the indexes read in
            ' OnBeginUncheckoutOfficeMasterIfThisUser.
            MyBase.InvokeAsync(Me.onBeginUncheckoutOfficeMasterIfThisUserDelegate, New Object() {objOfficeMasterID, strToken}, Me.onEndUncheckoutOfficeMasterIfThisUserDelegate, Me.onUncheckoutOfficeMasterIfThisUserCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends the whole Guid array in one request instead of one call per ID. The array is
        ''' passed to the channel as given, so the serializer and the service decide what happens
        ''' with an empty or Nothing array.
        ''' </summary>
        Public Sub UncheckoutAllOfficeMasterIfThisUser(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String) Implements OfficeMasters.UncheckoutAllOfficeMasterIfThisUser
            MyBase.Channel.UncheckoutAllOfficeMasterIfThisUser(arrOfficeMasterID, strToken)
        End Sub
        
        ''' <summary>
        ''' Non-blocking start of the batch request with the same array and token.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUncheckoutAllOfficeMasterIfThisUser(ByVal arrOfficeMasterID() As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements OfficeMasters.BeginUncheckoutAllOfficeMasterIfThisUser
            Return MyBase.Channel.BeginUncheckoutAllOfficeMasterIfThisUser(arrOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the batch request. Like the single-ID form, it returns nothing and rethrows any
        ''' fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Sub EndUncheckoutAllOfficeMasterIfThisUser(ByVal result As System.IAsyncResult) Implements OfficeMasters.EndUncheckoutAllOfficeMasterIfThisUser
            MyBase.Channel.EndUncheckoutAllOfficeMasterIfThisUser(result)
        End Sub
        
        ''' <summary>
        ''' Index 0 is cast to Guid(), so any array handed to InvokeAsync for this operation must
        ''' hold a Guid array there. A single boxed Guid would fail the cast.
        ''' </summary>
        Private Function OnBeginUncheckoutAllOfficeMasterIfThisUser(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim arrOfficeMasterID() As System.Guid
            Dim strToken As String
            arrOfficeMasterID = CType(inValues(0),System.Guid())
            strToken = CType(inValues(1),String)
            Return Me.BeginUncheckoutAllOfficeMasterIfThisUser(arrOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Calls End only to complete the request and surface errors. Nothing stands for the absent
        ''' result.
        ''' </summary>
        Private Function OnEndUncheckoutAllOfficeMasterIfThisUser(ByVal result As System.IAsyncResult) As Object()
            Me.EndUncheckoutAllOfficeMasterIfThisUser(result)
            Return Nothing
        End Function
        
    End Class
    
End Namespace
