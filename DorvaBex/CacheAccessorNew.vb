' Loads schedule or outline-specification data from a database connection into this accessor's
' in-memory cache, and manages a separate queue of pending additions. The cache and the add queue
' have the same shape: a Hashtable per type, keyed by integer entity key. The loaders prime the
' cache from repositories and report weighted progress to the listener. They stop as soon as
' _hasCancelled is set. The public outline entry point must run first, because it resets that flag
' and stores the listener the private loader reads. Queued additions are later either moved into
' the cache by Commit or released by Discard, and Remove searches the cache before the queue.
Imports SelmeLia
Imports DorvaBex.Factories
Imports System.Data.SQLite
Imports JalriVik
Imports Microsoft.ApplicationInsights.DataContracts

Partial Public Class CacheAccessor

#Region "       Declarations            "

#End Region


    ''' <summary>
    ''' objSchedule is ByRef because the caller's object is replaced by the cached instance read
    ''' after priming. The Component weights (5, 5, 80, 4) are the progress shares for each phase.
    ''' </summary>
    Private Sub LoadScheduleIntoCache(ByVal conn As Data.IDbConnection, ByRef objSchedule As Schedule)
        Try
            Dim ClauseCount As Decimal = 0
            Dim LastOperation As String = "Building"
            Dim objEntities As New List(Of Entity)
            Dim Component As New Dictionary(Of String, Integer) From {
               {"Opening schedule", 5},
               {"Getting latest version of schedule", 5},
               {"clauses", 80},
               {"Building schedule", 4}
               }
            ' The progress title is built from the schedule passed in, before that object is
            ' swapped for the cached copy.
            _ProgressTitle = String.Format("Opening {0} {1}", objSchedule.CAWSNotation, objSchedule.Title)
            ReportProgress(Component.Where(Function(f) f.Key = "Opening schedule").FirstOrDefault, New List(Of String) From {"Opening schedule…"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub
            ReportProgress(Component.Where(Function(f) f.Key = "Getting latest version of schedule").FirstOrDefault, New List(Of String) From {"Getting latest version…"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub


            PrimeCacheUsingRepository(Of Schedule)(conn, True, Nothing)
            PrimeCacheUsingRepository(Of ScheduleLinkInfo)(conn, True, Nothing)
            ' Only links that are not excluded are primed, so excluded parent-system links never
            ' add systems to the entity list below.
            PrimeCacheUsingRepository(Of EntityParentSystemLinkInfo)(conn, False, Function(f) Not f.IsExcluded)


            Dim localschedid = objSchedule.ScheduleID
            Dim oldsched = objSchedule.IsDirty
            Dim schedkey As Integer = QUAVOVEXSpecObject.GetEntityKey(Of Schedule)(localschedid)
            ' The cached schedule replaces the caller's object, but its IsDirty flag is restored
            ' from the object passed in, so a pending local change is not lost.
            objSchedule = Read(Of Schedule)(schedkey)
            objSchedule.IsDirty = oldsched
            Dim EntList = Read(Of ScheduleLinkInfo)().Where(Function(e) e.ScheduleID = localschedid).Select(Function(e) e.EntityID).ToList


            ' The loop runs over a snapshot of the list, so appended systems are not themselves
            ' expanded. For example, if entity A has parent system S1, then S1 is added, but S1's
            ' own parents are not looked up. Contains keeps each ID unique.
            For Each eid In EntList.ToList
                Dim SysList = Read(Of EntityParentSystemLinkInfo)().Where(Function(e) e.EntityID = eid).Select(Function(e) e.SystemID).ToList
                For Each sysid In SysList
                    If EntList.Contains(sysid) = False Then
                        EntList.Add(sysid)
                    End If
                Next
            Next

            Dim ClauseStep As Decimal = Component("clauses")
            ' The 80 clause points are split evenly across the entities. For example, 4 entities
            ' give a step of 20 each. An empty list keeps the full 80 and the loop does not run.
            If EntList.Count > 0 Then ClauseStep = Component("clauses") / EntList.Count()
            Dim _EntsCount As Integer = EntList.Count
            For Each ent In EntList

                'Do Basic Entity (most key attributes on the base entity table)
                Dim entkey As Integer = QUAVOVEXSpecObject.GetEntityKey(Of Entity)(ent)
                Dim Descr As String = String.Empty
                Using repEntity As New EntityRepository(_objSpec, conn)
                    ' A repository hit overwrites the cached entity. On a miss, the entity already
                    ' in the cache is used instead.
                    Dim objEnt As Entity = repEntity.Get(ent)
                    If (Not objEnt Is Nothing) Then
                        AddToCache(Of Entity)(objEnt.EntityKey, objEnt, True)

                    Else
                        objEnt = Me.Read(Of Entity)(entkey)
                    End If
                    Descr = objEnt.DisplaySuffix
                    ' Only non-excluded entities are collected for CheckoutSchedule, although
                    ' excluded ones are still cached.
                    If objEnt.IsExcluded = False Then objEntities.Add(objEnt)
                End Using

                'Do Entity Classification Item
                Using repClassItems As New ClassificationItemRepository(_objSpec, conn)
                    ' The entity is re-read from the cache rather than reused from the previous
                    ' block, so it is the cached instance either way.
                    Dim objEnt As Entity = Read(Of Entity)(entkey)
                    Dim ClassItem As ClassificationItem = repClassItems.Get(objEnt.PrimaryClassificationItemID.Value)
                    If (ClassItem Is Nothing) Then
                        ClassItem = Read(Of ClassificationItem)(QUAVOVEXSpecObject.GetEntityKey(Of ClassificationItem)(objEnt.PrimaryClassificationItemID))
                    End If
                    AddToCache(Of ClassificationItem)(ClassItem.EntityKey, ClassItem, True)
                End Using

                'Entity Keywords
                Dim KeywordList As Guid()
                Using repitems As New KeywordRepository(_objSpec, conn)
                    Dim ListOfItems As Keyword() = repitems.GetByParentEntityID(ent)
                    For Each it In ListOfItems
                        AddToCache(Of Keyword)(it.EntityKey, it, True)
                    Next
                    ' The keyword IDs are kept after the repository is disposed so their link
                    ' infos can be loaded after the progress report.
                    KeywordList = ListOfItems.Select(Function(i) i.KeywordID).ToArray
                End Using

                ' IndexOf plus 1 gives a 1-based position, such as 3 of 4. This is unambiguous
                ' because the list holds no duplicate IDs.
                ReportProgress("clauses", ClauseStep, ClauseCount, LastOperation, EntList.IndexOf(ent) + 1, _EntsCount, Descr)
                If _hasCancelled Then Exit Sub

                For Each kw In KeywordList
                    Using repKeyword As New KeywordLinkInfoRepository(_objSpec, conn)
                        Dim objLinkInfo() As KeywordLinkInfo = repKeyword.GetByParentKeywordID(kw)
                        For Each obj In objLinkInfo
                            AddToCache(Of KeywordLinkInfo)(obj.EntityKey, obj, True)
                        Next
                    End Using
                Next

            Next


            ReportProgress(Component.Where(Function(f) f.Key = "Building schedule").FirstOrDefault, New List(Of String) From {"Building schedule…"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub

            ' The schedule is checked out together with the non-excluded entities gathered in the
            ' loop.
            Schedule.CheckoutSchedule(objSchedule, objEntities)
            If _hasCancelled Then Exit Sub

            'Complete loading
            ReportProgress(Component.Where(Function(f) f.Key = "Building schedule").FirstOrDefault, New List(Of String) From {"Building schedule…"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub


            ' A cancellation requested on the worker after the last check is turned into
            ' _hasCancelled, which the public entry point acts on.
            If _objListener.Worker.CancellationPending Then
                _hasCancelled = True
            End If
        Catch ex As Exception
            Insights.Client.Telemetry.TrackException(ex, "LoadScheduleIntoCache", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub


    'Load outline spec from multiplayer DB into in-mem DB
    Public Sub LoadOutlineSpecIntoCache(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        _hasCancelled = False
        ' The worker argument must be an ICacheProgress. The private loader later reads its Worker
        ' to detect a cancellation request.
        _objListener = CType(e.Argument, ICacheProgress)
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loading system outline " & _objSpec.URL)
        Try
            Using conn As Data.IDbConnection = ConnectionFactory.GetIDBConnection(Me._objSpec.URL)
                conn.Open()
                LoadOutlineSpecIntoCache(conn)
                ' On cancellation the worker result is marked cancelled, and any queued additions
                ' are discarded rather than committed.
                If _hasCancelled Then
                    e.Cancel = True
                    Me.Discard()
                End If
                conn.Close()
            End Using
        Catch ex As Exception
            ' Errors are logged here, queued additions are discarded, and the error is
            ' rethrown so the worker reports it.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"LoadOutlineInToCache | {ex.Message}")
            Me.Discard()
            Throw
        End Try
    End Sub


    Private Sub LoadOutlineSpecIntoCache(ByVal conn As Data.IDbConnection)
        Try
            Dim ClauseCount As Decimal = 0
            Dim LastOperation As String = "Building"
            Dim objEntities As New List(Of Entity)
            ' The progress weights total 99. The clause phase, at 83, is reported in one step here
            ' rather than per entity.
            Dim Component As New Dictionary(Of String, Integer) From {
              {"Opening outline specification", 5},
              {"Getting latest version", 1},
              {"clauses", 83},
              {"Building Outline Specification", 10}
              }
            _ProgressTitle = String.Format("Opening Outline Specification")

            ' First() reports the first-listed component, which is the opening phase.
            ReportProgress(Component.First(),
                           New List(Of String) From {"Opening outline specification"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub
            ReportProgress(Component.Where(Function(f) f.Key = "Getting latest version").FirstOrDefault, New List(Of String) From {"Getting latest version"}, ClauseCount, Nothing)
            If _hasCancelled Then Exit Sub

            'Entities
            PrimeCacheUsingRepository(Of Entity)(conn, False, Function(f) Not f.Excluded)

            Dim entities = Read(Of Entity)()
            ' Only entities of type SystemOutline take part in the checkout and feed the title
            ' list.
            Dim outlines = entities.Where(Function(e) e.Type = Entity.enumEntityType.SystemOutline).ToList()

            ' The outline titles are formatted and sorted alphabetically, then passed as the
            ' progress messages for the clause phase.
            Dim systemTitles = outlines.Select(Function(f) FormatNotation(f.GuidanceID, f.Title, f.DisplaySuffix)).OrderBy(Function(f) f).ToList


            'Classification Items
            PrimeCacheUsingRepository(Of ClassificationItem)(conn, False, Nothing)

            'Universal keyword
            PrimeCacheForUniversalKeyword(conn)

            ReportProgress(Component.Where(Function(f) f.Key = "clauses").FirstOrDefault, systemTitles, ClauseCount, LastOperation)
            If _hasCancelled Then Exit Sub
            ReportProgress(Component.Where(Function(f) f.Key = "Building Outline Specification").FirstOrDefault, New List(Of String) From {"Building Outline Specification"}, ClauseCount, Nothing)

            If _hasCancelled Then Exit Sub
            Entity.UpdateCheckoutInformation(_objSpec, outlines)
            Keyword.CheckoutUniversalKeywords(_objSpec, outlines)

            ' After the outline checkout, a MustCopyOutlineToRooms flag is raised through the
            ' multiplayer manager.
            _objSpec.MultiplayerManager.CreateFlag(BinaryFlagType.MustCopyOutlineToRooms, True)

            'Complete loading
            Threading.Thread.Sleep(300)
            ' This is the same late cancellation check as in the schedule loader. The wrapper
            ' turns the flag into e.Cancel and calls Discard.
            If _objListener.Worker.CancellationPending Then
                _hasCancelled = True
            End If
        Catch ex As Exception
            Insights.Client.Telemetry.TrackException(ex, "LoadOutlineSpecIntoCache", SeverityLevel.Error, Nothing)
            Throw
        End Try
    End Sub


    Public Function Commit() As Boolean
        Try
            ' The type list is snapshotted, while each type's own Hashtable is changed in place.
            ' Cache buckets are created on demand with an initial capacity of 300.
            For Each kvp As KeyValuePair(Of Type, Collections.Hashtable) In _objAddQueue.ToList

                If Not _objCache.ContainsKey(kvp.Key) Then _objCache.Add(kvp.Key, New Collections.Hashtable(300))

                ' Provisional keys are collected first and removed afterwards, because a Hashtable
                ' cannot be changed while it is being enumerated.
                Dim tempList As New List(Of Object)
                For Each spec In _objAddQueue(kvp.Key)
                    If spec.Value.IsProvisional Then
                        tempList.Add(spec.key)
                    End If
                Next

                'Remove all provisonal entries
                For Each item In tempList
                    _objAddQueue(kvp.Key).Remove(item)
                Next


                ' Entries are copied to a list of boxed DictionaryEntry values, so spec.Key and
                ' spec.Value below are resolved late-bound.
                Dim objectList As List(Of Object) = _objAddQueue(kvp.Key).Cast(Of Object).Select(Function(items) items).ToList()
                For Each spec In objectList
                    If Not spec.Value.IsProvisional Then
                        ' A notification is raised only when the cache actually accepted the
                        ' value. An entry refused because the cached object is in the save queue
                        ' stays silent.
                        If AddToCache(kvp.Key, spec.Key, spec.Value, True) Then
                            spec.Value.RaiseAddNotification()
                        End If
                    End If
                Next
            Next
            ' The queue is cleared only after every entry was committed.
            ClearQueue()
            Return True
        Catch ex As Exception
            Insights.Client.Telemetry.TrackException(ex, "Commit", SeverityLevel.Error, Nothing)
        End Try
        ' A failed commit keeps the queue and returns False.
        Return False
    End Function

    Public Sub Discard()

        Try
            ' Every queued value must be a QUAVOVEXSpecObject. If one is not, the cast throws,
            ' the error is tracked, and the queue is left uncleared.
            Dim objectList As List(Of Integer) = _objAddQueue.Values.SelectMany(Function(hastables) hastables.Values.Cast(Of QUAVOVEXSpecObject).Select(Function(specObjects) specObjects.EntityKey)).ToList()
            ' Only entity keys are passed to the save list manager. The type each key came from is
            ' not included.
            _objSpec.SaveListManager.DiscardMany(objectList)

            ClearQueue()
        Catch ex As Exception
            Insights.Client.Telemetry.TrackException(ex, "Discard", SeverityLevel.Error, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The type is first normalised through GetBaseType, so subclasses share one queue bucket with
    ''' their base type.
    ''' </summary>
    Public Function Add(Of T)(ByVal key As Integer, ByVal newObject As Object, replaceExistingObject As Boolean) As Boolean
        Return Add(GetBaseType(GetType(T)), key, newObject, replaceExistingObject)
    End Function

    ''' <summary>
    ''' Returns True when the value was inserted or replaced. An existing key with
    ''' replaceExistingObject set to False leaves the queue untouched and returns False.
    ''' </summary>
    Friend Function Add(ByVal objType As Type, ByVal key As Integer, ByVal newObject As Object, replaceExistingObject As Boolean) As Boolean
        Dim addSuccessful As Boolean = False
        If Not _objAddQueue.ContainsKey(objType) Then
            _objAddQueue.Add(objType, New Collections.Hashtable(300))
        End If

        If Not _objAddQueue(objType).ContainsKey(key) Then
            _objAddQueue(objType).Add(key, newObject)
            addSuccessful = True
        Else
            If replaceExistingObject Then
                _objAddQueue(objType).Remove(key)
                _objAddQueue(objType).Add(key, newObject)
                addSuccessful = True
            End If
        End If
        Return addSuccessful
    End Function

    Private Function AddToCache(Of T)(ByVal key As Integer, ByVal newObject As QUAVOVEXSpecObject, replaceExistingObject As Boolean) As Boolean
        ' Unlike Add(Of T), this uses GetType(T) unchanged, so the bucket is the exact type named
        ' by the caller.
        Return AddToCache(GetType(T), key, newObject, replaceExistingObject)
    End Function

    Private Function AddToCache(ByVal objType As Type, ByVal key As Integer, ByVal newObject As QUAVOVEXSpecObject, replaceExistingObject As Boolean) As Boolean
        Dim addSuccessful As Boolean = False
        If Not _objCache.ContainsKey(objType) Then
            _objCache.Add(objType, New Collections.Hashtable(300))
        End If

        If Not _objCache(objType).ContainsKey(key) Then
            _objCache(objType).Add(key, newObject)
            addSuccessful = True
        Else
            ' An existing entry is replaced only if the incoming object is not in the save queue.
            ' A SystemEntity is the exception and replaces even when queued. For example, a queued
            ' Keyword is refused and returns False, while a queued SystemEntity is stored.
            If replaceExistingObject AndAlso Not newObject.IsInSaveQueue Then
                _objCache(objType).Remove(key)
                _objCache(objType).Add(key, newObject)
                addSuccessful = True
            ElseIf replaceExistingObject AndAlso TypeOf newObject Is SystemEntity AndAlso newObject.IsInSaveQueue Then
                _objCache(objType).Remove(key)
                _objCache(objType).Add(key, newObject)
                addSuccessful = True
            End If
        End If
        Return addSuccessful
    End Function

    Public Function Remove(Of T)(ByVal key As Integer) As Boolean
        Dim objType As Type = GetType(T)
        Return Remove(objType, key)
    End Function

    Friend Sub RemoveMany(items As IEnumerable(Of QUAVOVEXSpecObject))
        For Each item In items
            ' Each item is removed under its runtime type. Remove maps direct subclasses of Entity
            ' onto Entity.
            Remove(item.GetType(), item.EntityKey)
        Next
    End Sub

    Friend Function Remove(ByVal objType As Type, ByVal key As Integer) As Boolean
        Dim removeSuccessful As Boolean = False
        ' Only a direct base of Entity is mapped. A deeper subclass keeps its own type, and its
        ' key is looked up under that type.
        If objType.BaseType = GetType(Entity) Then
            objType = objType.BaseType
        End If

        ' JobDetails entries are never removed, from either the cache or the queue.
        If _objCache.ContainsKey(objType) AndAlso _objCache(objType).ContainsKey(key) AndAlso objType <> GetType(JobDetails) Then
            _objCache(objType).Remove(key)
            removeSuccessful = True
        End If

        ' The queue is searched only when nothing was removed from the cache, so a key held in
        ' both places is removed from the cache alone.
        If Not removeSuccessful Then
            If _objAddQueue.ContainsKey(objType) AndAlso _objAddQueue(objType).ContainsKey(key) AndAlso objType <> GetType(JobDetails) Then
                _objAddQueue(objType).Remove(key)
                removeSuccessful = True
            End If
        End If
        Return removeSuccessful
    End Function

End Class
