' Holds an in-memory list of office master records fetched from a web service and answers lookups
' on it by ID, classification prefix, draft state and validate state. Records reach the list
' through synchronous or asynchronous calls that either refresh everything or only chosen IDs, and
' a timer refreshes the whole list every two minutes. The list, the licence info and the singleton
' are Shared, so every instance reads and writes the same cache. Init or UpdateLicence must supply
' licence info before any update call, because each update reads ReadOnlyMode from it.
' OngoingValidateUpdate keeps update runs that carry validate information from overlapping.
Imports QUAVOVEXLogging
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo
Imports DorvaBex
Imports ElteNex
Imports System.ComponentModel
Imports System.Linq

Public Class OfficeMasterCache
    Implements IDisposable

    ''' <summary>
    ''' Passed to the service to ask whether the cache has gone stale. Only the timer tick sets it,
    ''' to the time the tick's refresh was started.
    ''' </summary>
    Private m_DateLastChecked As DateTime

    Private Shared m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' Shared by all instances and replaced in place, never reassigned, so callers holding the list
    ''' from GetAllOM see later refreshes.
    ''' </summary>
    Private Shared m_OfficeMasterItems As List(Of OMCacheItem)
    Private Shared m_objSharedManager As OfficeMasterCache
    ''' <summary>
    ''' Per instance, unlike the cache list, so only the instance that ran Init refreshes the cache.
    ''' </summary>
    Private m_objPingingTimer As Timer

    ''' <summary>
    ''' True while an update that asks the service for validate information is running. Other update
    ''' calls that do not suppress validate skip or wait while it is set.
    ''' </summary>
    Public Property OngoingValidateUpdate As Boolean
    Public Sub New()

        ' Each construction empties the shared list, so the cache stays intact only if every
        ' caller uses SharedManager.
        m_OfficeMasterItems = New List(Of OMCacheItem)


    End Sub

    Public Shared ReadOnly Property SharedManager As OfficeMasterCache

        Get
            ' Lazy creation on first access. There is no locking, so the first access decides
            ' which instance becomes the shared one.
            If m_objSharedManager Is Nothing Then
                m_objSharedManager = New OfficeMasterCache
            End If
            Return m_objSharedManager
        End Get
    End Property
    ''' <summary>
    ''' Stores the licence and starts the background refresh. Calling it twice creates a second
    ''' timer and leaves the first one running.
    ''' </summary>
    Public Sub Init(ByVal objLicInfo As LicenceInfo)

        m_objLicenceInfo = objLicInfo

        m_objPingingTimer = New Timer

        ' Interval is in milliseconds: 120 * 1000 = 120000, so one tick every two minutes.
        m_objPingingTimer.Interval = 120 * 1000
        ' Nothing for a DateTime is its default value, DateTime.MinValue, so the first staleness
        ' check compares against the earliest possible date.
        m_DateLastChecked = Nothing
        AddHandler m_objPingingTimer.Tick, AddressOf Me.m_objPingingTimer_Tick
        m_objPingingTimer.Start()

    End Sub

    Public Sub UpdateLicence(objLicInfo As LicenceInfo)

        m_objLicenceInfo = objLicInfo

    End Sub
    Private Sub m_objPingingTimer_Tick(sender As Object, ea As EventArgs)

        ' Suppressing validate lets the tick run even while a validate update is in progress. It
        ' also keeps the tick from setting or clearing that flag.
        UpdateCacheAsync(False, True)
        ' Set after the async request has only been started, not once its result has arrived.
        m_DateLastChecked = DateTime.Now()
    End Sub

    Public Sub UpdateCacheAsync(forceUpdate As Boolean, supressValidateUpdate As Boolean)
        ' Runs unless a validate update is already running and this call would start another one.
        If supressValidateUpdate OrElse Not OngoingValidateUpdate Then
            If Not m_objLicenceInfo.ReadOnlyMode Then
                Try

                    Dim client As OfficeMastersClient = New OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                    Dim strObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                    ' OrElse short-circuits, so forceUpdate skips the staleness round trip
                    ' entirely.
                    If forceUpdate OrElse client.DoesCacheNeedUpdate(m_DateLastChecked, strObfuscatedToken) Then
                        If supressValidateUpdate Then
                            AddHandler client.GetAllOfficeMastersLite2Completed, AddressOf Me.GetAllOfficeMastersCompletedWithoutValidate
                        Else
                            ' Set before the request starts.
                            ' GetAllOfficeMastersCompletedWithValidate clears it when the reply
                            ' arrives.
                            OngoingValidateUpdate = True
                            AddHandler client.GetAllOfficeMastersLite2Completed, AddressOf Me.GetAllOfficeMastersCompletedWithValidate
                        End If

                        Try
                            client.GetAllOfficeMastersLite2Async(strObfuscatedToken, supressValidateUpdate, PermissionsManager.SharedManager.CanPerformOfficeMastersActions)
                        Catch ex As Exception
                            If Not supressValidateUpdate Then
                                ' If the request cannot even start, no completion will ever clear
                                ' the flag, so it is cleared here. The rethrow then reaches the
                                ' outer Catch and is logged.
                                OngoingValidateUpdate = False
                            End If
                            Throw

                        End Try
                    End If
                Catch ex As Exception

                    Logging.WriteLogEntry(ex)

                End Try

            End If
        End If
    End Sub

    Public Sub UpdateCache(forceUpdate As Boolean, supressValidateUpdate As Boolean)

        ' WaitForValidateUpdate only returns True, so when another validate update is running this
        ' call blocks until that update ends and then skips its own update.
        If supressValidateUpdate OrElse Not OngoingValidateUpdate OrElse Not WaitForValidateUpdate() Then
            If Not m_objLicenceInfo.ReadOnlyMode Then
                Try

                    If Not supressValidateUpdate Then
                        ' Claimed before the service calls so that other callers wait. The Finally
                        ' clears it on every path, including errors and the case where no refresh
                        ' was needed.
                        OngoingValidateUpdate = True
                    End If


                    Dim client As OfficeMastersClient = New OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                    Dim strObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                    If forceUpdate OrElse client.DoesCacheNeedUpdate(m_DateLastChecked, strObfuscatedToken) Then

                        Dim allOMItems As OfficeMasterInfoLite() = client.GetAllOfficeMastersLite2(strObfuscatedToken, supressValidateUpdate, PermissionsManager.SharedManager.CanPerformOfficeMastersActions)
                        ' A request that did not suppress validate gets validate information back,
                        ' so hasValidateInfo is the inverse of supressValidateUpdate.
                        UpdateAllItemsInCacheFromServiceResult(allOMItems, Not supressValidateUpdate)

                    End If
                Catch ex As Exception

                    Logging.WriteLogEntry(ex)

                Finally

                    If Not supressValidateUpdate Then

                        OngoingValidateUpdate = False

                    End If
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Async refresh of only the given IDs. Unlike UpdateCacheAsync, it neither checks nor sets
    ''' OngoingValidateUpdate.
    ''' </summary>
    Public Sub UpdateSpecificItemsInCacheAsync(forceUpdate As Boolean, suppressValidateUpdate As Boolean, officeMasterIds As Guid())
        If Not m_objLicenceInfo.ReadOnlyMode Then
            Try
                Dim client As OfficeMastersClient = New OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                Dim strObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                If forceUpdate OrElse client.DoesCacheNeedUpdate(m_DateLastChecked, strObfuscatedToken) Then

                    If suppressValidateUpdate Then

                        AddHandler client.GetOfficeMastersLiteCompleted, AddressOf Me.GetOfficeMastersLiteCompletedHandlerWithoutValidate

                    Else

                        AddHandler client.GetOfficeMastersLiteCompleted, AddressOf Me.GetOfficeMastersLiteCompletedHandlerWithValidate

                    End If
                    ' The handler added above is chosen by suppressValidateUpdate. It removes
                    ' itself once the reply arrives.
                    client.GetOfficeMastersLiteAsync(strObfuscatedToken, officeMasterIds, suppressValidateUpdate, PermissionsManager.SharedManager.CanPerformOfficeMastersActions)

                End If
            Catch ex As Exception
                Logging.WriteLogEntry(ex)
            End Try
        End If
    End Sub


    Public Sub UpdateSpecificItemsInCache(forceUpdate As Boolean, officeMasterIds As Guid())
        If Not m_objLicenceInfo.ReadOnlyMode Then
            Try
                Dim client As OfficeMastersClient = New OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
                Dim strObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
                If forceUpdate OrElse client.DoesCacheNeedUpdate(m_DateLastChecked, strObfuscatedToken) Then

                    ' Always asks the service to suppress validate and then passes False below. As
                    ' a result, the cached NeedsValidate values are carried over onto the
                    ' refreshed records.
                    Dim allOMItems As OfficeMasterInfoLite() = client.GetOfficeMastersLite(strObfuscatedToken, officeMasterIds, True, PermissionsManager.SharedManager.CanPerformOfficeMastersActions)

                    UpdateSpecificItemsInCacheFromServiceResult(allOMItems, False)

                End If
            Catch ex As Exception
                Logging.WriteLogEntry(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Polls once a second with no timeout. The calling thread stays blocked until
    ''' OngoingValidateUpdate turns False.
    ''' </summary>
    Private Function WaitForValidateUpdate() As Boolean
        While OngoingValidateUpdate
            Threading.Thread.Sleep(1000)
        End While

        Return True
    End Function


    Private Sub GetAllOfficeMastersCompletedWithoutValidate(sender As Object, e As GetAllOfficeMastersLite2CompletedEventArgs)

        Dim objClient As OfficeMastersClient = TryCast(sender, OfficeMastersClient)
        If objClient IsNot Nothing Then
            ' Detaches from the client that raised the event so the handler does not run again for
            ' it.
            RemoveHandler objClient.GetAllOfficeMastersLite2Completed, AddressOf Me.GetAllOfficeMastersCompletedWithoutValidate
        End If

        If e.Error IsNot Nothing Then

            Logging.WriteLogEntry(e.Error)

        Else

            Dim arrOM As OfficeMasterInfoLite() = e.Result
            UpdateAllItemsInCacheFromServiceResult(arrOM, False)
        End If


    End Sub

    ''' <summary>
    ''' Completion of the validating full refresh. Every error, including exceptions thrown here, is
    ''' logged rather than raised.
    ''' </summary>
    Private Sub GetAllOfficeMastersCompletedWithValidate(sender As Object, e As GetAllOfficeMastersLite2CompletedEventArgs)
        Try
            Dim objClient As OfficeMastersClient = TryCast(sender, OfficeMastersClient)
            If objClient IsNot Nothing Then
                RemoveHandler objClient.GetAllOfficeMastersLite2Completed, AddressOf Me.GetAllOfficeMastersCompletedWithValidate
            End If

            If e.Error IsNot Nothing Then

                Logging.WriteLogEntry(e.Error)

            Else

                Dim arrOM As OfficeMasterInfoLite() = e.Result

                UpdateAllItemsInCacheFromServiceResult(arrOM, True)

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        Finally
            ' Always releases the flag set in UpdateCacheAsync, whether the reply succeeded,
            ' failed or threw.
            OngoingValidateUpdate = False
        End Try

    End Sub

    Private Sub GetOfficeMastersLiteCompletedHandlerWithoutValidate(sender As Object, e As GetOfficeMastersLiteCompletedEventArgs)

        Dim objClient As OfficeMastersClient = TryCast(sender, OfficeMastersClient)
        If objClient IsNot Nothing Then
            RemoveHandler objClient.GetOfficeMastersLiteCompleted, AddressOf Me.GetOfficeMastersLiteCompletedHandlerWithoutValidate
        End If

        If e.Error IsNot Nothing Then

            Logging.WriteLogEntry(e.Error)
            ' On a service error the cache is left unchanged and no refresh notification is
            ' posted.
            Exit Sub

        Else

            Dim arrOM As OfficeMasterInfoLite() = e.Result

            UpdateSpecificItemsInCacheFromServiceResult(arrOM, False)

        End If

    End Sub

    Private Sub GetOfficeMastersLiteCompletedHandlerWithValidate(sender As Object, e As GetOfficeMastersLiteCompletedEventArgs)

        Dim objClient As OfficeMastersClient = TryCast(sender, OfficeMastersClient)
        If objClient IsNot Nothing Then
            RemoveHandler objClient.GetOfficeMastersLiteCompleted, AddressOf Me.GetOfficeMastersLiteCompletedHandlerWithValidate
        End If

        If e.Error IsNot Nothing Then

            Logging.WriteLogEntry(e.Error)
            Exit Sub

        Else

            Dim arrOM As OfficeMasterInfoLite() = e.Result

            UpdateSpecificItemsInCacheFromServiceResult(arrOM, True)

        End If

    End Sub

    ''' <summary>
    ''' Replaces cached records only for IDs present in the result and leaves all other IDs alone.
    ''' Example: the cache holds A draft, A published and B, and the result holds only A published.
    ''' Both A records are removed, the new A published is added, and B is kept.
    ''' </summary>
    Private Sub UpdateSpecificItemsInCacheFromServiceResult(officeMasterInfoLites As OfficeMasterInfoLite(), hasValidateInfo As Boolean)

        ' Each ID can arrive twice, once as a draft and once as a published record, so the work is
        ' grouped per distinct ID.
        Dim uniqueOMIDs = (From om In officeMasterInfoLites Select om._OfficeMaster_ID Distinct).ToList

        For Each uniqueOMID In uniqueOMIDs


            Dim itemsForThisId = (From i In officeMasterInfoLites Where i._OfficeMaster_ID = uniqueOMID).ToList
            Dim existingItemsForThisId = (From i In m_OfficeMasterItems Where i.OfficeMaster_ID = uniqueOMID).ToList
            ' Without validate information from the service, the incoming record inherits
            ' NeedsValidate from the cached record with the same ID and draft state, so it is not
            ' lost.
            If Not hasValidateInfo Then
                For Each theNewItem In itemsForThisId
                    Dim existingDraftItem = (From i In existingItemsForThisId Where i.IsDraft = theNewItem._IsDraft).FirstOrDefault
                    If existingDraftItem IsNot Nothing Then

                        theNewItem._NeedsValidate = existingDraftItem.NeedsValidate

                    End If
                Next

            End If

            ' Removal happens after the NeedsValidate copy above, because that copy reads from
            ' these existing items.
            For Each item In existingItemsForThisId

                m_OfficeMasterItems.Remove(item)

            Next

            For Each item In itemsForThisId

                m_OfficeMasterItems.Add(New OMCacheItem(item))

            Next

        Next


        ' send a notification to anyone registered to receive state change notifications

        Dim objDisplayInfo As New Hashtable

        ' Posted after every merge, even an empty one, with an empty info table.
        DorvaBex.NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.RefreshTree", Nothing, objDisplayInfo)



    End Sub

    ''' <summary>
    ''' Rebuilds the whole cache from the service result. IDs missing from the result drop out of
    ''' the cache.
    ''' </summary>
    Private Sub UpdateAllItemsInCacheFromServiceResult(allOMItems As OfficeMasterInfoLite(), hasValidateInfo As Boolean)
        Dim newList As List(Of OMCacheItem) = New List(Of OMCacheItem)

        For Each omItem In allOMItems

            Dim thisItem As OMCacheItem = New OMCacheItem(omItem)

            ' Looks up the old list for the same ID and draft state. This must happen before the
            ' Clear below empties that list.
            If Not hasValidateInfo Then
                Dim existingItem = (From i In m_OfficeMasterItems Where i.OfficeMaster_ID = omItem._OfficeMaster_ID AndAlso i.IsDraft = omItem._IsDraft).FirstOrDefault
                If existingItem IsNot Nothing Then
                    thisItem.NeedsValidate = existingItem.NeedsValidate
                End If
            End If

            newList.Add(thisItem)

        Next

        ' The new list is built completely first, so the shared list is emptied and refilled in
        ' two quick steps.
        m_OfficeMasterItems.Clear()
        m_OfficeMasterItems.AddRange(newList)

        ' send a notification to anyone registered to receive state change notifications

        Dim objDisplayInfo As New Hashtable

        DorvaBex.NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.RefreshTree", Nothing, objDisplayInfo)


    End Sub

    Public Function ClassificationItemContainsOfficeMasters(strNotation As String) As Boolean

        ' Classification is matched as a prefix, so a notation matches every record whose
        ' Classification starts with it.
        Return m_OfficeMasterItems.Where(Function(om) om.Classification.StartsWith(strNotation)).Any


    End Function
    Public Function ClassificationItemContainsOfficeMastersNeedingUpdate(strNotation As String) As Boolean

        Return m_OfficeMasterItems.Where(Function(om) om.Classification.StartsWith(strNotation) And om.NeedsValidate).Any


    End Function

    ''' <summary>
    ''' Returns a flag value: 1 if any matching record is a draft, 2 if any is not, 3 if both, and 0
    ''' when nothing matches or an exception occurs.
    ''' </summary>
    Public Function GetClassificationItemOfficeMasterTypes(strNotation As String)

        Try

            Dim intResult As Integer = 0

            If m_OfficeMasterItems.Where(Function(om) om.Classification.StartsWith(strNotation) And om.IsDraft).Any Then

                intResult = intResult + 1

            End If

            If m_OfficeMasterItems.Where(Function(om) om.Classification.StartsWith(strNotation) And Not om.IsDraft).Any Then

                intResult = intResult + 2
            End If


            Return intResult

        Catch ex As Exception

            Return 0

        End Try

    End Function
        

    Public Function GetClassificationItemClauseTypes(strNotation As String)
        Try

            Dim intResult As Integer = 0

            ' Distinct drops enum members that share a numeric value, so no bit value is added
            ' twice.
            For Each versionCategory As Entity.enumEntityType In [Enum].GetValues(GetType(Entity.enumEntityType)).Cast(Of Entity.enumEntityType)().Distinct()

                If m_OfficeMasterItems.Any(Function(om) om.Classification.StartsWith(strNotation) And om.Entity_Type = CType(versionCategory, Integer)) Then

                    ' Adds the bit value from display settings for each entity type present under
                    ' the prefix. An exception makes the whole result 0.
                    intResult = intResult + Settings.DisplaySettings.EntityTypeEnumToClassificationItemBitwise(versionCategory)

                End If
            Next
            Return intResult

        Catch ex As Exception

            Return 0

        End Try

    End Function
    ''' <summary>
    ''' ORs the service-level bits of every record under the prefix. Example: records with 1 and 4
    ''' give 5, and no match gives 0.
    ''' </summary>
    Public Function GetOMServiceLevelsForClassificationItem(strNotation As String) As Integer

        Dim intSeviceLevel As Integer = 0
        For Each omItem In m_OfficeMasterItems.Where(Function(om) om.Classification.StartsWith(strNotation))
            intSeviceLevel = intSeviceLevel Or omItem.ServiceLevelBitwise
        Next

        Return intSeviceLevel
    End Function

    Public Function GetOMByClassification(strNotation As String) As List(Of OMCacheItem)

        ' Exact match, unlike the prefix checks above.
        Return m_OfficeMasterItems.Where(Function(om) om.Classification = strNotation).ToList()

    End Function

    Public Function DoesOMHaveDraftVersion(objOMGuid As Guid) As Boolean

        For Each om As OMCacheItem In m_OfficeMasterItems
            If om.OfficeMaster_ID.Equals(objOMGuid) AndAlso om.IsDraft Then

                Return True

            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns the record with the requested draft state if one exists. Otherwise it returns the
    ''' last record with that ID in list order, or Nothing. Example: with bGetDraft True and only a
    ''' published record for the ID, that published record is returned.
    ''' </summary>
    Public Function GetOMByID(objOMGuid As Guid, Optional bGetDraft As Boolean = True) As OMCacheItem

        Dim theResult As OMCacheItem = Nothing

        For Each om As OMCacheItem In m_OfficeMasterItems
            If om.OfficeMaster_ID.Equals(objOMGuid) Then

                theResult = om
                If bGetDraft Then

                    If om.IsDraft Then

                        Exit For

                    End If
                Else
                    If Not om.IsDraft Then

                        Exit For

                    End If

                End If

            End If
        Next

        Return theResult

    End Function

    Public ReadOnly Property OfficeMasterItemCount As Integer

        Get

            Return m_OfficeMasterItems.Count

        End Get
    End Property

    ''' <summary>
    ''' Shared so it can be called without an instance. Returns the Tags of the first record with
    ''' the ID, or an empty new dictionary if no record matches.
    ''' </summary>
    Public Shared Function GetOMTagsByID(objOMGuid As Guid) As Dictionary(Of Guid, String)

        Dim theResult As New Dictionary(Of Guid, String)

        For Each om As OMCacheItem In m_OfficeMasterItems
            If om.OfficeMaster_ID.Equals(objOMGuid) Then

                theResult = om.Tags
                Exit For

            End If
        Next

        Return theResult

    End Function

    Public ReadOnly Property OfficeMasterItemsWithOutstandingValidate As List(Of OMCacheItem)
        Get

            ' Only published records, since drafts are filtered out.
            Return m_OfficeMasterItems.Where(Function(o) o.NeedsValidate And Not o.IsDraft).ToList

        End Get

    End Property

    Public ReadOnly Property OfficeMasterItemsWithOutstandingValidateIncludingDrafts As List(Of OMCacheItem)
        Get

            ' Drafts and published records alike.
            Return m_OfficeMasterItems.Where(Function(o) o.NeedsValidate).ToList

        End Get

    End Property


    Public Function HasOutstandingValidateActions()

        ' The list is created in the constructor, so it is Nothing only before any instance
        ' exists.
        If m_OfficeMasterItems IsNot Nothing Then
            Return m_OfficeMasterItems.Where(Function(om) om.NeedsValidate).Any
        Else

            Return False
        End If
    End Function

#Region " Implement IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Stops and releases only the timer. The shared cache list is left as it is.
        If Not Me.disposedValue Then
            If disposing Then

                m_objPingingTimer.Stop()
                m_objPingingTimer.Dispose()
                m_objPingingTimer = Nothing

            End If
        End If
        ' Set outside the If, so later calls do nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the shared list itself, not a copy. Changes made by callers change the cache, and
    ''' later refreshes show up in their reference.
    ''' </summary>
    Public Function GetAllOM() As List(Of OMCacheItem)

        Return m_OfficeMasterItems

    End Function


End Class
