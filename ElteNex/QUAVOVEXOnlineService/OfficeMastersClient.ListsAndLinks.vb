' Wraps a WCF service contract for office masters so that each remote operation can be called in
' up to three ways: a blocking call, a Begin/End pair, and an event-based Async call that reports
' through a Completed event. The blocking and Begin/End members forward straight to the channel
' that ClientBase supplies. Each Async member packs its arguments into an Object array and hands
' it to ClientBase.InvokeAsync with three delegates. That base method calls a private OnBegin
' helper, which unpacks the array by position, then an OnEnd helper, then an OnCompleted helper
' that raises the typed event.
Option Strict Off
Option Explicit On

Imports DorvaBex
Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Event-based entry for the lite listing. It returns at once, and the outcome arrives
        ''' later through the completion delegate passed below. Whatever the caller passes as
        ''' userState comes back unchanged as UserState in the completed event args. A caller
        ''' running several of these calls at once can use it to tell their results apart.
        ''' </summary>
        Public Overloads Sub GetAllOfficeMastersLiteAsync(ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            ' Each of the three delegates is created on the first call only and kept in a field.
            ' Later calls on the same client instance reuse it instead of allocating a new one.
            If (Me.onBeginGetAllOfficeMastersLiteDelegate Is Nothing) Then
                Me.onBeginGetAllOfficeMastersLiteDelegate = AddressOf Me.OnBeginGetAllOfficeMastersLite
            End If
            If (Me.onEndGetAllOfficeMastersLiteDelegate Is Nothing) Then
                Me.onEndGetAllOfficeMastersLiteDelegate = AddressOf Me.OnEndGetAllOfficeMastersLite
            End If
            If (Me.onGetAllOfficeMastersLiteCompletedDelegate Is Nothing) Then
                Me.onGetAllOfficeMastersLiteCompletedDelegate = AddressOf Me.OnGetAllOfficeMastersLiteCompleted
            End If
            ' The argument array has two elements: the token at index 0 and the drafts flag at
            ' index 1, so the begin delegate must read them back in that order.
            ' ClientBase.InvokeAsync runs the begin delegate, then the end delegate, then posts
            ' the completed delegate through the synchronization context captured when this call
            ' was made. On a UI thread, the handler therefore runs on that thread.
            MyBase.InvokeAsync(Me.onBeginGetAllOfficeMastersLiteDelegate, New Object() {strToken, boolIncludeDrafts}, Me.onEndGetAllOfficeMastersLiteDelegate, Me.onGetAllOfficeMastersLiteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking call: the calling thread waits until the service replies. A fault or
        ''' communication error is thrown from here rather than reported through an event.
        ''' </summary>
        Public Function GetAllOfficeMastersLite2(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetAllOfficeMastersLite2
            ' Channel is the typed proxy that ClientBase provides for the contract. The three
            ' arguments go across in the order the contract declares them.
            Return MyBase.Channel.GetAllOfficeMastersLite2(strToken, boolDoNotUpdateValidate, boolIncludeDrafts)
        End Function
        
        ''' <summary>
        ''' EditorBrowsable Advanced hides this Begin/End pair from default IntelliSense listings,
        ''' but it stays callable. OnBeginGetAllOfficeMastersLite2 below starts its request through
        ''' this method.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllOfficeMastersLite2(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetAllOfficeMastersLite2
            ' Starts the request and returns an IAsyncResult without waiting. The callback fires
            ' when the reply is ready, and asyncState is carried on the returned result. Each
            ' Begin needs exactly one matching End call with the same result object.
            Return MyBase.Channel.BeginGetAllOfficeMastersLite2(strToken, boolDoNotUpdateValidate, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllOfficeMastersLite2(ByVal result As System.IAsyncResult) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetAllOfficeMastersLite2
            ' Collects the reply for a started request. If the reply has not arrived yet, this
            ' blocks until it does, and a failed call rethrows its exception here.
            Return MyBase.Channel.EndGetAllOfficeMastersLite2(result)
        End Function
        
        ''' <summary>
        ''' Begin side of the event-based path. InvokeAsync passes in the array built by
        ''' GetAllOfficeMastersLite2Async, and the casts below read it by fixed position.
        ''' </summary>
        Private Function OnBeginGetAllOfficeMastersLite2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Index 0 is the token, 1 the validate flag and 2 the drafts flag. A call
            ' GetAllOfficeMastersLite2Async(t, True, False) packs {t, True, False}, so
            ' boolDoNotUpdateValidate becomes True and boolIncludeDrafts False. Because both flags
            ' are Boolean, reordering one side without the other would swap them with no cast
            ' error.
            Dim strToken As String = CType(inValues(0),String)
            Dim boolDoNotUpdateValidate As Boolean = CType(inValues(1),Boolean)
            Dim boolIncludeDrafts As Boolean = CType(inValues(2),Boolean)
            Return Me.BeginGetAllOfficeMastersLite2(strToken, boolDoNotUpdateValidate, boolIncludeDrafts, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' End side: InvokeAsync expects an Object array back, so the typed result is wrapped as
        ''' its only element. That array becomes Results on the args that reach the completed
        ''' handler.
        ''' </summary>
        Private Function OnEndGetAllOfficeMastersLite2(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As OfficeMasterInfoLite() = Me.EndGetAllOfficeMastersLite2(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Runs once the call has finished, whether it succeeded or failed. state is the
        ''' InvokeAsyncCompletedEventArgs that ClientBase built from the end delegate's output.
        ''' </summary>
        Private Sub OnGetAllOfficeMastersLite2Completed(ByVal state As Object)
            ' GetAllOfficeMastersLite2CompletedEvent is the hidden field Visual Basic generates
            ' behind the event. This test skips building event args when no handler is attached.
            If (Not (Me.GetAllOfficeMastersLite2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed into the typed args. When the
                ' end call threw, ClientBase leaves Results as Nothing and puts the exception in
                ' Error.
                RaiseEvent GetAllOfficeMastersLite2Completed(Me, New GetAllOfficeMastersLite2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Handlers then get Nothing back as
        ''' UserState and cannot use it to tell overlapping calls apart.
        ''' </summary>
        Public Overloads Sub GetAllOfficeMastersLite2Async(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean)
            Me.GetAllOfficeMastersLite2Async(strToken, boolDoNotUpdateValidate, boolIncludeDrafts, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub GetAllOfficeMastersLite2Async(ByVal strToken As String, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            ' The same lazy setup as the lite listing. Each operation keeps its own three delegate
            ' fields, so setting up one operation does not touch another's.
            If (Me.onBeginGetAllOfficeMastersLite2Delegate Is Nothing) Then
                Me.onBeginGetAllOfficeMastersLite2Delegate = AddressOf Me.OnBeginGetAllOfficeMastersLite2
            End If
            If (Me.onEndGetAllOfficeMastersLite2Delegate Is Nothing) Then
                Me.onEndGetAllOfficeMastersLite2Delegate = AddressOf Me.OnEndGetAllOfficeMastersLite2
            End If
            If (Me.onGetAllOfficeMastersLite2CompletedDelegate Is Nothing) Then
                Me.onGetAllOfficeMastersLite2CompletedDelegate = AddressOf Me.OnGetAllOfficeMastersLite2Completed
            End If
            ' Packs {token, validate flag, drafts flag}. This order is what
            ' OnBeginGetAllOfficeMastersLite2 relies on when it casts by index.
            MyBase.InvokeAsync(Me.onBeginGetAllOfficeMastersLite2Delegate, New Object() {strToken, boolDoNotUpdateValidate, boolIncludeDrafts}, Me.onEndGetAllOfficeMastersLite2Delegate, Me.onGetAllOfficeMastersLite2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking lookup for a given set of ids. Nothing here checks for an empty, Nothing or
        ''' repeated id array; whatever the service does with it comes back as the returned array or
        ''' as an exception.
        ''' </summary>
        Public Function GetOfficeMastersLite(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMastersLite
            Return MyBase.Channel.GetOfficeMastersLite(strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMastersLite(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMastersLite
            ' Starts the id lookup without waiting and returns the IAsyncResult that
            ' EndGetOfficeMastersLite must later receive.
            Return MyBase.Channel.BeginGetOfficeMastersLite(strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMastersLite(ByVal result As System.IAsyncResult) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMastersLite
            ' Blocks until the lookup started by BeginGetOfficeMastersLite has finished, then
            ' returns its array or rethrows its failure.
            Return MyBase.Channel.EndGetOfficeMastersLite(result)
        End Function
        
        Private Function OnBeginGetOfficeMastersLite(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Here the token is at index 0, the id array at 1 and the two flags at 2 and 3. A call
            ' with (t, ids, False, True) arrives as {t, ids, False, True}.
            Dim strToken As String = CType(inValues(0),String)
            ' The id array travels as a single element of inValues, so the outer array always has
            ' four elements, however many ids are requested. CType casts that element back to
            ' Guid() and passes on the caller's array itself.
            Dim officeMasterIds() As System.Guid = CType(inValues(1),System.Guid())
            Dim boolDoNotUpdateValidate As Boolean = CType(inValues(2),Boolean)
            Dim boolIncludeDrafts As Boolean = CType(inValues(3),Boolean)
            Return Me.BeginGetOfficeMastersLite(strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts, callback, asyncState)
        End Function
        
        Private Function OnEndGetOfficeMastersLite(ByVal result As System.IAsyncResult) As Object()
            ' The lite result array is boxed as the single element of the returned array, the same
            ' shape every OnEnd helper in this class produces.
            Dim retVal As OfficeMasterInfoLite() = Me.EndGetOfficeMastersLite(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetOfficeMastersLiteCompleted(ByVal state As Object)
            ' Skips all work when nothing is subscribed to GetOfficeMastersLiteCompleted, which VB
            ' exposes through the hidden ...Event field.
            If (Not (Me.GetOfficeMastersLiteCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                ' Error, Cancelled and UserState are copied across unchanged, so a handler sees
                ' the same userState object that GetOfficeMastersLiteAsync received.
                RaiseEvent GetOfficeMastersLiteCompleted(Me, New GetOfficeMastersLiteCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetOfficeMastersLiteAsync(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean)
            ' Forwards with a Nothing userState, so completion handlers get Nothing back for
            ' UserState.
            Me.GetOfficeMastersLiteAsync(strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub GetOfficeMastersLiteAsync(ByVal strToken As String, ByVal officeMasterIds() As System.Guid, ByVal boolDoNotUpdateValidate As Boolean, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            ' The begin, end and completed delegates for this operation are created only when
            ' first needed and reused on later calls.
            If (Me.onBeginGetOfficeMastersLiteDelegate Is Nothing) Then
                Me.onBeginGetOfficeMastersLiteDelegate = AddressOf Me.OnBeginGetOfficeMastersLite
            End If
            If (Me.onEndGetOfficeMastersLiteDelegate Is Nothing) Then
                Me.onEndGetOfficeMastersLiteDelegate = AddressOf Me.OnEndGetOfficeMastersLite
            End If
            If (Me.onGetOfficeMastersLiteCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMastersLiteCompletedDelegate = AddressOf Me.OnGetOfficeMastersLiteCompleted
            End If
            ' The array order {token, ids, validate flag, drafts flag} must stay in step with the
            ' indexes read in OnBeginGetOfficeMastersLite.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMastersLiteDelegate, New Object() {strToken, officeMasterIds, boolDoNotUpdateValidate, boolIncludeDrafts}, Me.onEndGetOfficeMastersLiteDelegate, Me.onGetOfficeMastersLiteCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking query keyed by a work section notation and a contract code. Here the token is
        ''' the third parameter, not the first as in the lite listings, and all three are String.
        ''' Positional calls copied from those methods would compile but put values in the wrong
        ''' slots.
        ''' </summary>
        Public Function GetOfficeMastersPMClausesforWorkSection(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As OfficeMasterInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMastersPMClausesforWorkSection
            Return MyBase.Channel.GetOfficeMastersPMClausesforWorkSection(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMastersPMClausesforWorkSection(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMastersPMClausesforWorkSection
            ' Starts the work section query without waiting; the callback fires once the reply can
            ' be collected with EndGetOfficeMastersPMClausesforWorkSection.
            Return MyBase.Channel.BeginGetOfficeMastersPMClausesforWorkSection(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMastersPMClausesforWorkSection(ByVal result As System.IAsyncResult) As OfficeMasterInfo() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMastersPMClausesforWorkSection
            ' Returns the full OfficeMasterInfo array for a started query, blocking until it is
            ' ready, or rethrows its failure.
            Return MyBase.Channel.EndGetOfficeMastersPMClausesforWorkSection(result)
        End Function
        
        Private Function OnBeginGetOfficeMastersPMClausesforWorkSection(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' With (n, c, t, False) the array is {n, c, t, False}: index 0 is the notation, 1 the
            ' contract code, 2 the token and 3 the drafts flag. The first three are all strings,
            ' so a mismatch between packing and unpacking order would run without any cast error.
            Dim strWorkectionNotation As String = CType(inValues(0),String)
            Dim strContractCode As String = CType(inValues(1),String)
            Dim strToken As String = CType(inValues(2),String)
            Dim boolIncludeDrafts As Boolean = CType(inValues(3),Boolean)
            Return Me.BeginGetOfficeMastersPMClausesforWorkSection(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        Private Function OnEndGetOfficeMastersPMClausesforWorkSection(ByVal result As System.IAsyncResult) As Object()
            ' The result here is OfficeMasterInfo(), not the lite type. Like the others, it is
            ' boxed as the one element of the returned array.
            Dim retVal As OfficeMasterInfo() = Me.EndGetOfficeMastersPMClausesforWorkSection(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetOfficeMastersPMClausesforWorkSectionCompleted(ByVal state As Object)
            ' Builds and raises the typed event only when a handler is attached to
            ' GetOfficeMastersPMClausesforWorkSectionCompleted.
            If (Not (Me.GetOfficeMastersPMClausesforWorkSectionCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMastersPMClausesforWorkSectionCompleted(Me, New GetOfficeMastersPMClausesforWorkSectionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetOfficeMastersPMClausesforWorkSectionAsync(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean)
            ' Passes Nothing as userState. Completion handlers then cannot use UserState to tell
            ' overlapping calls apart.
            Me.GetOfficeMastersPMClausesforWorkSectionAsync(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub GetOfficeMastersPMClausesforWorkSectionAsync(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            ' The delegates are created on the first call and kept for later calls on this client
            ' instance.
            If (Me.onBeginGetOfficeMastersPMClausesforWorkSectionDelegate Is Nothing) Then
                Me.onBeginGetOfficeMastersPMClausesforWorkSectionDelegate = AddressOf Me.OnBeginGetOfficeMastersPMClausesforWorkSection
            End If
            If (Me.onEndGetOfficeMastersPMClausesforWorkSectionDelegate Is Nothing) Then
                Me.onEndGetOfficeMastersPMClausesforWorkSectionDelegate = AddressOf Me.OnEndGetOfficeMastersPMClausesforWorkSection
            End If
            If (Me.onGetOfficeMastersPMClausesforWorkSectionCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMastersPMClausesforWorkSectionCompletedDelegate = AddressOf Me.OnGetOfficeMastersPMClausesforWorkSectionCompleted
            End If
            ' The array order {notation, contract code, token, drafts flag} matches the parameter
            ' order of this method and the indexes read in
            ' OnBeginGetOfficeMastersPMClausesforWorkSection.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMastersPMClausesforWorkSectionDelegate, New Object() {strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts}, Me.onEndGetOfficeMastersPMClausesforWorkSectionDelegate, Me.onGetOfficeMastersPMClausesforWorkSectionCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes the same four parameters in the same order as
        ''' GetOfficeMastersPMClausesforWorkSection, but the reply is typed
        ''' OfficeMasterInfoCompressed(). Both operations are on the contract side by side, so
        ''' callers pick by the result type they need.
        ''' </summary>
        Public Function GetOfficeMastersPMClausesforWorkSection2(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean) As OfficeMasterInfoCompressed() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMastersPMClausesforWorkSection2
            Return MyBase.Channel.GetOfficeMastersPMClausesforWorkSection2(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMastersPMClausesforWorkSection2(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMastersPMClausesforWorkSection2
            ' Starts the compressed-result query and returns at once; the callback and asyncState
            ' behave as in the other Begin methods here.
            Return MyBase.Channel.BeginGetOfficeMastersPMClausesforWorkSection2(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMastersPMClausesforWorkSection2(ByVal result As System.IAsyncResult) As OfficeMasterInfoCompressed() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMastersPMClausesforWorkSection2
            ' Blocks until the compressed query is done and returns its array, or rethrows the
            ' exception from the call.
            Return MyBase.Channel.EndGetOfficeMastersPMClausesforWorkSection2(result)
        End Function
        
        Private Function OnBeginGetOfficeMastersPMClausesforWorkSection2(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Reads the same four positions as the uncompressed variant: notation, contract code,
            ' token, then drafts flag. Only the begin method it calls differs.
            Dim strWorkectionNotation As String = CType(inValues(0),String)
            Dim strContractCode As String = CType(inValues(1),String)
            Dim strToken As String = CType(inValues(2),String)
            Dim boolIncludeDrafts As Boolean = CType(inValues(3),Boolean)
            Return Me.BeginGetOfficeMastersPMClausesforWorkSection2(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, callback, asyncState)
        End Function
        
        Private Function OnEndGetOfficeMastersPMClausesforWorkSection2(ByVal result As System.IAsyncResult) As Object()
            ' Wraps the compressed array as the single element handed back to InvokeAsync. Its
            ' Results later carries that same one-element array to the completed handler.
            Dim retVal As OfficeMasterInfoCompressed() = Me.EndGetOfficeMastersPMClausesforWorkSection2(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetOfficeMastersPMClausesforWorkSection2Completed(ByVal state As Object)
            ' Returns early, without casting state, when nothing is subscribed to
            ' GetOfficeMastersPMClausesforWorkSection2Completed.
            If (Not (Me.GetOfficeMastersPMClausesforWorkSection2CompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMastersPMClausesforWorkSection2Completed(Me, New GetOfficeMastersPMClausesforWorkSection2CompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetOfficeMastersPMClausesforWorkSection2Async(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean)
            ' Convenience overload that forwards with Nothing as userState.
            Me.GetOfficeMastersPMClausesforWorkSection2Async(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub GetOfficeMastersPMClausesforWorkSection2Async(ByVal strWorkectionNotation As String, ByVal strContractCode As String, ByVal strToken As String, ByVal boolIncludeDrafts As Boolean, ByVal userState As Object)
            ' The delegates are built once per client instance; the fields for this operation are
            ' separate from those of the uncompressed variant.
            If (Me.onBeginGetOfficeMastersPMClausesforWorkSection2Delegate Is Nothing) Then
                Me.onBeginGetOfficeMastersPMClausesforWorkSection2Delegate = AddressOf Me.OnBeginGetOfficeMastersPMClausesforWorkSection2
            End If
            If (Me.onEndGetOfficeMastersPMClausesforWorkSection2Delegate Is Nothing) Then
                Me.onEndGetOfficeMastersPMClausesforWorkSection2Delegate = AddressOf Me.OnEndGetOfficeMastersPMClausesforWorkSection2
            End If
            If (Me.onGetOfficeMastersPMClausesforWorkSection2CompletedDelegate Is Nothing) Then
                Me.onGetOfficeMastersPMClausesforWorkSection2CompletedDelegate = AddressOf Me.OnGetOfficeMastersPMClausesforWorkSection2Completed
            End If
            ' Packs {notation, contract code, token, drafts flag} in the order
            ' OnBeginGetOfficeMastersPMClausesforWorkSection2 reads back.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMastersPMClausesforWorkSection2Delegate, New Object() {strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts}, Me.onEndGetOfficeMastersPMClausesforWorkSection2Delegate, Me.onGetOfficeMastersPMClausesforWorkSection2CompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends one office master Guid and the token, and returns the service's Integer reply.
        ''' This client passes that number through unchanged and gives it no meaning of its own.
        ''' </summary>
        Public Function CreateDraftFromPublished(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.CreateDraftFromPublished
            Return MyBase.Channel.CreateDraftFromPublished(objOfficeMasterID, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateDraftFromPublished(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginCreateDraftFromPublished
            ' Starts the draft creation request without waiting. The IAsyncResult must later go to
            ' EndCreateDraftFromPublished to get the Integer reply.
            Return MyBase.Channel.BeginCreateDraftFromPublished(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCreateDraftFromPublished(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndCreateDraftFromPublished
            ' Blocks until the draft request has finished, then returns its Integer or rethrows
            ' its failure.
            Return MyBase.Channel.EndCreateDraftFromPublished(result)
        End Function
        
        Private Function OnBeginCreateDraftFromPublished(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Guid is a value type, so it is boxed when placed in the Object array and unboxed by
            ' this CType. The cast needs index 0 to hold a Guid, which
            ' CreateDraftFromPublishedAsync always puts there.
            Dim objOfficeMasterID As System.Guid = CType(inValues(0),System.Guid)
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginCreateDraftFromPublished(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndCreateDraftFromPublished(ByVal result As System.IAsyncResult) As Object()
            ' The Integer reply is boxed into the one-element array, and the completed args read
            ' it back from Results.
            Dim retVal As Integer = Me.EndCreateDraftFromPublished(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnCreateDraftFromPublishedCompleted(ByVal state As Object)
            ' The hidden event field is Nothing when no handler is attached; in that case, no args
            ' object is created.
            If (Not (Me.CreateDraftFromPublishedCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateDraftFromPublishedCompleted(Me, New CreateDraftFromPublishedCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub CreateDraftFromPublishedAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
            ' Forwards with a Nothing userState, so handlers cannot use UserState to tell
            ' overlapping calls apart.
            Me.CreateDraftFromPublishedAsync(objOfficeMasterID, strToken, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub CreateDraftFromPublishedAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            ' The delegates are created only on the first call to this method and reused
            ' afterwards.
            If (Me.onBeginCreateDraftFromPublishedDelegate Is Nothing) Then
                Me.onBeginCreateDraftFromPublishedDelegate = AddressOf Me.OnBeginCreateDraftFromPublished
            End If
            If (Me.onEndCreateDraftFromPublishedDelegate Is Nothing) Then
                Me.onEndCreateDraftFromPublishedDelegate = AddressOf Me.OnEndCreateDraftFromPublished
            End If
            If (Me.onCreateDraftFromPublishedCompletedDelegate Is Nothing) Then
                Me.onCreateDraftFromPublishedCompletedDelegate = AddressOf Me.OnCreateDraftFromPublishedCompleted
            End If
            ' Packs {Guid, token}; OnBeginCreateDraftFromPublished reads index 0 as the Guid and
            ' index 1 as the token.
            MyBase.InvokeAsync(Me.onBeginCreateDraftFromPublishedDelegate, New Object() {objOfficeMasterID, strToken}, Me.onEndCreateDraftFromPublishedDelegate, Me.onCreateDraftFromPublishedCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Sends a whole array of link records in one call and returns the service's Integer reply.
        ''' UnLinkEntites below takes input of the same shape.
        ''' </summary>
        Public Function LinkEntites(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.LinkEntites
            Return MyBase.Channel.LinkEntites(objArrOfficeMasterLinks, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginLinkEntites(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginLinkEntites
            ' Starts the link request without waiting; its Integer reply is collected through
            ' EndLinkEntites.
            Return MyBase.Channel.BeginLinkEntites(objArrOfficeMasterLinks, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndLinkEntites(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndLinkEntites
            ' Blocks until the link request has finished, then returns its Integer or rethrows its
            ' failure.
            Return MyBase.Channel.EndLinkEntites(result)
        End Function
        
        Private Function OnBeginLinkEntites(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The whole OfficeMasterLinkInfo array is element 0 of inValues. Sending three links
            ' gives inValues = {links, token}, so the outer array always has two elements.
            Dim objArrOfficeMasterLinks() As OfficeMasterLinkInfo = CType(inValues(0),OfficeMasterLinkInfo())
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginLinkEntites(objArrOfficeMasterLinks, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndLinkEntites(ByVal result As System.IAsyncResult) As Object()
            ' The Integer reply is boxed as the only element of the returned array for
            ' InvokeAsync.
            Dim retVal As Integer = Me.EndLinkEntites(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnLinkEntitesCompleted(ByVal state As Object)
            ' Raises LinkEntitesCompleted only when a handler is attached, as tracked by its
            ' hidden event field.
            If (Not (Me.LinkEntitesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent LinkEntitesCompleted(Me, New LinkEntitesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub LinkEntitesAsync(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String)
            ' Forwards with Nothing as userState.
            Me.LinkEntitesAsync(objArrOfficeMasterLinks, strToken, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub LinkEntitesAsync(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String, ByVal userState As Object)
            ' The delegates are built on the first call and reused for every later link request on
            ' this client instance.
            If (Me.onBeginLinkEntitesDelegate Is Nothing) Then
                Me.onBeginLinkEntitesDelegate = AddressOf Me.OnBeginLinkEntites
            End If
            If (Me.onEndLinkEntitesDelegate Is Nothing) Then
                Me.onEndLinkEntitesDelegate = AddressOf Me.OnEndLinkEntites
            End If
            If (Me.onLinkEntitesCompletedDelegate Is Nothing) Then
                Me.onLinkEntitesCompletedDelegate = AddressOf Me.OnLinkEntitesCompleted
            End If
            ' Packs {links, token}; the link array must stay at index 0 to match the cast in
            ' OnBeginLinkEntites.
            MyBase.InvokeAsync(Me.onBeginLinkEntitesDelegate, New Object() {objArrOfficeMasterLinks, strToken}, Me.onEndLinkEntitesDelegate, Me.onLinkEntitesCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Same inputs and Integer reply shape as LinkEntites, but sent to the unlink operation of
        ''' the contract.
        ''' </summary>
        Public Function UnLinkEntites(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.UnLinkEntites
            Return MyBase.Channel.UnLinkEntites(objArrOfficeMasterLinks, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUnLinkEntites(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginUnLinkEntites
            ' Starts the unlink request without waiting; EndUnLinkEntites must be called with the
            ' returned IAsyncResult.
            Return MyBase.Channel.BeginUnLinkEntites(objArrOfficeMasterLinks, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndUnLinkEntites(ByVal result As System.IAsyncResult) As Integer Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndUnLinkEntites
            ' Blocks until the unlink request has finished, then returns its Integer or rethrows
            ' its failure.
            Return MyBase.Channel.EndUnLinkEntites(result)
        End Function
        
        Private Function OnBeginUnLinkEntites(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Reads the link array from index 0 and the token from index 1, the same layout that
            ' UnLinkEntitesAsync packs.
            Dim objArrOfficeMasterLinks() As OfficeMasterLinkInfo = CType(inValues(0),OfficeMasterLinkInfo())
            Dim strToken As String = CType(inValues(1),String)
            Return Me.BeginUnLinkEntites(objArrOfficeMasterLinks, strToken, callback, asyncState)
        End Function
        
        Private Function OnEndUnLinkEntites(ByVal result As System.IAsyncResult) As Object()
            ' Boxes the Integer reply into a one-element array, the shape InvokeAsync expects from
            ' every end delegate.
            Dim retVal As Integer = Me.EndUnLinkEntites(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnUnLinkEntitesCompleted(ByVal state As Object)
            ' Creates the typed args only when something is subscribed to UnLinkEntitesCompleted.
            If (Not (Me.UnLinkEntitesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent UnLinkEntitesCompleted(Me, New UnLinkEntitesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub UnLinkEntitesAsync(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String)
            ' Passes Nothing as userState, which then comes back as UserState in the completed
            ' args.
            Me.UnLinkEntitesAsync(objArrOfficeMasterLinks, strToken, CType(Nothing,Object))
        End Sub
        
        Public Overloads Sub UnLinkEntitesAsync(ByVal objArrOfficeMasterLinks() As OfficeMasterLinkInfo, ByVal strToken As String, ByVal userState As Object)
            ' The unlink delegates are separate from the link delegates and are created on the
            ' first unlink call.
            If (Me.onBeginUnLinkEntitesDelegate Is Nothing) Then
                Me.onBeginUnLinkEntitesDelegate = AddressOf Me.OnBeginUnLinkEntites
            End If
            If (Me.onEndUnLinkEntitesDelegate Is Nothing) Then
                Me.onEndUnLinkEntitesDelegate = AddressOf Me.OnEndUnLinkEntites
            End If
            If (Me.onUnLinkEntitesCompletedDelegate Is Nothing) Then
                Me.onUnLinkEntitesCompletedDelegate = AddressOf Me.OnUnLinkEntitesCompleted
            End If
            ' Packs {links, token} for OnBeginUnLinkEntites, which casts the two positions back in
            ' that order.
            MyBase.InvokeAsync(Me.onBeginUnLinkEntitesDelegate, New Object() {objArrOfficeMasterLinks, strToken}, Me.onEndUnLinkEntitesDelegate, Me.onUnLinkEntitesCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking fetch of lite records for one office master id. Here bUseDrafts sits between
        ''' the id and the token, while the drafts flags of the other lookups in this class come
        ''' last.
        ''' </summary>
        Public Function GetOMChildrenLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOMChildrenLite
            Return MyBase.Channel.GetOMChildrenLite(objOfficeMasterID, bUseDrafts, strToken)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOMChildrenLite(ByVal objOfficeMasterID As System.Guid, ByVal bUseDrafts As Boolean, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOMChildrenLite
            ' Starts the children fetch without waiting. The returned IAsyncResult must be passed
            ' to EndGetOMChildrenLite to get the lite array.
            Return MyBase.Channel.BeginGetOMChildrenLite(objOfficeMasterID, bUseDrafts, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOMChildrenLite(ByVal result As System.IAsyncResult) As OfficeMasterInfoLite() Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOMChildrenLite
            ' Blocks until the children fetch has finished, then returns the same lite array type
            ' as GetOMChildrenLite or rethrows the call's exception.
            Return MyBase.Channel.EndGetOMChildrenLite(result)
        End Function
        
    End Class
    
End Namespace
