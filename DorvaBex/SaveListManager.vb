' Keeps an in-memory queue of pending create, update, soft-delete and delete actions on
' specification objects, each tagged with the editors it belongs to, and writes chosen parts of
' that queue to the SQLite database in one transaction. AddToSaveList queues items, ignoring
' repeats of the same key and action. SaveEditor, SaveAll and SaveStructure each pick a subset,
' prime caches and add any follow-on removals, then hand over to Save. Save runs type clean-up,
' writes each item in editor order, and commits, or rolls back on cancel or error; only after a
' commit does it update indexes, clear action items and drop the saved items from the queue.
' m_ProcessedItems is shared by Save, WriteToDb and CleanUpSaveQueue and is cleared at the start
' of every save, while the Discard overloads untag editors and drop items that no editor holds any
' more.
Imports System.ComponentModel
Imports System.Configuration
Imports System.Data.SQLite
Imports QUAVOVEXLogging
Imports QUAVOVEXLogging.Logging
Imports SelmeLia
Imports DorvaBex.Factories
Imports QUAVOVEXSpecificationUtil
Imports DorvaBex.Indexer

Public Class SaveListManager

#Region " Members "
  ''' <summary>
  ''' Source of the cache accessor, the well-known editor ids, the multiplayer and reminder
  ''' managers, the view models and the database URL used throughout.
  ''' </summary>
  Private ReadOnly m_objSpec As Specification
  ''' <summary>
  ''' The save queue. AddToSaveList places items that do not listen to property changes directly
  ''' after the existing run of such items, and appends items that do listen at the end.
  ''' </summary>
  Private ReadOnly m_objSaveList As List(Of SaveListItem) = New List(Of SaveListItem)
  ''' <summary>
  ''' Items written during the current save. WriteToDb reads it to skip a second Create for the same
  ''' key, and CleanUpSaveQueue uses it after a commit to know what to remove from the queue.
  ''' </summary>
  Private ReadOnly m_ProcessedItems As List(Of SaveListItem)
  ''' <summary>
  ''' Shared, so transaction ids increase across every SaveListManager instance rather than per
  ''' specification.
  ''' </summary>
  Private Shared _currentTransactionId As UInt32
  ''' <summary>
  ''' While True, GetNextTransactionId returns the current id without advancing it, so items queued
  ''' in that period share one id.
  ''' </summary>
  Private Shared _isInTransaction As Boolean
  ''' <summary>
  ''' Fed the saved items after each committed save so indexes follow the database.
  ''' </summary>
  Private ReadOnly _indexService As IndexService

#End Region

#Region " ActionTypes enum "

  ''' <summary>
  ''' Underlying values run from Create = 0 to Delete = 3. The aliases share those values, so
  ''' IsInSaveList treats Modify as Update, for example, and the descending Action sort in
  ''' CleanUpSaveQueue handles Delete first and Create last.
  ''' </summary>
  Public Enum ActionTypes
    Create
    Update
    SoftDelete
    Delete
    ' Other parts' names: a plain remove is a soft delete; removing all parent links deletes them.
    Modify = Update : Removed = SoftDelete : Removed_AllParentSystemLinks = Delete
  End Enum

#End Region

#Region " TransactionState enum "
  ''' <summary>
  ''' Set as e.Result by the DoWork handlers. Busy means SQLite reported the database as busy, so
  ''' the caller can try the save again; Failed has already been logged.
  ''' </summary>
  Public Enum TransactionState
    Busy
    Success
    Failed
  End Enum
#End Region

#Region " Constructors "

  ''' <summary>
  ''' The queue itself is built by its field initialiser; the processed list and index service are
  ''' created here, one per manager.
  ''' </summary>
  Public Sub New(objSpec As Specification)
    m_objSpec = objSpec
    m_ProcessedItems = New List(Of SaveListItem)
    _indexService = New IndexService()
  End Sub

#End Region

