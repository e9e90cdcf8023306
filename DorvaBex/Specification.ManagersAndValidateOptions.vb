Imports System.ComponentModel
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Insights
Imports JalriVik.Search
Imports QUAVOVEXLogging
Imports SelmeLia
Imports DorvaBex.Cache
Imports DorvaBex.Factories
Imports DorvaBex.My.Resources

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

#Region "Internal classes"

#Region "Decleration"

#End Region

#End Region


    ''' <summary>
    ''' Matches the park state of each pending validation action to the item it points at.
    ''' Actions whose item cannot be resolved are left unchanged.
    ''' </summary>
    Public Sub UpdateValidateActionForCurrentStage()
        Dim validateActionsAll = CacheAccessor.Read(Of ValidateAction)()
        ' Only actions with ActionStatus 0 are considered. Actions with any other status keep
        ' their IsParked value.
        Dim validateActions As List(Of ValidateAction) = validateActionsAll.Where(Function(a) a.ActionStatus = 0).ToList()

        If (validateActions IsNot Nothing AndAlso validateActions.Any()) Then
            ' Grouping by ItemID resolves each item once, and every action for that item
            ' receives the same value.
            Dim actionsByItemId = validateActions.ToLookup(Of Guid)(Function(a) a.ItemID)

            'Iterate each uncleaned keyword and get a parent item that uses this keyword
            For Each validateAction In actionsByItemId
                Dim keywordId = validateAction.Key
                ' True when the resolved item is Parked, False otherwise; the value is copied
                ' into IsParked as it stands. Nothing means no state could be resolved, and
                ' the group is then skipped.
                Dim entityStatus As Boolean? = Nothing

                ' The ID is looked up as an entity first. It is only looked up as a keyword
                ' when no entity has that ID.
                Dim keywordEntity As Entity = GetEntityByID(keywordId)
                If keywordEntity IsNot Nothing Then
                    'Keyword is a primary type
                    If keywordEntity.Status = Entity.EntityStatus.Parked Then
                        entityStatus = True
                    Else
                        entityStatus = False
                    End If
                Else
                    'Else, the keyword is an associative type
                    Dim keyword = GetKeywordByID(keywordId)
                    If keyword IsNot Nothing Then
                        'Keyword is a secondary type
                        If keyword.KeywordStatus = Keyword.KeywordStatuses.Parked Then
                            entityStatus = True
                        Else
                            entityStatus = False
                        End If
                    Else
                        'All recipient primary item should have the same park status
                        'If there are more than one primary item associated with the same keyword,
                        'one of them may be accepted, despite other rejected
                        'It's safe to use first primary entity
                        'if there is no parent entity, uncleaned created on issue level
                        If validateAction.FirstOrDefault IsNot Nothing Then

                            ' Only the first action's parent is checked, so a group whose
                            ' actions have different parents takes its state from that one
                            ' parent.
                            If validateAction.First().ParentEntityID.HasValue Then
                                Dim primaryKeywordEntity As Entity = GetEntityByID(validateAction.First().ParentEntityID.Value)
                                ' An unknown parent entity leaves entityStatus as Nothing, so
                                ' the group is skipped.
                                If primaryKeywordEntity IsNot Nothing Then
                                    If primaryKeywordEntity.Status = Entity.EntityStatus.Parked Then
                                        entityStatus = True
                                    Else
                                        entityStatus = False
                                    End If
                                End If
                            Else
                                ' An action with no parent entity is treated as not Parked.
                                entityStatus = False
                            End If

                        End If
                    End If
                End If

                If entityStatus IsNot Nothing Then

                    For Each va In validateAction
                        ' Only actions whose value differs are updated, so unchanged actions
                        ' cause no Update call.
                        If (va.IsParked <> entityStatus) Then
                            va.IsParked = entityStatus
                            va.Update(Nothing, SaveListItemType.Structural)
                        End If
                    Next
                End If

            Next
        End If
    End Sub

