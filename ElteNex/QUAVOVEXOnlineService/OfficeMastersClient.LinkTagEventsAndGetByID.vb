' Exposes the OfficeMasters service's GetOfficeMasterByID operation in three ways: a blocking call
' through the channel, a Begin/End pair, and an event-based call through GetOfficeMasterByIDAsync.
' The event-based path gives ClientBase.InvokeAsync three delegates. The first unpacks the boxed
' arguments and starts the Begin call. The second completes the End call and boxes the result into
' an array. The third raises GetOfficeMasterByIDCompleted with the results, any error, the
' cancellation flag and the caller's user state. The delegates are created on first use and reused
' on every later call.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Completion events for other service operations, each with its own typed event args for
        ''' subscribers.
        ''' </summary>
        Public Event LinkEntitesCompleted As System.EventHandler(Of LinkEntitesCompletedEventArgs)
        
        Public Event UnLinkEntitesCompleted As System.EventHandler(Of UnLinkEntitesCompletedEventArgs)
        
        Public Event GetOMChildrenLiteCompleted As System.EventHandler(Of GetOMChildrenLiteCompletedEventArgs)
        
        Public Event GetOMParentLiteCompleted As System.EventHandler(Of GetOMParentLiteCompletedEventArgs)
        
        Public Event DeletePublishedOfficeMasterCompleted As System.EventHandler(Of DeletePublishedOfficeMasterCompletedEventArgs)
        
        Public Event DeleteDraftOfficeMasterCompleted As System.EventHandler(Of DeleteDraftOfficeMasterCompletedEventArgs)
        
        Public Event GetDuplicateOMLitesCompleted As System.EventHandler(Of GetDuplicateOMLitesCompletedEventArgs)
        
        Public Event DoesAddCauseDuplicateCompleted As System.EventHandler(Of DoesAddCauseDuplicateCompletedEventArgs)
        
        Public Event GetSourceDocumentsForOfficeMasterCompleted As System.EventHandler(Of GetSourceDocumentsForOfficeMasterCompletedEventArgs)
        
        Public Event GetAllTagsCompleted As System.EventHandler(Of GetAllTagsCompletedEventArgs)
        
        Public Event GetAllTagInfosCompleted As System.EventHandler(Of GetAllTagInfosCompletedEventArgs)
        
        Public Event AddTagCompleted As System.EventHandler(Of AddTagCompletedEventArgs)
        
        Public Event EditTagCompleted As System.EventHandler(Of EditTagCompletedEventArgs)
        
        Public Event DeleteTagCompleted As System.EventHandler(Of DeleteTagCompletedEventArgs)
        
        Public Event MergeTagsCompleted As System.EventHandler(Of MergeTagsCompletedEventArgs)
        
        Public Event AddTagsToOMCompleted As System.EventHandler(Of AddTagsToOMCompletedEventArgs)
        
        Public Event GetOfficeMasterLastModifiedDateCompleted As System.EventHandler(Of GetOfficeMasterLastModifiedDateCompletedEventArgs)
        
        Public Overloads Function GetOfficeMasterByID(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.GetOfficeMasterByID
            ' Blocks until the service replies, and faults from the channel reach the caller
            ' directly.
            Return MyBase.Channel.GetOfficeMasterByID(objOfficeMasterID, strToken)
        End Function
        
        ''' <summary>
        ''' Marking the member Advanced hides it from default editor completion lists, which steers
        ''' callers toward the sync or event-based forms.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetOfficeMasterByID(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.BeginGetOfficeMasterByID
            ' The token is sent with the ID on every call, so callers must supply it again for
            ' each request.
            Return MyBase.Channel.BeginGetOfficeMasterByID(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetOfficeMasterByID(ByVal result As System.IAsyncResult) As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters.EndGetOfficeMasterByID
            Return MyBase.Channel.EndGetOfficeMasterByID(result)
        End Function
        
        ''' <summary>
        ''' The order of inValues must match the array built in GetOfficeMasterByIDAsync, with the
        ''' ID at index 0 and the token at index 1.
        ''' </summary>
        Private Function OnBeginGetOfficeMasterByID(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim objValue As Object = inValues(0)
            Dim objOfficeMasterID As System.Guid
            Dim strToken As String
            ' Unboxing Nothing to the Guid structure would fail, so a null entry becomes a default
            ' Guid instead.
            If (objValue Is Nothing) Then
                Dim objTemp As System.Guid = New Guid()
                objOfficeMasterID = CType(objTemp,System.Guid)
            Else
                objOfficeMasterID = CType(objValue,System.Guid)
            End If
            ' A null token stays Nothing, because the CType conversion to String accepts null.
            strToken = CType(inValues(1),String)
            Return Me.BeginGetOfficeMasterByID(objOfficeMasterID, strToken, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' InvokeAsync expects results as an object array, so the single OfficeMasterInfo becomes
        ''' element 0 of e.Results in the completed handler.
        ''' </summary>
        Private Function OnEndGetOfficeMasterByID(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfo = Me.EndGetOfficeMasterByID(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' InvokeAsync calls this after the End call finishes, and state carries the results, the
        ''' error, the cancellation flag and the user state.
        ''' </summary>
        Private Sub OnGetOfficeMasterByIDCompleted(ByVal state As Object)
            ' With no handler attached, the result and any error are discarded without notice.
            If (Not (Me.GetOfficeMasterByIDCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetOfficeMasterByIDCompleted(Me, New GetOfficeMasterByIDCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as the user state, so handlers cannot tell concurrent calls apart by
        ''' state.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterByIDAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String)
            Me.GetOfficeMasterByIDAsync(objOfficeMasterID, strToken, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each delegate is created once and cached in a field, so repeated calls reuse the same
        ''' instances.
        ''' </summary>
        Public Overloads Sub GetOfficeMasterByIDAsync(ByVal objOfficeMasterID As System.Guid, ByVal strToken As String, ByVal userState As Object)
            If (Me.onBeginGetOfficeMasterByIDDelegate Is Nothing) Then
                Me.onBeginGetOfficeMasterByIDDelegate = AddressOf Me.OnBeginGetOfficeMasterByID
            End If
            If (Me.onEndGetOfficeMasterByIDDelegate Is Nothing) Then
                Me.onEndGetOfficeMasterByIDDelegate = AddressOf Me.OnEndGetOfficeMasterByID
            End If
            If (Me.onGetOfficeMasterByIDCompletedDelegate Is Nothing) Then
                Me.onGetOfficeMasterByIDCompletedDelegate = AddressOf Me.OnGetOfficeMasterByIDCompleted
            End If
            ' InvokeAsync starts the operation through the begin delegate with the packed
            ' arguments, calls the end delegate when the operation completes, and then runs the
            ' completed delegate to raise the event.
            MyBase.InvokeAsync(Me.onBeginGetOfficeMasterByIDDelegate, New Object() {objOfficeMasterID, strToken}, Me.onEndGetOfficeMasterByIDDelegate, Me.onGetOfficeMasterByIDCompletedDelegate, userState)
        End Sub
        
    End Class
    
End Namespace