#Region " Add/Remove Objects "

  ''' <summary>
  ''' Determine if any items in the save list
  ''' </summary>
  ''' <returns></returns>
  Public Function HasSaveItems() As Boolean
    ' True even when every queued item is excluded or belongs to no editor.
    Return m_objSaveList.Any
  End Function

  ''' <summary>
  ''' Items whose EditorIDs is Nothing are skipped instead of throwing.
  ''' </summary>
  Public Function HasSaveItems(editorId As Guid) As Boolean
    Return m_objSaveList.Any(Function(x) x.EditorIDs IsNot Nothing AndAlso x.EditorIDs.Contains(editorId))
  End Function

  ''' <summary>
  ''' Compares exact runtime types, so an item whose type derives from itemType does not match.
  ''' </summary>
  Public Function HasSaveItemsOfType(itemType As Type)
    Return m_objSaveList.Any(Function(sli) sli.Item.GetType() = itemType)
  End Function

  Public Function HasSaveItemsOfTypeInEditor(itemType As Type, editorID As Guid)
    Return m_objSaveList.Any(Function(x) x.EditorIDs IsNot Nothing AndAlso x.EditorIDs.Contains(editorID) AndAlso x.Item.GetType() = itemType)
  End Function

  ''' <summary>
  ''' Determine if an object is contained in the queue
  ''' </summary>
  ''' <param name="objectToTest"></param>
  ''' <returns></returns>
  Public Function IsInSaveList(ByVal objectToTest As QUAVOVEXSpecObject) As Boolean
    ' Matches on EntityKey only, so an item queued for any action counts.
    Return m_objSaveList.Where(Function(i) i.Item.EntityKey = objectToTest.EntityKey).Any
  End Function

  ''' <summary>
  ''' Determine if an object is contained in the queue
  ''' for a particular action
  ''' </summary>
  ''' <param name="objectToTest"></param>
  ''' <param name="action"></param>
  ''' <returns></returns>
  Public Function IsInSaveList(ByVal objectToTest As QUAVOVEXSpecObject, ByVal action As ActionTypes) As Boolean
    ' Key plus action. AddToSaveList uses this to ignore repeats, so one object can be queued once
    ' per action, e.g. key 7 as both Update and Delete gives two items.
    Return m_objSaveList.Where(Function(i) i.Item.EntityKey = objectToTest.EntityKey AndAlso i.Action = action).ToList.Any
  End Function

  Public Function GetEditorSaveItems(ByVal editorId As Guid) As List(Of SaveListItem)
    ' Leaves out items whose object is flagged IsExcluded, unlike HasSaveItems(editorId).
    Return m_objSaveList.Where(Function(x) x.EditorIDs IsNot Nothing AndAlso x.EditorIDs.Contains(editorId) AndAlso Not x.Item.IsExcluded).ToList
  End Function

  Public Function GetAllEditorIdsFromSaveList() As List(Of Guid)
    ' Distinct, so an editor tagged on several items is listed once.
    Return m_objSaveList.SelectMany(Function(f) f.EditorIDs).Distinct.ToList
  End Function

  Public Sub AddToSaveList(ByVal objectToQueue As QUAVOVEXSpecObject, ByVal action As ActionTypes, ByVal savelistItemType As SaveListItemType)
    ' Queues the item with an empty editor list, so SaveEditor never selects it and only SaveAll
    ' writes it.
    AddToSaveList(objectToQueue, action, GetNextTransactionId, New List(Of Guid), savelistItemType)
  End Sub
  Public Sub AddToSaveList(ByVal objectToQueue As QUAVOVEXSpecObject, ByVal action As ActionTypes, ByVal editorIDs As List(Of Guid), ByVal savelistItemType As SaveListItemType)
    AddToSaveList(objectToQueue, action, GetNextTransactionId, editorIDs, savelistItemType)
  End Sub

  ''' <summary>
  ''' The public overloads funnel here after drawing a transaction id.
  ''' </summary>
  Private Sub AddToSaveList(ByVal objectToQueue As QUAVOVEXSpecObject, ByVal action As ActionTypes, ByVal transactionId As UInt32, ByVal editorIDs As List(Of Guid), ByVal saveListItemType As SaveListItemType)
    ' A repeat of key and action is dropped silently, and the editor ids passed with it are not
    ' merged into the existing item.
    If Not IsInSaveList(objectToQueue, action) Then
      Dim saveItem As New SaveListItem(objectToQueue, action, transactionId, editorIDs, saveListItemType)
      ' If the saveItem listens to the IsDirty property let us insert it at the end of the saveListItems
      If saveItem.ListensToPropertyChanged Then
        m_objSaveList.Add(saveItem)
      Else

        ' If the item should not listen to the IsDirty property let's add it to the top of the saveList
        Dim lastSaveListIndex = m_objSaveList.FindLastIndex(Function(sli) Not sli.ListensToPropertyChanged)

        ' Example: with the queue [N, N, L, L], where N does not listen, FindLastIndex gives 1 and
        ' the new item goes in at 2. An empty queue, or one holding only listening items, gives -1
        ' and so position 0.
        Dim insertAtIndex = If(lastSaveListIndex = -1, 0, lastSaveListIndex + 1)

        m_objSaveList.Insert(insertAtIndex, saveItem)

      End If

      ' Only editor items start the save reminder; the queue is non-empty now, so StartReminder's
      ' check passes.
      If saveListItemType = SaveListItemType.Editor Then
        StartReminder()
      End If

      ' Minimize runs after the insert for this key, so whatever it does to the queue takes in the
      ' new item.
      SaveListMinimizer.Minimize(m_objSaveList, saveItem.Item.EntityKey)
    End If
  End Sub

  ''' <summary>
  ''' BackgroundWorker DoWork handler. e.Argument must hold the listener, editor id and editor name
  ''' at positions 0 to 2. Exceptions are not rethrown but turned into a TransactionState; a busy
  ''' database is not logged.
  ''' </summary>
  Sub SaveEditorAsync(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Try
      Dim listener As ICacheProgress = e.Argument(0)
      Dim editorID As Guid = e.Argument(1)
      Dim editorName As String = e.Argument(2)
      SaveEditor(listener, editorID, editorName)
      e.Result = TransactionState.Success
    Catch ex As SQLiteException
      If ex.ResultCode = SQLiteErrorCode.Busy Then
        e.Result = TransactionState.Busy
      Else
        ' Only the stack trace is logged here, not the exception message.
        WriteLogEntry(enumItemSeverity.Error, String.Format("Fatal error occurred during Save Editor - {0}", ex.StackTrace))
        e.Result = TransactionState.Failed
      End If
    Catch ex As Exception
      WriteLogEntry(enumItemSeverity.Error, String.Format("Fatal error occurred during Save Editor - {0}", ex.StackTrace))
      e.Result = TransactionState.Failed
    End Try
  End Sub

  ''' <summary>
  ''' Save a specific editor to the database.
  ''' </summary>
  ''' <param name="listener">Listener implementing the ICacheProgress interface</param>
  ''' <param name="editorId">The editor Id of the editor to save</param>
  ''' <remarks>Reads and executes the save queue</remarks>
  Sub SaveEditor(ByVal listener As ICacheProgress, ByVal editorId As Guid, ByVal editorName As String)

    'Get the editor id and all of the save list items that match that editor.
    Dim editorIds As List(Of Guid) = {editorId}.ToList()

    ' Cleared before the early exits, so a save with nothing to do still leaves the processed list
    ' empty.
    m_ProcessedItems.Clear()

    'Bail out early if there is nothing to save.
    If m_objSaveList.Count = 0 Then
      Exit Sub
    End If

    ' Only Editor items tagged with this editor are taken; structural items wait for
    ' SaveStructure.
    Dim saveListItems = m_objSaveList.Where(Function(sli) sli.SaveItemType = SaveListItemType.Editor AndAlso sli.EditorIDs.Contains(editorId)).ToList()
    If saveListItems.Count = 0 Then
      Exit Sub
    End If

    ' Reports 10% with a heading before any writes. The three built-in editors get fixed wording,
    ' any other editor uses the name passed in, and Save then reports from 10 to 90.
    Select Case editorId
      Case m_objSpec.JobDetailsEditorId
        If listener IsNot Nothing Then
          listener.Worker.ReportProgress(10, New String() {"Saving General job details", String.Empty})
        End If
      Case m_objSpec.DocumentsEditorId
        If listener IsNot Nothing Then
          listener.Worker.ReportProgress(10, New String() {"Saving Documents", String.Empty})
        End If
      Case m_objSpec.SpaceEditorId
        If listener IsNot Nothing Then
          listener.Worker.ReportProgress(10, New String() {"Saving Spaces", String.Empty})
        End If
      Case Else
        If listener IsNot Nothing Then
          listener.Worker.ReportProgress(10, New String() {String.Format("Saving {0}", editorName), String.Empty})
        End If
    End Select

    ' Must run before AppendEntitiesToRemove, which reads EntityParentSystemLinkInfo records from
    ' the cache to decide what to remove.
    m_objSpec.CacheAccessor.PrimeEntityParentSystemAndEntityParentKeywordLinks()

    ' When removals were started, the selection is rebuilt from the live queue so the save sees
    ' the queue as it stands after them.
    If AppendEntitiesToRemove(saveListItems, editorIds) Then
      saveListItems = m_objSaveList.Where(Function(sli) sli.SaveItemType = SaveListItemType.Editor AndAlso sli.EditorIDs.Contains(editorId)).ToList()
    End If

    Save(listener, saveListItems, editorIds, SaveListItemType.Editor)
  End Sub

  ''' <summary>
  ''' Same pattern as SaveEditorAsync, but e.Argument is the listener itself.
  ''' </summary>
  Sub SaveAllAsync(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Try
      Dim listener As ICacheProgress = e.Argument
      SaveAll(listener)
      e.Result = TransactionState.Success
    Catch ex As SQLiteException
      If ex.ResultCode = SQLiteErrorCode.Busy Then
        e.Result = TransactionState.Busy
      Else
        WriteLogEntry(enumItemSeverity.Error, String.Format("Fatal error occurred during save all - {0}", ex.StackTrace))
        e.Result = TransactionState.Failed
      End If
    Catch ex As Exception
      WriteLogEntry(enumItemSeverity.Error, String.Format("Fatal error occurred during save all - {0}", ex.StackTrace))
      e.Result = TransactionState.Failed
    End Try
  End Sub
  ''' <summary>
  ''' Save all editor's content to the database.
  ''' </summary>
  ''' <param name="listener">Listener implementing the ICacheProgress interface</param>
  ''' <remarks>Reads and executes the save queue</remarks>
  Sub SaveAll(Optional ByVal listener As ICacheProgress = Nothing)
    Dim editorIds As List(Of Guid) = {Guid.Empty}.ToList()

    m_ProcessedItems.Clear()

    'Bail out early if there is nothing to save.
    If m_objSaveList.Count = 0 Then
      Exit Sub
    End If

    If listener IsNot Nothing Then
      listener.Worker.ReportProgress(10, New String() {"Saving all unsaved changes...", "Saving..."})
    End If
    m_objSpec.CacheAccessor.PrimeEntityParentSystemAndEntityParentKeywordLinks()

    ' The return value is not needed here, because Save receives m_objSaveList itself and so sees
    ' any change to the queue.
    AppendEntitiesToRemove(m_objSaveList)

    ' With isSaveAll set, Save reuses the whole queue after type clean-up and reports the 90% and
    ' 99% finalising steps. Structural items still in the queue are written too, since nothing
    ' filters them out.
    Save(listener, m_objSaveList, Nothing, SaveListItemType.Editor, True)
  End Sub

  ''' <summary>
  ''' Commits the cache before the empty checks. On a busy SQLite error the method calls itself
  ''' again, repeating the cache Commit and the whole selection; other errors propagate to the
  ''' caller.
  ''' </summary>
  Sub SaveStructure()
    Try
      m_ProcessedItems.Clear()
      m_objSpec.CacheAccessor.Commit()
      'Bail out early if there is nothing to save.
      If m_objSaveList.Count = 0 Then
        Exit Sub
      End If

      ' Only Structural items are saved, with no progress listener and no editor ids.
      Dim structureSaveItems = m_objSaveList.Where(Function(sli) sli.SaveItemType = SaveListItemType.Structural).ToList

      If structureSaveItems.Count = 0 Then
        Exit Sub
      End If

      Save(Nothing, structureSaveItems, Nothing, SaveListItemType.Structural)
    Catch ex As SQLiteException
      If ex.ResultCode = SQLiteErrorCode.Busy Then
        SaveStructure()
      Else
        Throw
      End If
    Catch ex As Exception
      Throw ex
    End Try
  End Sub


  ''' <summary>
  ''' Builds progress titles. The four built-in editors get fixed names; any other id is looked up
  ''' first as an Entity, then a Schedule, then a ClassificationItem, and falls back to an empty
  ''' string. Callers pass distinct ids, so Add never sees a duplicate key.
  ''' </summary>
  Private Function GetEditorNames(editorIDs As List(Of Guid)) As Dictionary(Of Guid, String)
    Dim editors As New Dictionary(Of Guid, String)

    For Each editorID In editorIDs
      If m_objSpec.JobDetailsEditorId = editorID Then
        editors.Add(editorID, "Job Details")
      ElseIf m_objSpec.DocumentsEditorId = editorID Then
        editors.Add(editorID, "Documents")
      ElseIf m_objSpec.SpaceEditorId = editorID Then
        editors.Add(editorID, "Spaces")
      ElseIf m_objSpec.ScopeEditorID = editorID Then
        editors.Add(editorID, "Outline Specification")
      Else
        Dim primaryEntity = m_objSpec.CacheAccessor.Read(Of Entity).FirstOrDefault(Function(e) e.EntityID = editorID)

        If primaryEntity IsNot Nothing Then
          editors.Add(editorID, String.Format("{0} {1}", primaryEntity.FormatedNotation, primaryEntity.ClauseTitleFull))
        Else

          Dim schedule = m_objSpec.CacheAccessor.Read(Of Schedule).FirstOrDefault(Function(s) s.ScheduleID = editorID)

          If schedule IsNot Nothing Then
            editors.Add(editorID, String.Format("{0} {1}", schedule.CAWSNotation, schedule.Title))
          Else
            Dim classification = m_objSpec.CacheAccessor.Read(Of ClassificationItem).FirstOrDefault(Function(ci) ci.ClassificationItemID = editorID)

            If classification IsNot Nothing Then
              editors.Add(editorID, String.Format("{0} {1}", classification.FormatedNotation, classification.Title))
            Else
              ' An empty title makes ReportSaveProgress fall back to its generic wording.
              editors.Add(editorID, String.Empty)
            End If
          End If
        End If

      End If
    Next

    Return editors
  End Function
  ''' <summary>
  ''' Save the content of the savelist(save queue) to the database
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub Save(listener As ICacheProgress, ByVal saveItems As List(Of SaveListItem), Optional ByVal editorIds As List(Of Guid) = Nothing, Optional ByVal saveType As SaveListItemType = SaveListItemType.Editor, Optional ByVal isSaveAll As Boolean = False)

    ' Track which editor's group the loop is in, so progress can say "n of m" editors.
    Dim currentEditorId As Guid = Guid.Empty
    Dim currentEditorTitle As String = String.Empty
    Dim editorSequence As Integer = 0
    Dim isRolledBack As Boolean = False

    ' Groups by each item's first editor id, and items with no editor form one Guid.Empty group.
    ' Example: first ids A, A, B and none give 3.
    Dim numEditors = saveItems.Select(Function(sli) sli.EditorIDs.FirstOrDefault).Distinct.Count
    ' Names cover every editor id on the items, not only the first, so any id met later has a
    ' title.
    Dim editorNamesById = GetEditorNames(saveItems.SelectMany(Function(sli) sli.EditorIDs).Distinct.ToList)

    Using conn As SQLiteConnection = ConnectionFactory.GetIDBConnection(m_objSpec.URL)
      Try
        conn.Open()
        ' The busy timeout comes from the app settings and is read on every save.
        conn.DefaultTimeout = CInt(ConfigurationManager.AppSettings("DefaultSQLiteDBTimeout"))

        ' check if there are any deleted entities, if show hide suffix of entities with the same notation and title

        Using trans = conn.BeginTransaction()

          Try

            ' Type clean-up is skipped for the office master editor. When it changed anything, the
            ' selection is rebuilt from the live queue by save type; an editor save then takes
            ' Editor items tagged with any of the given editor ids.
            If Not m_objSpec.IsOfficeMasterEditor AndAlso CleanUpTypes(conn, saveItems, editorIds, saveType) Then

              If saveType = SaveListItemType.Structural Then
                saveItems = m_objSaveList.Where(Function(sli) sli.SaveItemType = SaveListItemType.Structural).ToList
              ElseIf isSaveAll Then
                saveItems = m_objSaveList
              ElseIf editorIds IsNot Nothing Then
                ' When editorIds is Nothing on a non-structural, non-save-all call, the original
                ' selection is kept.
                saveItems = m_objSaveList.Where(Function(sli) sli.SaveItemType = SaveListItemType.Editor AndAlso sli.EditorIDs.Intersect(editorIds).Any).ToList
              End If

            End If

            ' Sorting by first editor id keeps each editor's items together for progress. OrderBy
            ' is stable, so queue order, with non-listening items first, is kept inside each
            ' editor.
            Dim orderedItems = saveItems.OrderBy(Function(sli) sli.EditorIDs.FirstOrDefault).ToList()

            ' One command, bound to the open transaction, is shared by every write.
            Using cmd As SQLiteCommand = ConnectionFactory.GetIDBCommand(m_objSpec.URL, String.Empty, conn, trans)

              For Each item In orderedItems
                ' The item is added to the processed list only after its write, so WriteToDb's
                ' check sees earlier items only.
                WriteToDb(item, conn, trans, cmd)
                m_ProcessedItems.Add(item)

                ' editorSequence rises each time the first editor id changes. Because items are
                ' sorted, each editor is counted once and the count ends at numEditors, e.g. A, A,
                ' B gives 1, 1, 2 of 2.
                If editorSequence = 0 OrElse Not currentEditorId = item.EditorIDs.FirstOrDefault Then
                  currentEditorId = item.EditorIDs.FirstOrDefault

                  If editorNamesById.ContainsKey(currentEditorId) Then
                    currentEditorTitle = editorNamesById(currentEditorId)
                  End If

                  editorSequence += 1
                End If
                ' IndexOf + 1 is the 1-based position of the item in the ordered list.
                ReportSaveProgress(listener, orderedItems.IndexOf(item) + 1, orderedItems.Count, editorSequence, numEditors, currentEditorTitle)

                If listener IsNot Nothing Then
                  If listener.Worker.CancellationPending Then
                    ' Stopping here leaves the loop early; the cancel check below then rolls
                    ' everything back.
                    Exit For
                  End If
                End If
              Next

            End Using


            ' Once all writes are done without a cancel, cancelling is turned off so the commit
            ' cannot be cut short.
            If listener IsNot Nothing AndAlso Not listener.Worker.CancellationPending Then
              listener.SetCancelEnabled(False)

              If listener IsNot Nothing AndAlso isSaveAll Then
                listener.Worker.ReportProgress(90, New String() {"Saving all unsaved changes...", "Finalising..."})
              End If
            End If

            ' Cancellation is checked again after the loop. A rollback leaves the database and the
            ' queue as they were, and isRolledBack skips the post-save steps.
            If listener IsNot Nothing AndAlso listener.Worker.CancellationPending Then
              trans.Rollback()
              isRolledBack = True
            Else
              trans.Commit()

              If listener IsNot Nothing AndAlso isSaveAll Then
                listener.Worker.ReportProgress(99, New String() {"Saving all unsaved changes...", "Finalising..."})
              End If
            End If
          Catch ex As Exception
            ' Any error during type clean-up or the writes rolls back the transaction. The outer
            ' handler closes the connection and rethrows, so the queue keeps every item.
            trans.Rollback()
            Throw ex
          End Try
        End Using

        conn.Close()

        ' Runs only after a commit. Indexes and action items are handled while the items are still
        ' queued, because for SaveAll saveItems is the queue itself and CleanUpSaveQueue empties
        ' it. False skips the check-in that discards do.
        If Not isRolledBack Then
          UpdateIndexes(saveItems)
          CleanUpBinaryFile(saveItems, False)
          CleanUpSaveQueue()
        End If
      Catch ex As Exception
        If conn IsNot Nothing Then
          conn.Close()
        End If
        Throw ex
      End Try
    End Using

  End Sub

  Private Sub UpdateIndexes(saveListItems As List(Of SaveListItem))
    _indexService.UpdateIndex(saveListItems)
  End Sub

  ''' <summary>
  ''' A repository is chosen by the item's EntityType and disposed after each write. Update and
  ''' SoftDelete both go through repository.Update, so only Delete removes rows.
  ''' </summary>
  Private Sub WriteToDb(ByVal saveQueueItem As SaveListItem, dbConnection As IDbConnection, dbTransaction As IDbTransaction, dbCommand As IDbCommand)
    Using repository = clsRepositoryFactory.GetRespositoryForObject(saveQueueItem.Item.EntityType, m_objSpec, dbConnection)
      Select Case saveQueueItem.Action
        Case ActionTypes.Create
          'Dont Add if already saved
          If Not m_ProcessedItems.Where(Function(x) x.Item.EntityKey = saveQueueItem.Item.EntityKey AndAlso x.Action = ActionTypes.Create).Any Then
            repository.Add(saveQueueItem.Item, dbTransaction, dbCommand)
          End If
        Case ActionTypes.Delete
          repository.Delete(saveQueueItem.Item, dbTransaction, dbCommand)
        Case ActionTypes.Update, ActionTypes.SoftDelete
          repository.Update(saveQueueItem.Item, dbTransaction, dbCommand)
      End Select
    End Using
  End Sub

  ''' <summary>
  ''' Maps the item position onto 10–90%: progress = index / total * 80, plus 10. Example: item 3 of
  ''' 12 gives 20, so 30 is reported. totalItems is at least 1 because this is only called from
  ''' inside the loop.
  ''' </summary>
  Private Sub ReportSaveProgress(listener As ICacheProgress, index As Integer, totalItems As Integer, editorIndex As Integer, editorCount As Integer, editorTitle As String)
    If listener IsNot Nothing AndAlso Not listener.Worker.CancellationPending Then
      Dim progress = CDbl(index) / CDbl(totalItems) * 80.0
      Dim progressMessage As String = String.Empty

      ' A single-item save shows no second line of text.
      If totalItems > 1 Then
        If String.IsNullOrEmpty(editorTitle) Then
          progressMessage = String.Format("Saving: {0} of {1}", editorIndex, editorCount)
        Else
          progressMessage = String.Format("Saving: {0} of {1} ({2})", editorIndex, editorCount, editorTitle)
        End If

      End If

      ' The editor's title, when known, replaces this generic heading.
      Dim userStateMessage = "Saving all unsaved changes..."

      If Not String.IsNullOrEmpty(editorTitle) Then
        userStateMessage = String.Format("Saving {0}", editorTitle)
      End If

      listener.Worker.ReportProgress(CInt(10 + progress), New String() {userStateMessage, progressMessage})
    End If
  End Sub
  ''' <summary>
  ''' After a commit, removes each processed item from the queue, marks created items as persisted,
  ''' and either cleans an item or, if it is provisional, evicts it from the cache. It then resets
  ''' view-model dirty flags and stops the reminder if the queue is empty.
  ''' </summary>
  Private Sub CleanUpSaveQueue()
    If m_ProcessedItems.Any Then
      ' The removal process have to do a bottom up removal meaning system followed by entities then keywords

      Dim entKeys = m_ProcessedItems.Where(Function(savedItems) TypeOf (savedItems.Item) Is Entity).Select(Function(savedItems) New With {.savedItems = savedItems, .entity = DirectCast(savedItems.Item, Entity)}).Where(Function(a) a.entity.HasScheduleLinks).Select(Function(a) a.entity.EntityKey).ToList()

      ' Each Boolean key sorts False before True. Items whose entity has schedule links come last,
      ' SystemEntity items after the rest, Entity items after non-entities, and within each group
      ' higher Action values first: Delete, SoftDelete, Update, then Create.
      Dim sortedProcessItems = m_ProcessedItems.OrderBy(Function(f) entKeys.Contains(f.Item.EntityKey)).
                                 ThenBy(Function(f) TypeOf (f.Item) Is SystemEntity).
                                 ThenBy(Function(f) TypeOf (f.Item) Is Entity).
                                 ThenByDescending(Function(f) f.Action).ToList
      For Each saveListItem In sortedProcessItems
        Dim savedItem = saveListItem.Item

        If saveListItem.Action = ActionTypes.Create Then
          ' Setting IsPersisted only after a commit matters to Discard and DiscardAll, which evict
          ' only items that were never persisted.
          savedItem.IsPersisted = True
        End If

        ' Removes the first queue entry equal to this item.
        m_objSaveList.Remove(saveListItem)

        ' Provisional items are dropped from the cache instead of being marked clean.
        If Not savedItem.IsProvisional Then
          savedItem.Clean()
        Else
          m_objSpec.CacheAccessor.Remove(savedItem.EntityType, savedItem.EntityKey)
        End If

        ' If it's a document we clean the DrawingAndDocumentViewModel
        ' (its dirty status is used by the specification validation process)
        If TypeOf (savedItem) Is DrawingAndDocument Then
          m_objSpec.DrawingsAndDocumentsViewModel.Clean()
        ElseIf TypeOf (savedItem) Is Space Then
          ' Spaces are a bit special, see note in the clean method of the SpacesViewModel
          m_objSpec.SpacesViewModel.Clean()
        End If
      Next

      ' reset the outline spec dirty flag
      m_objSpec.OutlineSpecViewModel.SetNotDirty()

      ' Stop progress reminder if all content has been saved.
      StopReminder()
    End If
  End Sub

  ''' <summary>
  ''' Gathers the EntityIDs of entity items and the child entity ids of keyword-link items and
  ''' unions them, which removes duplicates, for action-item clean-up. When discarding, the default,
  ''' it also checks in every entity queued for Create; Save passes False.
  ''' </summary>
  Private Sub CleanUpBinaryFile(ByVal saveListItems As List(Of SaveListItem), Optional isDiscarding As Boolean = True)
    ' Determine set of ids which no longer have entity or keyword items and cleanup binariy file
    ' delete items in action table which if referenced no where else
    Dim entityListItem = saveListItems.Where(Function(savedItems) TypeOf (savedItems.Item) Is Entity).Select(Function(savedItems) DirectCast(savedItems.Item, Entity).EntityID)

    Dim entityIds = entityListItem.ToList

    Dim keywordLinkItem = saveListItems.Where(Function(savedItems) TypeOf (savedItems.Item) Is KeywordLinkInfo).Select(Function(savedItems) DirectCast(savedItems.Item, KeywordLinkInfo).ChildEntityID)

    Dim keywordLinkIds = keywordLinkItem.ToList

    Dim orphanedLinks As List(Of Guid) = entityIds.Union(keywordLinkIds).ToList

    m_objSpec.MultiplayerManager.CleanUpActionItems(orphanedLinks)

    If isDiscarding Then
      Dim checkinItems = saveListItems.Where(Function(x) TypeOf x.Item Is Entity AndAlso x.Action = ActionTypes.Create).Select(Function(x) DirectCast(x.Item, Entity)).Cast(Of Entity).Select(Function(x) m_objSpec.MultiplayerManager.CreateCheckoutItem(x.EntityID, String.Empty)).ToList
      m_objSpec.MultiplayerManager.DoCheckin(checkinItems, False)
    End If
  End Sub

  ''' <summary>
  ''' Clears IsDirty on dirty cached systems whose EntityID is not an editor id on any queued item,
  ''' then signals the reminder if the queue is now empty.
  ''' </summary>
  Private Sub CleanDiscardedEditors()
    Dim dirtySystems As IEnumerable(Of SystemEntity) = m_objSpec.CacheAccessor.ReadDirtyItems(Of SystemEntity).Where(Function(systems) Not Me.HasSaveItems(systems.EntityID))
    For Each systemEntity As SystemEntity In dirtySystems
      systemEntity.IsDirty = False
    Next

    StopReminder()
  End Sub

#End Region

#Region " Type Clean Up "

  'objectToQueue Create: Get all entityIDs with that notation count
  ' Create case: if > 1 then Prime and GetEntityIDWithSeondLastValue and WriteToDB and show suffix
  ' if = 1 write to DB
  'objectToQueue Delete: Get all entityIDs with that notation count 
  ' if > 1  set suffix 
  ' if = 1 and the deleted object is the only one don not show the suffix
  Private Function CleanUpTypes(conn As IDbConnection, saveListItems As List(Of SaveListItem), Optional editorIds As List(Of Guid) = Nothing, Optional saveType As SaveListItemType = SaveListItemType.Editor) As Boolean

    ' Set whenever a suffix was changed; Save then rebuilds its selection.
    Dim typeCleanUpOccurred As Boolean = False

    ' Only Create items whose EntityType is exactly Entity; Preliminary entities are skipped in
    ' the loop below.
    Dim createdEntities = saveListItems.Where(Function(x) x.Action = ActionTypes.Create AndAlso x.Item.EntityType Is GetType(Entity)).Select(Function(x) DirectCast(x.Item, Entity)).ToList

    QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("CleanUpTypes-CreatedEnts", String.Empty)

    For Each createdEntity In createdEntities.Where(Function(ent) ent.Type <> Entity.enumEntityType.Preliminary)
      ' Reads the ids that share this notation through the open connection, inside the save
      ' transaction.
      Dim entSetIds = Entity.GetEntityIdsByNotation(m_objSpec, createdEntity.Notation, conn)

      ' Other entities share the notation, so their suffixes become visible, and the new one's too
      ' if at least one other could be loaded. Example: new X and existing Y with one notation
      ' both show suffixes.
      If entSetIds.Except({createdEntity.EntityID}.ToList).Count >= 1 Then
        Dim removedOtherEntDuringUpdates As Boolean = False

        For Each otherId In entSetIds.Except({createdEntity.EntityID}.ToList)
          ' Looks in the cache first and primes from the database only when the entity is not
          ' cached.
          Dim otherEnt = Entity.GetEntityByID(m_objSpec, otherId)

          QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("PrimeEntityForTypeCleanUp", String.Empty)

          If otherEnt Is Nothing Then
            otherEnt = m_objSpec.CacheAccessor.PrimeEntityForTypeCleanUp(conn, otherId)
          End If

          QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("PrimeEntityForTypeCleanUp", String.Empty)

          If otherEnt IsNot Nothing Then
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create(String.Format("MakeSuffixVisible-{0}", otherEnt.Title), String.Empty)
            Entity.MakeSuffixVisible(otherEnt, saveType, editorIds, False)
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End(String.Format("MakeSuffixVisible-{0}", otherEnt.Title), String.Empty)

            typeCleanUpOccurred = True
            removedOtherEntDuringUpdates = True
          End If
        Next


        If removedOtherEntDuringUpdates Then
          Entity.MakeSuffixVisible(createdEntity, saveType, editorIds, False)
          typeCleanUpOccurred = True
        End If
      ElseIf entSetIds.Count = 1 Then
        createdEntity.ResetSuffix(editorIds, saveType)
        typeCleanUpOccurred = True
      End If
    Next

    QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("CleanUpTypes-CreatedEnts", String.Empty)

    ' Delete and SoftDelete are treated alike.
    Dim deletedEntities = saveListItems.Where(Function(x) (x.Action = ActionTypes.Delete Or x.Action = ActionTypes.SoftDelete) AndAlso x.Item.EntityType Is GetType(Entity)).Select(Function(x) DirectCast(x.Item, Entity)).ToList

    QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("CleanUpTypes-DeletedEnts", String.Empty)

    For Each deletedEntity In deletedEntities.Where(Function(ent) ent.Type <> Entity.enumEntityType.Preliminary)
      Dim entSetIds = Entity.GetEntityIdsByNotation(m_objSpec, deletedEntity.Notation, conn)

      ' if only two ents with same not
      If entSetIds.Except({deletedEntity.EntityID}.ToList).Count = 1 Then
        For Each otherId In entSetIds.Except({deletedEntity.EntityID}.ToList)
          Dim otherEnt = Entity.GetEntityByID(m_objSpec, otherId)

          If otherEnt Is Nothing Then
            otherEnt = m_objSpec.CacheAccessor.PrimeEntityForTypeCleanUp(conn, otherId)
          End If

          If otherEnt IsNot Nothing Then
            otherEnt.ResetSuffix(editorIds, saveType)
            typeCleanUpOccurred = True
          End If
        Next
      End If
    Next

    QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("CleanUpTypes-DeletedEnts", String.Empty)

    Return typeCleanUpOccurred
  End Function

#End Region

#Region " Remove Entities "

  ''' <summary>
  ''' Collects child entities of removed keyword links plus the spec's orphan entities, has the
  ''' multiplayer manager confirm them, and removes with RemoveEntitySpidered each entity that no
  ''' outside editor claims and that has no non-excluded parent-system link. Returns True when any
  ''' removal started.
  ''' </summary>
  Private Function AppendEntitiesToRemove(ByVal saveListItems As List(Of SaveListItem), Optional editorIds As List(Of Guid) = Nothing) As Boolean
    Dim changesMade As Boolean = False

    Dim deletedKeywordLinks = saveListItems.Where(Function(savedItems) TypeOf (savedItems.Item) Is KeywordLinkInfo AndAlso (savedItems.Action = ActionTypes.SoftDelete OrElse savedItems.Action = ActionTypes.Delete)).
              Select(Function(savedItems) New With {.savedItems = savedItems, .keywordLink = DirectCast(savedItems.Item, KeywordLinkInfo)}).
              Where(Function(a) Not a.keywordLink.ChildEntity.Type = 0).Select(Function(a) a.keywordLink.ChildEntityID).Distinct.ToList

    Dim saveOrphans As List(Of Guid) = m_objSpec.CheckForOrphanEntities()

    If saveOrphans.Count > 0 Then
      ' Orphan ids are appended without checking against the link ids already collected.
      deletedKeywordLinks.AddRange(saveOrphans)
    End If

    If deletedKeywordLinks.Count > 0 Then
      Dim confirmResults As List(Of Tuple(Of Guid, Guid)) =
        m_objSpec.MultiplayerManager.ConfirmActionItems(deletedKeywordLinks)

      For Each deletedLinkId In deletedKeywordLinks
        ' Every editor tagged on the selected items. It does not depend on the loop variable.
        Dim editorLinks = saveListItems.SelectMany(Function(f) f.EditorIDs).Distinct.ToList

        ' Going by this use, Item1 of a confirmation is the entity id and Item2 an editor id. A
        ' confirmation pairing this entity with an editor outside the save keeps it, e.g. (id, E2)
        ' with E2 not being saved.
        If confirmResults.Where(Function(result) result.Item1 = deletedLinkId AndAlso Not editorLinks.Contains(result.Item2)).ToList.Count <= 0 AndAlso
          m_objSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo).
            Where(Function(eli) eli.EntityID = deletedLinkId AndAlso Not eli.IsExcluded).ToList.Count <= 0 Then
          Dim entityToRemove As Entity = Entity.GetEntityByID(m_objSpec, deletedLinkId)

          If entityToRemove IsNot Nothing Then
            changesMade = True
            ' The True result makes SaveEditor rebuild its selection; SaveAll ignores it because
            ' it passes the queue itself.
            entityToRemove.RemoveEntitySpidered(editorIds, False, confirmResults, Nothing, 0, 0D, Nothing)
          End If
        End If

      Next

    End If

    Return changesMade

  End Function
#End Region

#Region " Discard "

  ' Discards all saveitems for a specific editor
  Public Sub Discard(ByVal editorId As Guid)
    ' Removes this editor from every item it tags. Items left with no editor and never persisted
    ' are evicted from the cache; all untagged items leave the queue. It then cleans action items
    ' and checks in created entities, resets dirty flags and posts a notification. Errors are
    ' logged and swallowed.
    Try
      If Not m_objSaveList Is Nothing Then
        Dim editorSaveListItems As List(Of SaveListItem) = m_objSaveList.Where(Function(x) x.EditorIDs.Contains(editorId)).ToList()

        For Each lE As SaveListItem In editorSaveListItems
          lE.EditorIDs.Remove(editorId)
        Next

        ' An item still tagged by another editor stays queued and cached.
        Dim sliToRemove As List(Of QUAVOVEXSpecObject) = editorSaveListItems.Where(Function(saveListItem) saveListItem.EditorIDs.Count = 0 AndAlso
                                         Not saveListItem.Item.IsPersisted).Select(Function(saveListItem) saveListItem.Item).ToList()

        m_objSpec.CacheAccessor.RemoveMany(sliToRemove)

        m_objSaveList.RemoveAll(Function(x) x.EditorIDs.Count = 0 AndAlso editorSaveListItems.Contains(x))

        ' Gets every item that carried the editor, including those still queued for other editors.
        CleanUpBinaryFile(editorSaveListItems)
        CleanDiscardedEditors()

        If m_objSpec IsNot Nothing AndAlso m_objSpec.JobDetails IsNot Nothing Then
          m_objSpec.JobDetails.Clean()
        End If

        ' reset the outline spec dirty flag
        m_objSpec.OutlineSpecViewModel.SetNotDirty()

        Dim parameters As New System.Collections.Hashtable()
        parameters.Add("EditorId", editorId)

        If m_objSpec IsNot Nothing Then
          parameters.Add("Specification", m_objSpec)
        End If

        ' Posted last, after the queue and cache are cleaned, with the queue as sender.
        NotificationCentre.DefaultCentre.PostNotification("SystemEditor.Discard", m_objSaveList, parameters)
      End If

    Catch ex As Exception
      WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error discarding editor: {0}", ex.ToString))
    End Try
  End Sub

  ' Discards save item (entities and keywordLinks) for a specific editor and a specific key
  Public Sub Discard(ByVal editorId As Guid, ByVal key As Integer)
    ' Selects every item with the key whatever its editors, removes the editor from each, and
    ' drops those left with none. Clean-up runs only when an entity item was among them.
    If Not m_objSaveList Is Nothing Then
      Dim editorSaveListItems As List(Of SaveListItem) = m_objSaveList.Where(Function(sli) sli.Item.EntityKey = key).ToList()

      For Each lE As SaveListItem In editorSaveListItems
        lE.EditorIDs.Remove(editorId)
      Next

      m_objSaveList.RemoveAll(Function(x) x.EditorIDs.Count = 0 AndAlso editorSaveListItems.Contains(x))

      If editorSaveListItems.Any(Function(sli) TypeOf sli.Item Is Entity) Then
        CleanUpBinaryFile(editorSaveListItems)
        CleanDiscardedEditors()
      End If
    End If
  End Sub

  ' Discards all save items (entities and keywordLinks)  for a specific key (for all editors)
  Public Sub Discard(ByVal key As Integer)
    ' Drops every item for the key from all editors, with no cache eviction; action items are
    ' still cleaned up and created entities checked in.
    If Not m_objSaveList Is Nothing Then
      Dim editorSaveListItems As List(Of SaveListItem) = m_objSaveList.Where(Function(sli) sli.Item.EntityKey = key).ToList()

      For Each sli As SaveListItem In editorSaveListItems
        m_objSaveList.Remove(sli)
      Next

      CleanUpBinaryFile(editorSaveListItems)
      CleanDiscardedEditors()
    End If
  End Sub

  ' Discard save items (entities and keywordLinks) for a specific editor and a list of keys
  Public Sub DiscardMany(ByVal editorId As Guid, ByVal keys As List(Of Integer))
    ' Works like Discard(editorId, key) over several keys, but always runs the clean-up.
    If Not m_objSaveList Is Nothing Then
      Dim editorSaveListItems As List(Of SaveListItem) =
        m_objSaveList.Where(Function(sli) keys.Contains(sli.Item.EntityKey)).ToList

      For Each sli As SaveListItem In editorSaveListItems
        sli.EditorIDs.Remove(editorId)
      Next

      m_objSaveList.RemoveAll(Function(x) x.EditorIDs.Count = 0 AndAlso editorSaveListItems.Contains(x))
      CleanUpBinaryFile(editorSaveListItems)
      CleanDiscardedEditors()
    End If
  End Sub

  ' Discard save items (entities and keywordLinks) for a list of keys (for all editors)
  Public Sub DiscardMany(ByVal keys As List(Of Integer))
    ' Works like Discard(key) over several keys.
    If Not m_objSaveList Is Nothing Then
      Dim editorSaveListItems As List(Of SaveListItem) =
        m_objSaveList.Where(Function(sli) keys.Contains(sli.Item.EntityKey)).ToList

      For Each sli As SaveListItem In editorSaveListItems
        m_objSaveList.Remove(sli)
      Next

      CleanUpBinaryFile(editorSaveListItems)
      CleanDiscardedEditors()
    End If
  End Sub

  ' Discards all save items (entities and keywordLinks) for a all editors
  Public Sub DiscardAll()
    ' Evicts never-persisted items from the cache and cleans action items before clearing the
    ' queue, since CleanUpBinaryFile reads it. Errors are logged and swallowed.
    Try
      Dim sliToRemove As List(Of QUAVOVEXSpecObject) = m_objSaveList.Where(Function(sli) sli.Item.IsPersisted = False).Select(Function(sli) sli.Item).ToList()

      m_objSpec.CacheAccessor.RemoveMany(sliToRemove)

      CleanUpBinaryFile(m_objSaveList)

      m_objSaveList.Clear()
      CleanDiscardedEditors()

      If m_objSpec IsNot Nothing AndAlso m_objSpec.JobDetails IsNot Nothing Then
        m_objSpec.JobDetails.Clean()
      End If
    Catch ex As Exception
      WriteLogEntry(Logging.enumItemSeverity.Error, String.Format("Error discarding all from save list: {0}", ex.ToString))
    End Try
  End Sub

#End Region

#Region "Reorder"

  ''' <summary>
  ''' Adds another editor to every item already tagged with an existing editor, so both editors save
  ''' or discard those items.
  ''' </summary>
  Sub AddEditorIdToExistingSaveListItems(ByVal existingEditorId As Guid, ByVal newEditorId As Guid)
    Dim matchingItems As List(Of SaveListItem) = m_objSaveList.Where(Function(s) s.EditorIDs.Contains(existingEditorId)).Select(Function(items) items).ToList()
    AddEditorIdToExistingSaveListItems(matchingItems, newEditorId)
  End Sub

  Sub AddEditorIdToExistingSaveListItems(ByVal existingEditorId As Guid, ByVal newEditorIds As List(Of Guid))
    Dim matchingItems As List(Of SaveListItem) = m_objSaveList.Where(Function(s) s.EditorIDs.Contains(existingEditorId)).Select(Function(items) items).ToList()
    AddEditorIdToExistingSaveListItems(matchingItems, newEditorIds)
  End Sub

  ''' <summary>
  ''' Same, but selects items by entity key instead of by editor.
  ''' </summary>
  Sub AddEditorIdToExistingSaveListItems(ByVal key As Integer, ByVal newEditorId As Guid)
    Dim matchingItems As List(Of SaveListItem) = m_objSaveList.Where(Function(s) s.Item.EntityKey = key).Select(Function(items) items).ToList()
    AddEditorIdToExistingSaveListItems(matchingItems, newEditorId)
  End Sub

  Sub AddEditorIdToExistingSaveListItems(ByVal key As Integer, ByVal newEditorIds As List(Of Guid))
    Dim matchingItems As List(Of SaveListItem) = m_objSaveList.Where(Function(s) s.Item.EntityKey = key).Select(Function(items) items).ToList()
    AddEditorIdToExistingSaveListItems(matchingItems, newEditorIds)
  End Sub

  ''' <summary>
  ''' The Contains check keeps each editor id once per item.
  ''' </summary>
  Private Sub AddEditorIdToExistingSaveListItems(ByVal saveListItems As IEnumerable(Of SaveListItem), ByVal newEditorId As Guid)
    For Each c As SaveListItem In saveListItems

      If Not c.EditorIDs.Contains(newEditorId) Then
        c.EditorIDs.Add(newEditorId)
      End If

    Next
  End Sub

  Private Sub AddEditorIdToExistingSaveListItems(ByVal saveListItems As IEnumerable(Of SaveListItem), ByVal newEditorIds As List(Of Guid))
    For Each c As SaveListItem In saveListItems

      For Each newEditorId In newEditorIds
        If Not c.EditorIDs.Contains(newEditorId) Then
          c.EditorIDs.Add(newEditorId)
        End If
      Next

    Next
  End Sub

#End Region

#Region " Others "
  ''' <summary>If the action is possible try and find it in the list 
  ''' If the item is in the list then remove it 
  ''' if it not in the list then nothing needs to be done </summary>
  ''' <param name="key">Key of the Specification Object</param>
  ''' <remarks> Important remember to make sure the correct object Delete or UnDisuss the object</remarks>
  <Obsolete("Do we use this anymore?")>
    Private Function RemoveFromSaveList(key As Integer) As Boolean
      ' Removes only the first item with the key, even when several actions are queued for it.
      Dim result As SaveListItem = m_objSaveList.FirstOrDefault(Function(s) s.Item.EntityKey = key)

      If result IsNot Nothing Then
        m_objSaveList.Remove(result)
        Return True
      Else
        Return False
      End If
  End Function

  ''' <summary>
  ''' Shared counter: each call outside a transaction advances and returns the id; inside one, it
  ''' repeats the current id.
  ''' </summary>
  Public Shared Function GetNextTransactionId() As UInt32
    If Not _isInTransaction Then
      _currentTransactionId += 1
    End If
    Return _currentTransactionId
  End Function

#End Region

#Region "ProgressReminder"

  ''' <summary>
  ''' Signals "all saved" only when a reminder manager exists and the queue is empty.
  ''' </summary>
  Private Sub StopReminder()
    If m_objSpec.SaveReminderManager IsNot Nothing AndAlso Not HasSaveItems() Then
      m_objSpec.SaveReminderManager.AllChangesSaved(m_objSpec)
    End If
  End Sub

  ''' <summary>
  ''' Signals changes only when a reminder manager exists and the queue holds items.
  ''' </summary>
  Private Sub StartReminder()
    If m_objSpec.SaveReminderManager IsNot Nothing AndAlso HasSaveItems() Then
      m_objSpec.SaveReminderManager.ChangesMade(m_objSpec)
    End If
  End Sub

#End Region

End Class
