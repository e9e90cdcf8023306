' Gives callers three ways to invoke each OfficeMasters service operation: a blocking call, a
' Begin/End pair, and an event-based XAsync method. The blocking call and the Begin/End pair go
' straight to the ClientBase channel. The event-based path runs like this: XAsync packs its
' arguments into an Object array and hands it to ClientBase.InvokeAsync. InvokeAsync calls
' OnBeginX, which unpacks the array by position and calls BeginX. When the call completes, OnEndX
' calls EndX and wraps the result. OnXCompleted then raises the XCompleted event with typed
' arguments. The only state the methods share is three delegate fields per operation, which are
' filled on the first XAsync call and reused afterwards.
Option Strict Off
Option Explicit On

Imports System
Imports System.ServiceModel

Imports DorvaBex

Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices

Imports QUAVOVEXLogging


Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Reads the arguments back by position, so the indices must match the order of the array
        ''' built in GetOMChildrenLiteAsync: 0 is the Guid, 1 is the Boolean, 2 is the token. With
        ''' Option Strict Off, CType converts at run time, so reordering that array would either
        ''' throw InvalidCastException or quietly pass the wrong value.
        ''' </summary>
        Private Function OnBeginGetOMChildrenLite(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim bUseDrafts As Boolean = CType(inValues(1),Boolean)
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginGetOMChildrenLite(objOfficeMasterID, bUseDrafts, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' InvokeAsync expects the End step to return an Object array. The typed array is boxed as
        ''' element 0 of a one-element array, so the completed handler always gets Results of length
        ''' 1, even when the service returns Nothing.
        ''' </summary>
        Private Function OnEndGetOMChildrenLite(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() = Me.EndGetOMChildrenLite(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' InvokeAsync calls this once the End step has finished or thrown, and passes its
        ''' InvokeAsyncCompletedEventArgs as the untyped state.
        ''' </summary>
        Private Sub OnGetOMChildrenLiteCompleted(ByVal state As Object)
            ' GetOMChildrenLiteCompletedEvent is the compiler-generated backing field of the
            ' GetOMChildrenLiteCompleted event and is Nothing while no handler is attached.
            ' Checking it first means no event args are built and nothing is raised when nobody is
            ' listening.
            If (Not (Me.GetOMChildrenLiteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' All four values are forwarded as they are. If EndGetOMChildrenLite threw,
                ' InvokeAsync catches the exception and passes it in e.Error instead of letting it
                ' escape on the worker thread, so handlers must check Error before reading the
                ' result.
                RaiseEvent GetOMChildrenLiteCompleted(Me, New GetOMChildrenLiteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that starts the same call with no user state, so handlers receive
        ''' Nothing as UserState.
        ''' </summary>
        Public Overloads Sub GetOMChildrenLiteAsync(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String)
            Me.GetOMChildrenLiteAsync(objOfficeMasterID, bUseDrafts, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' The three delegates are created only on the first call and cached in fields, so repeated
        ''' calls reuse one delegate instance each instead of allocating new ones.
        ''' </summary>
        Public Overloads Sub GetOMChildrenLiteAsync(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetOMChildrenLiteDelegate Is Nothing) Then
                Me.onBeginGetOMChildrenLiteDelegate = AddressOf Me.OnBeginGetOMChildrenLite
            End If
            If (Me.onEndGetOMChildrenLiteDelegate Is Nothing) Then
                Me.onEndGetOMChildrenLiteDelegate = AddressOf Me.OnEndGetOMChildrenLite
            End If
            If (Me.onGetOMChildrenLiteCompletedDelegate Is Nothing) Then
                Me.onGetOMChildrenLiteCompletedDelegate = AddressOf Me.OnGetOMChildrenLiteCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context. Under Windows Forms, that
            ' means GetOMChildrenLiteCompleted is raised on the thread that made this call,
            ' usually the UI thread. userState travels unchanged to the handler and can tell
            ' overlapping calls apart.
            Me.InvokeAsync(Me.onBeginGetOMChildrenLiteDelegate, New Object() {objOfficeMasterID, bUseDrafts, strToken}, Me.onEndGetOMChildrenLiteDelegate, Me.onGetOMChildrenLiteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call that returns only after the service replies. Exceptions from the channel,
        ''' such as faults or timeouts, propagate straight to the caller. It takes the same three
        ''' arguments as the children lookup.
        ''' </summary>
        Public Function GetOMParentLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOMParentLite
            Return MyBase.Channel.GetOMParentLite(objOfficeMasterID, bUseDrafts, strToken)
        End Function
        
        ''' <summary>
        ''' Starts the parent lookup without blocking. The returned IAsyncResult must later be given
        ''' to EndGetOMParentLite to collect the result or the exception. EditorBrowsable Advanced
        ''' only hides the method from default IntelliSense listings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOMParentLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOMParentLite
            Return MyBase.Channel.BeginGetOMParentLite(objOfficeMasterID, bUseDrafts, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks if the operation has not yet completed, then returns the array. Any service error
        ''' surfaces here rather than in the Begin call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOMParentLite(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOMParentLite
            Return MyBase.Channel.EndGetOMParentLite(result)
        End Function
        
        ''' <summary>
        ''' Index order 0 Guid, 1 Boolean, 2 token must match the array built in
        ''' GetOMParentLiteAsync, exactly as in the children variant.
        ''' </summary>
        Private Function OnBeginGetOMParentLite(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim bUseDrafts As Boolean = CType(inValues(1),Boolean)
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginGetOMParentLite(objOfficeMasterID, bUseDrafts, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The single-element wrapper places the parent array at Results(0), which is where the
        ''' typed completed event args take it from.
        ''' </summary>
        Private Function OnEndGetOMParentLite(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() = Me.EndGetOMParentLite(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetOMParentLiteCompleted only when a handler is attached. The state cast relies
        ''' on InvokeAsync always passing InvokeAsyncCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetOMParentLiteCompleted(ByVal state As Object)
            If (Not (Me.GetOMParentLiteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOMParentLiteCompleted(Me, New GetOMParentLiteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetOMParentLiteAsync(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String)
            Me.GetOMParentLiteAsync(objOfficeMasterID, bUseDrafts, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily caches the begin, end and completion delegates for the parent lookup in their own
        ''' fields. These are separate from the children delegates, so the two operations never
        ''' share callbacks.
        ''' </summary>
        Public Overloads Sub GetOMParentLiteAsync(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetOMParentLiteDelegate Is Nothing) Then
                Me.onBeginGetOMParentLiteDelegate = AddressOf Me.OnBeginGetOMParentLite
            End If
            If (Me.onEndGetOMParentLiteDelegate Is Nothing) Then
                Me.onEndGetOMParentLiteDelegate = AddressOf Me.OnEndGetOMParentLite
            End If
            If (Me.onGetOMParentLiteCompletedDelegate Is Nothing) Then
                Me.onGetOMParentLiteCompletedDelegate = AddressOf Me.OnGetOMParentLiteCompleted
            End If
            ' The argument array order here is the contract that OnBeginGetOMParentLite relies on.
            Me.InvokeAsync(Me.onBeginGetOMParentLiteDelegate, New Object() {objOfficeMasterID, bUseDrafts, strToken}, Me.onEndGetOMParentLiteDelegate, Me.onGetOMParentLiteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the service's Integer unchanged. This client neither interprets nor checks it,
        ''' so callers decide what each value means.
        ''' </summary>
        Public Function DeletePublishedOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DeletePublishedOfficeMaster
            Return MyBase.Channel.DeletePublishedOfficeMaster(objOfficeMasterID, bCreateDraft, bApplyToOrphenedChildren, strToken)
        End Function
        
        ''' <summary>
        ''' Two Booleans sit next to each other in this signature, so callers using positional
        ''' arguments must keep bCreateDraft before bApplyToOrphenedChildren.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDeletePublishedOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDeletePublishedOfficeMaster
            Return MyBase.Channel.BeginDeletePublishedOfficeMaster(objOfficeMasterID, bCreateDraft, bApplyToOrphenedChildren, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDeletePublishedOfficeMaster(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDeletePublishedOfficeMaster
            Return MyBase.Channel.EndDeletePublishedOfficeMaster(result)
        End Function
        
        ''' <summary>
        ''' Unpacks four values, in the order set by DeletePublishedOfficeMasterAsync.
        ''' </summary>
        Private Function OnBeginDeletePublishedOfficeMaster(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim bCreateDraft As Boolean = CType(inValues(1),Boolean)
            ' Index 2 is the orphaned-children flag and index 1 is the draft flag. If the array
            ' order were swapped, for example {id, False, True, token} instead of {id, True,
            ' False, token}, both casts would still succeed and the service would receive the two
            ' options reversed.
            Dim bApplyToOrphenedChildren As Boolean = CType(inValues(2),Boolean)
            Dim strToken As String = CType(inValues(3),String)
            Return Me.BeginDeletePublishedOfficeMaster(objOfficeMasterID, bCreateDraft, bApplyToOrphenedChildren, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The Integer is boxed into element 0. A handler reading Results(0) gets an Integer, never
        ''' Nothing, when no error occurred.
        ''' </summary>
        Private Function OnEndDeletePublishedOfficeMaster(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndDeletePublishedOfficeMaster(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Same completion pattern: skip when no handler is attached, otherwise wrap InvokeAsync's
        ''' results, error, cancelled flag and user state into the typed args.
        ''' </summary>
        Private Sub OnDeletePublishedOfficeMasterCompleted(ByVal state As Object)
            If (Not (Me.DeletePublishedOfficeMasterCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent DeletePublishedOfficeMasterCompleted(Me, New DeletePublishedOfficeMasterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload without user state; it passes Nothing.
        ''' </summary>
        Public Overloads Sub DeletePublishedOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String)
            Me.DeletePublishedOfficeMasterAsync(objOfficeMasterID, bCreateDraft, bApplyToOrphenedChildren, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches this operation's three delegates once per client instance.
        ''' </summary>
        Public Overloads Sub DeletePublishedOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal bCreateDraft As Boolean, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDeletePublishedOfficeMasterDelegate Is Nothing) Then
                Me.onBeginDeletePublishedOfficeMasterDelegate = AddressOf Me.OnBeginDeletePublishedOfficeMaster
            End If
            If (Me.onEndDeletePublishedOfficeMasterDelegate Is Nothing) Then
                Me.onEndDeletePublishedOfficeMasterDelegate = AddressOf Me.OnEndDeletePublishedOfficeMaster
            End If
            If (Me.onDeletePublishedOfficeMasterCompletedDelegate Is Nothing) Then
                Me.onDeletePublishedOfficeMasterCompletedDelegate = AddressOf Me.OnDeletePublishedOfficeMasterCompleted
            End If
            ' The four-element array must keep the signature's order because
            ' OnBeginDeletePublishedOfficeMaster reads it by index 0 to 3.
            Me.InvokeAsync(Me.onBeginDeletePublishedOfficeMasterDelegate, New Object() {objOfficeMasterID, bCreateDraft, bApplyToOrphenedChildren, strToken}, Me.onEndDeletePublishedOfficeMasterDelegate, Me.onDeletePublishedOfficeMasterCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Unlike the published delete, there is no draft-creation flag. The call carries only the
        ''' id, the orphaned-children flag and the token, and it returns an Integer passed through
        ''' unchanged.
        ''' </summary>
        Public Function DeleteDraftOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DeleteDraftOfficeMaster
            Return MyBase.Channel.DeleteDraftOfficeMaster(objOfficeMasterID, bApplyToOrphenedChildren, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDeleteDraftOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDeleteDraftOfficeMaster
            Return MyBase.Channel.BeginDeleteDraftOfficeMaster(objOfficeMasterID, bApplyToOrphenedChildren, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDeleteDraftOfficeMaster(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDeleteDraftOfficeMaster
            Return MyBase.Channel.EndDeleteDraftOfficeMaster(result)
        End Function
        
        ''' <summary>
        ''' The array here has three entries, so the orphaned-children flag is at index 1, not index
        ''' 2 as in the published delete. Code copied between the two unpackers must adjust the
        ''' indices.
        ''' </summary>
        Private Function OnBeginDeleteDraftOfficeMaster(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim bApplyToOrphenedChildren As Boolean = CType(inValues(1),Boolean)
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginDeleteDraftOfficeMaster(objOfficeMasterID, bApplyToOrphenedChildren, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the Integer result as the only element of the array returned to InvokeAsync.
        ''' </summary>
        Private Function OnEndDeleteDraftOfficeMaster(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Integer = Me.EndDeleteDraftOfficeMaster(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises DeleteDraftOfficeMasterCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnDeleteDraftOfficeMasterCompleted(ByVal state As Object)
            If (Not (Me.DeleteDraftOfficeMasterCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent DeleteDraftOfficeMasterCompleted(Me, New DeleteDraftOfficeMasterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub DeleteDraftOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String)
            Me.DeleteDraftOfficeMasterAsync(objOfficeMasterID, bApplyToOrphenedChildren, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates and caches the delegates used by InvokeAsync for the draft delete.
        ''' </summary>
        Public Overloads Sub DeleteDraftOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal bApplyToOrphenedChildren As Boolean, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginDeleteDraftOfficeMasterDelegate Is Nothing) Then
                Me.onBeginDeleteDraftOfficeMasterDelegate = AddressOf Me.OnBeginDeleteDraftOfficeMaster
            End If
            If (Me.onEndDeleteDraftOfficeMasterDelegate Is Nothing) Then
                Me.onEndDeleteDraftOfficeMasterDelegate = AddressOf Me.OnEndDeleteDraftOfficeMaster
            End If
            If (Me.onDeleteDraftOfficeMasterCompletedDelegate Is Nothing) Then
                Me.onDeleteDraftOfficeMasterCompletedDelegate = AddressOf Me.OnDeleteDraftOfficeMasterCompleted
            End If
            ' The three-element order {id, flag, token} is what OnBeginDeleteDraftOfficeMaster
            ' indexes.
            Me.InvokeAsync(Me.onBeginDeleteDraftOfficeMasterDelegate, New Object() {objOfficeMasterID, bApplyToOrphenedChildren, strToken}, Me.onEndDeleteDraftOfficeMasterDelegate, Me.onDeleteDraftOfficeMasterCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes two strings instead of a Guid and returns the service's array of lite records as
        ''' is. An empty or Nothing array comes back unchanged.
        ''' </summary>
        Public Function GetDuplicateOMLites(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetDuplicateOMLites
            Return MyBase.Channel.GetDuplicateOMLites(strNotation, strNumber, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetDuplicateOMLites(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetDuplicateOMLites
            Return MyBase.Channel.BeginGetDuplicateOMLites(strNotation, strNumber, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetDuplicateOMLites(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetDuplicateOMLites
            Return MyBase.Channel.EndGetDuplicateOMLites(result)
        End Function
        
        ''' <summary>
        ''' All three values are strings, so a reordering of the array built in
        ''' GetDuplicateOMLitesAsync would not fail any cast; the service would just receive the
        ''' notation and number swapped.
        ''' </summary>
        Private Function OnBeginGetDuplicateOMLites(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strNotation As String = CType(inValues(0),String)
            Dim strNumber As String = CType(inValues(1),String)
            Dim strToken As String = CType(inValues(2),String)
            Return Me.BeginGetDuplicateOMLites(strNotation, strNumber, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the lookup result in a one-element array for InvokeAsync.
        ''' </summary>
        Private Function OnEndGetDuplicateOMLites(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite() = Me.EndGetDuplicateOMLites(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetDuplicateOMLitesCompleted with the boxed result when a handler is attached.
        ''' </summary>
        Private Sub OnGetDuplicateOMLitesCompleted(ByVal state As Object)
            If (Not (Me.GetDuplicateOMLitesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDuplicateOMLitesCompleted(Me, New GetDuplicateOMLitesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetDuplicateOMLitesAsync(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String)
            Me.GetDuplicateOMLitesAsync(strNotation, strNumber, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches this operation's delegates in their own fields on first use.
        ''' </summary>
        Public Overloads Sub GetDuplicateOMLitesAsync(ByVal strNotation As String, ByVal strNumber As String, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetDuplicateOMLitesDelegate Is Nothing) Then
                Me.onBeginGetDuplicateOMLitesDelegate = AddressOf Me.OnBeginGetDuplicateOMLites
            End If
            If (Me.onEndGetDuplicateOMLitesDelegate Is Nothing) Then
                Me.onEndGetDuplicateOMLitesDelegate = AddressOf Me.OnEndGetDuplicateOMLites
            End If
            If (Me.onGetDuplicateOMLitesCompletedDelegate Is Nothing) Then
                Me.onGetDuplicateOMLitesCompletedDelegate = AddressOf Me.OnGetDuplicateOMLitesCompleted
            End If
            ' Order {notation, number, token} must match the indices read in
            ' OnBeginGetDuplicateOMLites.
            Me.InvokeAsync(Me.onBeginGetDuplicateOMLitesDelegate, New Object() {strNotation, strNumber, strToken}, Me.onEndGetDuplicateOMLitesDelegate, Me.onGetDuplicateOMLitesCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends the proposed notation, number, title and tags together with a Guid to exclude. The
        ''' service's result object is returned without inspection.
        ''' </summary>
        Public Function DoesAddCauseDuplicate(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid) As ElteNex.QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.DoesAddCauseDuplicate
            Return MyBase.Channel.DoesAddCauseDuplicate(strNotation, strNumber, strTitle, strTags, strToken, objGUIDtoIgnore)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDoesAddCauseDuplicate(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginDoesAddCauseDuplicate
            Return MyBase.Channel.BeginDoesAddCauseDuplicate(strNotation, strNumber, strTitle, strTags, strToken, objGUIDtoIgnore, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDoesAddCauseDuplicate(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndDoesAddCauseDuplicate
            Return MyBase.Channel.EndDoesAddCauseDuplicate(result)
        End Function
        
        ''' <summary>
        ''' Six positional values: strings at 0 to 2, the tag array at 3, the token at 4, the Guid
        ''' at 5. The order comes from DoesAddCauseDuplicateAsync.
        ''' </summary>
        Private Function OnBeginDoesAddCauseDuplicate(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strNotation As String = CType(inValues(0),String)
            Dim strNumber As String = CType(inValues(1),String)
            Dim strTitle As String = CType(inValues(2),String)
            ' The whole tag array travels as one element of inValues and is cast back to String().
            ' A Nothing array casts to Nothing and is passed on unchanged.
            Dim strTags() As String = CType(inValues(3),String())
            Dim strToken As String = CType(inValues(4),String)
            ' The Guid is last, after the token, unlike the lookups above where the id comes
            ' first.
            Dim objGUIDtoIgnore As System.Guid = CType(inValues(5),System.Guid)
            Return Me.BeginDoesAddCauseDuplicate(strNotation, strNumber, strTitle, strTags, strToken, objGUIDtoIgnore, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the result object in a single-element array for InvokeAsync.
        ''' </summary>
        Private Function OnEndDoesAddCauseDuplicate(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.QUAVOVEXOnlineServiceOfficeMastersResult = Me.EndDoesAddCauseDuplicate(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises DoesAddCauseDuplicateCompleted when a handler is attached, carrying any exception
        ''' from EndDoesAddCauseDuplicate in Error.
        ''' </summary>
        Private Sub OnDoesAddCauseDuplicateCompleted(ByVal state As Object)
            If (Not (Me.DoesAddCauseDuplicateCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent DoesAddCauseDuplicateCompleted(Me, New DoesAddCauseDuplicateCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards all six arguments with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub DoesAddCauseDuplicateAsync(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid)
            Me.DoesAddCauseDuplicateAsync(strNotation, strNumber, strTitle, strTags, strToken, objGUIDtoIgnore, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the three delegates for this operation on the first call.
        ''' </summary>
        Public Overloads Sub DoesAddCauseDuplicateAsync(ByVal strNotation As String, ByVal strNumber As String, ByVal strTitle As String, ByVal strTags() As String, ByVal strToken As String, ByVal objGUIDtoIgnore As System.Guid, ByVal userState As Object)
            If (Me.onBeginDoesAddCauseDuplicateDelegate Is Nothing) Then
                Me.onBeginDoesAddCauseDuplicateDelegate = AddressOf Me.OnBeginDoesAddCauseDuplicate
            End If
            If (Me.onEndDoesAddCauseDuplicateDelegate Is Nothing) Then
                Me.onEndDoesAddCauseDuplicateDelegate = AddressOf Me.OnEndDoesAddCauseDuplicate
            End If
            If (Me.onDoesAddCauseDuplicateCompletedDelegate Is Nothing) Then
                Me.onDoesAddCauseDuplicateCompletedDelegate = AddressOf Me.OnDoesAddCauseDuplicateCompleted
            End If
            ' The array order must mirror the signature, because OnBeginDoesAddCauseDuplicate
            ' reads indices 0 to 5.
            Me.InvokeAsync(Me.onBeginDoesAddCauseDuplicateDelegate, New Object() {strNotation, strNumber, strTitle, strTags, strToken, objGUIDtoIgnore}, Me.onEndDoesAddCauseDuplicateDelegate, Me.onDoesAddCauseDuplicateCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Two-argument blocking call. It returns the service's SourceDocumentInfo array directly
        ''' from the channel.
        ''' </summary>
        Public Function GetSourceDocumentsForOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.SourceDocumentInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetSourceDocumentsForOfficeMaster
            Return MyBase.Channel.GetSourceDocumentsForOfficeMaster(objOfficeMasterID, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSourceDocumentsForOfficeMaster(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetSourceDocumentsForOfficeMaster
            Return MyBase.Channel.BeginGetSourceDocumentsForOfficeMaster(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSourceDocumentsForOfficeMaster(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.SourceDocumentInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetSourceDocumentsForOfficeMaster
            Return MyBase.Channel.EndGetSourceDocumentsForOfficeMaster(result)
        End Function
        
        ''' <summary>
        ''' Only two positions: the Guid at 0 and the token at 1.
        ''' </summary>
        Private Function OnBeginGetSourceDocumentsForOfficeMaster(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginGetSourceDocumentsForOfficeMaster(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Boxes the document array as Results(0) for the completed event args.
        ''' </summary>
        Private Function OnEndGetSourceDocumentsForOfficeMaster(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.SourceDocumentInfo() = Me.EndGetSourceDocumentsForOfficeMaster(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetSourceDocumentsForOfficeMasterCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetSourceDocumentsForOfficeMasterCompleted(ByVal state As Object)
            If (Not (Me.GetSourceDocumentsForOfficeMasterCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSourceDocumentsForOfficeMasterCompleted(Me, New GetSourceDocumentsForOfficeMasterCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub GetSourceDocumentsForOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
            Me.GetSourceDocumentsForOfficeMasterAsync(objOfficeMasterID, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates and caches the delegates for the source-document lookup.
        ''' </summary>
        Public Overloads Sub GetSourceDocumentsForOfficeMasterAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetSourceDocumentsForOfficeMasterDelegate Is Nothing) Then
                Me.onBeginGetSourceDocumentsForOfficeMasterDelegate = AddressOf Me.OnBeginGetSourceDocumentsForOfficeMaster
            End If
            If (Me.onEndGetSourceDocumentsForOfficeMasterDelegate Is Nothing) Then
                Me.onEndGetSourceDocumentsForOfficeMasterDelegate = AddressOf Me.OnEndGetSourceDocumentsForOfficeMaster
            End If
            If (Me.onGetSourceDocumentsForOfficeMasterCompletedDelegate Is Nothing) Then
                Me.onGetSourceDocumentsForOfficeMasterCompletedDelegate = AddressOf Me.OnGetSourceDocumentsForOfficeMasterCompleted
            End If
            ' The array {id, token} matches the two indices read in
            ' OnBeginGetSourceDocumentsForOfficeMaster.
            Me.InvokeAsync(Me.onBeginGetSourceDocumentsForOfficeMasterDelegate, New Object() {objOfficeMasterID, strToken}, Me.onEndGetSourceDocumentsForOfficeMasterDelegate, Me.onGetSourceDocumentsForOfficeMasterCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Needs only the token. It returns the service's string array unchanged.
        ''' </summary>
        Public Function GetAllTags(ByVal strToken As String) As String() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetAllTags
            Return MyBase.Channel.GetAllTags(strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllTags(ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetAllTags
            Return MyBase.Channel.BeginGetAllTags(strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllTags(ByVal result As System.IAsyncResult) As String() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetAllTags
            Return MyBase.Channel.EndGetAllTags(result)
        End Function
        
        ''' <summary>
        ''' Only index 0 is read, so the array passed to InvokeAsync for this operation must carry
        ''' the token as its first element.
        ''' </summary>
        Private Function OnBeginGetAllTags(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strToken As String = CType(inValues(0),String)
            Return Me.BeginGetAllTags(strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the tag array in a one-element array for InvokeAsync.
        ''' </summary>
        Private Function OnEndGetAllTags(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String() = Me.EndGetAllTags(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetAllTagsCompleted with the boxed tag array, or with the error, when a handler
        ''' is attached.
        ''' </summary>
        Private Sub OnGetAllTagsCompleted(ByVal state As Object)
            If (Not (Me.GetAllTagsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetAllTagsCompleted(Me, New GetAllTagsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Starts the tag lookup with Nothing as the user state by calling the overload that takes
        ''' userState.
        ''' </summary>
        Public Overloads Sub GetAllTagsAsync(ByVal strToken As String)
            Me.GetAllTagsAsync(strToken, Nothing)
        End Sub
        
    End Class
    
End Namespace