#Region "V15 Methods - Needed for Recordful Import"
    ''' <summary>
    ''' Returns an empty string when no row has the Validate key. A new connection is opened on
    ''' each call.
    ''' </summary>
    Public Function GetValidateOptionsFromDb(Optional bForceReRead As Boolean = False) As String

        Dim strOptionsXML = ""

        'Query options for the Validate options key
        Try
            Using connection = ConnectionFactory.GetIDBConnection(URL)

                connection.Open()

                Using repo As New OptionsRepository(Me, connection)

                    ' FirstOrDefault takes the first row if several share the key.
                    Dim validateOption = repo.GetAll(Function(x) x.OptionKey = VALIDATE_OPTIONS_KEY).FirstOrDefault()

                    If validateOption IsNot Nothing Then
                        strOptionsXML = validateOption.OptionValue
                    End If
                End Using

                connection.Close()
            End Using

        Catch e As Exception

            Throw

        End Try

        Return strOptionsXML

    End Function

    ''' <summary>
    ''' Writes the options under the Validate key, updating the existing row or adding one.
    ''' </summary>
    Public Sub SetValidateOptionsInDb(strOptionsXML As String)
        Try

            ' The same object is used for both the update and the insert.
            Dim newValidateOptions As New Options() With {.OptionKey = VALIDATE_OPTIONS_KEY, .OptionValue = strOptionsXML, .ParentSpec = Me}

            Using connection = ConnectionFactory.GetIDBConnection(URL)

                connection.Open()

                Using repo As New OptionsRepository(Me, connection)

                    ' SingleOrDefault throws if more than one row has the key, so nothing is
                    ' written in that case.
                    Dim validateOption = repo.GetAll(Function(x) x.OptionKey = VALIDATE_OPTIONS_KEY).SingleOrDefault()

                    ' The transaction is started after the read. Leaving this block without
                    ' Commit, for example on an exception, discards the write.
                    Using transaction = connection.BeginTransaction()

                        If validateOption IsNot Nothing Then
                            repo.Update(newValidateOptions, transaction, Nothing)
                        Else
                            repo.Add(newValidateOptions, transaction, Nothing)
                        End If

                        transaction.Commit()
                    End Using
                End Using

                connection.Close()
            End Using

        Catch e As Exception

            Throw

        End Try
    End Sub

#End Region

    Public Event PrimeCacheWithItems As PrimeCacheWithItemsEventHandler

    ''' <summary>
    ''' Gets the cache accessor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CacheAccessor() As CacheAccessor
        Get
            ' Created on first access and reused for the life of this specification.
            If m_objCacheAccesor Is Nothing Then
                m_objCacheAccesor = New CacheAccessor(Me)
            End If

            Return m_objCacheAccesor
        End Get
    End Property

    ''' <summary>
    ''' Gets the savelist.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property SaveListManager() As SaveListManager
        Get
            If m_objSaveList Is Nothing Then
                m_objSaveList = New SaveListManager(Me)
            End If

            Return m_objSaveList
        End Get
    End Property

    Public ReadOnly Property SaveReminderManager As ISaveReminderManager
        Get
            Return _saveReminderManager
        End Get
    End Property

    ''' <summary>
    ''' Passing Nothing clears the manager and skips initialisation.
    ''' </summary>
    Public Sub SetAndInitialiseSaveReminderManager(saveReminderManager As ISaveReminderManager)

        SetSaveReminderManager(saveReminderManager)

        _saveReminderManager?.InitialiseForJob(Me)
    End Sub

    ''' <summary>
    ''' Stores the manager without calling InitialiseForJob.
    ''' </summary>
    Public Sub SetSaveReminderManager(saveReminderManager As ISaveReminderManager)
        _saveReminderManager = saveReminderManager
    End Sub

    ''' <summary>
    ''' Raise the PrimeCacheWithItems event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub RaisePrimeCacheWithItems(sender As Object, e As PrimeCacheEventArgs)
        RaiseEvent PrimeCacheWithItems(sender, e)
    End Sub

    Public ReadOnly Property MultiplayerManager() As SelmeLia.IMultiplayerManager
        Get
            If _multiplayerManager Is Nothing Then
                ' A binary manager is created on first access unless one is already set.
                _multiplayerManager = MultiplayerFactory.CreateBinaryManager()
            End If

            Return _multiplayerManager
        End Get
    End Property

    ''' <summary>
    ''' Raises values into Specification Data Mapper layer when the Stage value in the specification has been changed
    ''' </summary>
    ''' <param name="objEntities"></param>
    ''' <param name="objKeywords"></param>
    ''' <remarks>Added for C1.1.0 of the QUAVOVEX Create </remarks>
    Public Sub RaiseStageChangedNotification(objEntities As List(Of Entity), objKeywords As List(Of Keyword), newStage As enumStages)
        ' OldStage is read from Me.Stage, so this must run before Stage is changed; otherwise
        ' both keys carry the new stage. Neither list may be Nothing, because ToArray is
        ' called on each.
        Dim ht As New Hashtable
        ht.Add("Specification", Me)
        ht.Add("CurrentStage", newStage)
        ht.Add("OldStage", Me.Stage)
        ht.Add("Entities", objEntities.ToArray)
        ht.Add("Keywords", objKeywords.ToArray)
        NotificationCentre.DefaultCentre.PostNotification("SpecificationDataMapper.StageChanged", Me, ht)
    End Sub

    ''' <summary>
    ''' Get a list of notation strings that are included in the COBie classification sheet.
    ''' </summary>
    ''' <returns>List of notation strings (valid Parked clauses)</returns>
    ''' <remarks>Added to support import of classification records to COBie bookkeeping files</remarks>
    Public Function GetClauseNotationsForCobieExport() As IEnumerable(Of String)
        Dim allClauses = generatorClauses()

        'for v2 specification, QUAVOVEX Create reject all the clauses that are children of a rejected/parked/excluded keyword. Hence,
        'export cobie only for those clauses that are valid parked clauses
        Dim acceptedParkedClauses = allClauses _
                .SelectMany(Function(clause) clause.GetKeywordLinks(),
                            Function(clause, links) New With {clause, links, .keywordStatus = links.ParentKeyword.KeywordStatus}) _
                    .Where(Function(a) a.clause.Type <> Entity.enumEntityType.Fabrication AndAlso
                                (a.keywordStatus = Keyword.KeywordStatuses.Parked OrElse
                                a.keywordStatus = Keyword.KeywordStatuses.Excluded)) _
                    .Select(Function(a) a.clause) _
                    .ToList()


        ' The result is every clause with no Parked or Excluded parent-keyword link, plus all
        ' Fabrication clauses. For example, a clause linked to one Parked keyword and one
        ' other keyword is removed. Clauses with no links are kept.
        Dim acceptedParkedClauseNotations = allClauses.Except(acceptedParkedClauses)
        ' Except also drops duplicate entries from the result.
        Return acceptedParkedClauseNotations.Select(Function(e) e.Notation).ToList()
    End Function

    ''' <summary>
    ''' Get a list of user created clauses that are parked.
    ''' </summary>
    ''' <returns>List of user created, valid parked clauses</returns>
    ''' <remarks></remarks>
    Public Function GetUserCreatedClauses() As IEnumerable(Of Entity)
        Dim allClauses = generatorClauses()

        ' Only clauses with an empty SourceEntityID are kept. A clause appears once per kept
        ' link, and a clause with no links does not appear.
        Dim acceptedParkedClauses = allClauses _
                .SelectMany(Function(clause) clause.GetKeywordLinks(),
                            Function(clause, links) New With {clause, links, .keywordStatus = links.ParentKeyword.KeywordStatus}) _
                    .Where(Function(a) a.clause.SourceEntityID.GetValueOrDefault = Guid.Empty AndAlso
                                (a.keywordStatus <> Keyword.KeywordStatuses.Parked AndAlso
                                 a.keywordStatus <> Keyword.KeywordStatuses.Excluded)) _
                    .Select(Function(a) a.clause) _
                    .ToList()

        Return acceptedParkedClauses.ToList()
    End Function


#Region "Private Methods"

    ''' <summary>
    ''' Reads every cached entity and keeps only the four clause types listed.
    ''' </summary>
    Private Function generatorClauses() As List(Of Entity)
        Dim caItems = CacheAccessor.Read(Of Entity)()
        Dim types As Entity.enumEntityType() = {Entity.enumEntityType.SystemOutline, Entity.enumEntityType.SystemPerformance, Entity.enumEntityType.ManufacturerProduct, Entity.enumEntityType.Fabrication}
        Return caItems.Where(Function(clause) types.Contains(clause.Type)).ToList()
    End Function

#End Region

    Public Function GetClaseAddedValidateGuidanceId(clauseId As Guid) As Guid?
        ' Returns Nothing when no guidance refers to the clause. If several do, the first
        ' one's ID is returned.
        Return CacheAccessor.Read(Of ValidateGuidance)().FirstOrDefault(Function(vg) vg.SourceItemID = clauseId)?.ValidateGuidanceID
    End Function

    ''' <summary>
    ''' After an editor has reloaded a system, a refreshed copy with changes is queued for saving
    ''' so that the next save of the job writes it too.
    ''' </summary>
    Public Sub UpdateDirtyCheck(objSystem As Entity)
        If objSystem.IsDirty AndAlso Not SaveListManager.IsInSaveList(objSystem) Then objSystem.Update()
    End Sub

End Class
