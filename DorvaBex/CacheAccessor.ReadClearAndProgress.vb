Imports DorvaBex.SpecModels
Imports QUAVOVEXLogging.QUAVOVEXLog
Imports JalriVik.insights
Imports JalriVik.Search
Imports SelmeLia
Imports System.Threading
Imports QUAVOVEXSpecificationUpdater
Imports XmlDiffPatch
Imports Microsoft.ApplicationInsights.DataContracts

Partial Public Class CacheAccessor

#Region "Properties and Fields"

#End Region

#Region "Read/Write Methods"

    ''' <summary>
    ''' Returns a <c>Generic</c> object from the cache based on type and primary key
    ''' </summary>
    ''' <param name="key">The primary key of the object to be retrieved int format.</param>
    ''' <returns>A generic object of type <c>T</c>if nothing found nothing is returned</returns>
    Public Function Read(Of T)(ByVal key As Integer) As T
        'Attempt to resolve specification object by type and key; a direct subclass of Entity is
        'stored under Entity.
        Dim objType As Type = GetBaseType(GetType(T))

        ' The add queue is checked first, so a pending added or modified object with the same key
        ' takes the place of the cached copy.
        If _objAddQueue.ContainsKey(objType) AndAlso _objAddQueue(objType).ContainsKey(key) Then
            Return CType(_objAddQueue(objType)(key), T)
        ElseIf _objCache.ContainsKey(objType) AndAlso _objCache(objType).ContainsKey(key) Then
            Return CType(_objCache(objType)(key), T)
        Else
            ' For a value type T this returns its default value, not a null reference.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets all objects of a specified type from the CacheAccessor
    ''' </summary>
    ''' <typeparam name="T"><c>Type</c> of item to be returned</typeparam>
    ''' <returns>Enumerable list of objects of type <c>T</c></returns>
    ''' <remarks>Uses Linq.OfType method to select all items from the cache of type T</remarks>
    Public Function Read(Of T)() As IEnumerable(Of T)
        ' Structure ensures dirty items are take care of first
        Dim objAddItems As IEnumerable(Of T) = New List(Of T)
        Dim objItems As IEnumerable(Of T) = New List(Of T)

        ' Direct subclasses of Entity are stored under Entity, so the lookup uses that key and
        ' OfType(Of T) then keeps only the T items.
        Dim objType As Type = GetBaseType(GetType(T))

        If _objAddQueue.Any AndAlso _objAddQueue.ContainsKey(objType) Then
            objAddItems = _objAddQueue(objType).Values.OfType(Of T)()
        End If
        If _objCache.Any AndAlso _objCache.ContainsKey(objType) Then
            objItems = _objCache(objType).Values.OfType(Of T)
        End If


        ' Union drops items that are equal by T's default equality, and add-queue items come first
        ' in the result.
        If objAddItems.Count > 0 AndAlso objItems.Count > 0 Then
            Return objAddItems.Union(objItems)
        ElseIf objAddItems.Count = 0 Then
            Return objItems
        Else
            Return objAddItems
        End If
    End Function

    ''' <summary>
    ''' Maps only one level: a class deriving from a subclass of Entity keeps its own type.
    ''' </summary>
    Private Function GetBaseType(type As Type) As Type
        'subtypes of entities are stored as the base type
        If type.BaseType Is GetType(Entity) Then
            Return GetType(Entity)
        Else
            Return type
        End If
    End Function

    ''' <summary>
    ''' Finds all items marked <c>IsDirty</c> (new or modified items) of a specified type and returns them in a <c>list</c>
    ''' </summary>
    ''' <typeparam name="T"><c>T</c> must inherit from <c>SpecModels.QUAVOVEXSpecObject</c></typeparam>
    ''' <returns> <c>List</c> of dirty items of type <c>T</c></returns>
    Public Function ReadDirtyItems(Of T As QUAVOVEXSpecObject)() As List(Of T)
        ' Goes through Read(Of T)(), so dirty items come from both the add queue and the cache.
        Return Read(Of T).Where(Function(so As T) so.IsDirty).ToList()
    End Function

    ''' <summary>
    ''' Removes all items from the cache, regardless of status
    ''' </summary>
    Public Sub ClearCache()
        ' Only the cache is emptied; the add queue is left as it is.
        _objCache.Clear()
    End Sub

    ''' <summary>
    ''' Removes specified items from the cache, based on predicate
    ''' </summary>
    ''' <typeparam name="T">The type of items to be cleared from the cache</typeparam>
    ''' <param name="predicate">An expression to filter the collection by</param>
    Public Sub ClearCache(Of T As QUAVOVEXSpecObject)(Optional predicate As Func(Of T, Boolean) = Nothing)
        Dim objType As Type = GetType(T)
        If _objCache.ContainsKey(objType) Then
            ' When the save list holds items of this type, only the items matching the predicate
            ' (with none, those not waiting to be saved) are removed; otherwise the whole type table is dropped and the predicate is ignored.
            If _objSpec.SaveListManager.HasSaveItemsOfType(objType) Then
                Clear(If(predicate, Function(x As T) Not x.IsInSaveQueue))
            Else
                _objCache.Remove(objType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears items from the cache matching <paramref name="predicate"></paramref> that are not already flagged for saving
    ''' </summary>
    ''' <param name="predicate">The test conditions to retrieve specific objects for clearing</param>
    ''' <remarks>Caveat: Use for objects that only *need* cached and still need to be available after the clear</remarks>
    Public Sub Clear(Of T As QUAVOVEXSpecObject)(predicate As Func(Of T, Boolean))
        Dim objType As Type = GetType(T)

        ' With nothing of the type cached there is nothing to clear.
        If Not _objCache.ContainsKey(objType) Then Return
        Dim lsObjs As List(Of T) = (From items As T In _objCache(objType).Values.Cast(Of Object)()
                                    Where predicate(items)
                                    Select items).ToList

        RemoveMany(lsObjs)

    End Sub

    ''' <summary>
    ''' Used to release in memory objects to avoid memory contention when
    ''' CacheAccessor was loaded in Full Mode.
    ''' </summary>
    ''' <typeparam name="T"><c>Type</c> of object to be released</typeparam>
    Public Sub ClearCache(Of T)(ByVal id As Guid)
        Dim objType As Type = GetType(T)
        If _objCache.ContainsKey(objType) Then
            If _objSpec.SaveListManager.HasSaveItemsOfType(objType) Then
                ' Items still in the save queue are kept so that pending saves keep their objects.
                Dim lsObjs As List(Of QUAVOVEXSpecObject) = (From items As QUAVOVEXSpecObject In _objCache(objType).Values().Cast(Of Object)()
                                                        Where items.IsInSaveQueue = False
                                                        Select items).ToList()

                RemoveMany(lsObjs)
            Else
                _objCache.Remove(objType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Completely clears the _objAddQueue
    ''' </summary>
    ''' <remarks>_objAddQueue is the cache which contains items that have
    ''' been added or modified using the set of procedures such as SetSchedule,
    ''' SetSchedulesBatch etc.</remarks>
    Private Sub ClearQueue()
        _objAddQueue.Clear()
    End Sub

#End Region

#Region "Progress Reporting"

    ''' <summary>
    ''' Will Report progress back to the backgrounder by simulating incremental work.
    ''' </summary>
    ''' <param name="section">Section of the overall item being loaded.</param>
    ''' <param name="reportItems">List of items being reported on. This is sent in by reference in order to
    ''' only initialize this collection once so as to cut down on allocation time.</param>
    ''' <param name="index">The base index continuing throughout the loop.</param>
    Private Sub ReportProgress(ByVal section As KeyValuePair(Of String, Integer), ByVal reportItems As List(Of String), ByRef index As Decimal, Optional action As String = Nothing)
        Dim increment As Decimal = 0
        Dim loopCount As Integer = section.Value

        ' With no action, the list is rebuilt as section.Value copies of the section name, so the
        ' increment is exactly 1 per item.
        If String.IsNullOrEmpty(action) Then
            reportItems.Clear()
            For i As Integer = 1 To loopCount
                reportItems.Add(section.Key)
            Next
        End If

        ' With an action, the caller's list spreads the section weight over its items: a weight of
        ' 50 with 10 items advances index by 5 per item.
        If reportItems.Count > 0 Then
            increment = loopCount / reportItems.Count
        Else
            increment = 0
        End If

        For Each item In reportItems
            'Simulate processing delay to avoid availability of UI to users.
            _hasCancelled = ReportProgressToUI(increment, index, action, section.Key, reportItems.IndexOf(item) + 1, reportItems.Count, item)

            ' _hasCancelled stays True after the loop so the caller can stop loading.
            If _hasCancelled Then Exit For
        Next
    End Sub

    Private Sub ReportProgress(ByVal sectionName As String, ByVal increment As Decimal, ByRef index As Decimal, action As String, itemIndex As Integer, itemsTotal As Integer, reportItem As String)
        _hasCancelled = ReportProgressToUI(increment, index, action, sectionName, itemIndex, itemsTotal, reportItem)

        If _hasCancelled Then Exit Sub
    End Sub

    Private Sub ReportProgress(ByVal increment As Decimal, ByRef index As Decimal, itemIndex As Integer, itemsTotal As Integer, reportItem As String)
        _hasCancelled = ReportProgressToUI(increment, index, String.Empty, String.Empty, itemIndex, itemsTotal, reportItem)

        If _hasCancelled Then Exit Sub
    End Sub

    Private Function ReportProgressToUI(ByVal increment As Decimal, ByRef index As Decimal, ByVal action As String, ByVal sectionName As String, itemIndex As Integer, totalItems As Integer, message As String) As Boolean
        ' Without a listener nothing is reported, index is not advanced and no cancellation is
        ' seen.
        If _objListener Is Nothing Then Return False

        Dim reportMessage As String = String.Empty
        Dim rounded As Decimal = Math.Round(increment, 0)
        Dim sleepTime As Integer = 20

        ' Cancellation is checked before index is advanced, so a cancelled step adds no progress.
        If _objListener.Worker.CancellationPending Then
            _hasCancelled = True
            Return True
        End If

        ' index is ByRef and builds up across calls; Convert.ToInt32 rounds it to the nearest
        ' whole number, with halves going to the even value.
        index += increment
        If Not String.IsNullOrEmpty(action) Then
            reportMessage = String.Format("{0} {1}: {2} of {3} ({4})", action, sectionName, itemIndex, totalItems, message)
            ' Detailed per-item messages wait 5 ms, section messages 20 ms.
            sleepTime = 5
        Else
            reportMessage = message & "..."
        End If

        'Report progress where User State names the section and message gives them details on number of
        'items completed and what portion of the item is currently loading.
        _objListener.Worker.ReportProgress(Convert.ToInt32(index), New String() {_ProgressTitle, reportMessage})

        Thread.Sleep(sleepTime)

        Return False 'Not canceled

    End Function

    Public Shared Function FormatNotation(strNotation As String, strTitle As String, Optional strSuffix As String = Nothing) As String
        Dim result As New Text.StringBuilder

        If Not String.IsNullOrEmpty(strNotation) Then
            ' Example: "12_34_56_78" becomes "12-34-56-78", then the ninth character becomes "/",
            ' giving "12-34-56/78".
            If strNotation.Contains("_USR") Then strNotation = strNotation.Replace("_USR", "")
            strNotation = strNotation.Replace("_", "-")
            ' Removing "_USR" can leave the notation empty, so it is checked again before the
            ' ninth character is set.
            If Not String.IsNullOrEmpty(strNotation) AndAlso strNotation.Length > 8 Then
                Mid(strNotation, 9, 1) = "/"  'convert to MasterFormat notation
            End If
            result.Append(strNotation)
        End If

        If Not String.IsNullOrEmpty(strTitle) Then
            result.Append(" ")
            result.Append(strTitle)
        End If

        If Not String.IsNullOrEmpty(strSuffix) Then
            result.Append(" ")
            result.Append(strSuffix)
        End If

        Dim notationStr As String = result.ToString()
        If Not String.IsNullOrEmpty(notationStr) Then
            ' Trailing spaces and commas are trimmed, so a title or suffix ending in "," loses it;
            ' all-empty input gives an empty string.
            notationStr = notationStr.TrimEnd(New Char() {" "c, ","c})
        End If

        Return notationStr

    End Function

#End Region

End Class
