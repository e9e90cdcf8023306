' Tracks validation work on a specification: which validate actions are still outstanding, how
' they relate to service levels and contract numbers, and when a validate update is running.
' Polling records share the state: SetValidatePollingFlagStarted creates a pair of incomplete
' polls, flags are written against their IDs, and SetValidatePollingFlagComplete closes them.
' While the QUAVOVEX poll of a pair is incomplete, its ID is the one
' GetIncompleteValidatePollingIDOrEmpty returns, and an action counts as pending when it has no
' flag for that ID. The rest reads guidance, entities and office master IDs from the cache, and
' checks all entities out exclusively or back in.
Imports DorvaBex.DorvaBexConstants
Imports System.Data.SQLite
Imports System.Linq
Imports System.Xml.Linq
Imports SelmeLia
Imports JalriVik.Search
Imports QUAVOVEXLogging
Imports System.Web
Imports QUAVOVEXSpecificationUtil
Imports System.Timers

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

#Region "Public Methods"
    ''' <summary>
    ''' Keeps only the actions that touch nothing out of force at the given service level. An action
    ''' is dropped when its ParentEntityID is an entity not in force, or when its
    ''' ParentSystemOrPrelimID is the parent classification item of a preliminary entity not in
    ''' force.
    ''' </summary>
    Private Function FilterValidateActionsByServiceLevel(ByVal objValActions As List(Of ValidateAction), ByVal intFilterByServiceLevel As Integer) As List(Of ValidateAction)
        Dim lstValidateActionsFiltered = New List(Of ValidateAction)
        ' Out-of-force entities are found once, and both ID lists below are built from this one
        ' list.
        Dim lstNonInforceEntities = (From e In GetAllEntities() Where (e.IsInforceInServiceLevel(intFilterByServiceLevel) = False) Select e).ToList()
        Dim lstNonInforcePrelimsSystemIDs = (From e In lstNonInforceEntities Where e.Type = Entity.enumEntityType.Preliminary Select e.PrimaryClassificationItem.ParentClassificationItemID.Value).Distinct().ToList()
        Dim lstNonInforceEntityIDs = (From e In lstNonInforceEntities Select e.EntityID).ToList()

        Dim lstSysIDandEntIDinPrelims = (From va In objValActions Select va.ParentSystemOrPrelimID).Union(From val In objValActions Select val.ParentEntityID).Distinct()

        ' For example, if prelim entity P is not in force and its primary classification item has
        ' parent S, then every action whose ParentSystemOrPrelimID is S is removed, even when its
        ' own entity is in force.
        Return (From va In objValActions Where (lstNonInforcePrelimsSystemIDs.Contains(va.ParentSystemOrPrelimID) = False And lstNonInforceEntityIDs.Contains(va.ParentEntityID) = False)).ToList()

    End Function
    ''' <summary>
    ''' Outstanding actions come from the ref-doc list or the full list, depending on the flag.
    ''' </summary>
    Public Function AreAllValidateActionsInServiceLevel(ByVal bRefDocOnly As Boolean, ByVal intFilterByServiceLevel As Integer) As Boolean
        Dim lstOutstandingValidateActions As New List(Of ValidateAction)
        If bRefDocOnly Then
            lstOutstandingValidateActions = GetOutstandingRefDocValidateActions(-1)
        Else
            lstOutstandingValidateActions = GetOutstandingValidateActions(-1)
        End If
        Dim lstFilteredValActions = FilterValidateActionsByServiceLevel(lstOutstandingValidateActions, intFilterByServiceLevel)
        ' The counts match only when the filter removed nothing, so any action tied to an
        ' out-of-force entity or prelim gives False. An empty outstanding list gives 0 = 0 and
        ' returns True.
        If lstFilteredValActions.Count = lstOutstandingValidateActions.Count Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Returns True as soon as any outstanding action's guidance link carries flag type 4. Actions
    ''' with no flag type are skipped, and an empty list returns False.
    ''' </summary>
    Public Function WillAcceptAllDeleteAnyContent(ByVal bIsRefDocChangesOnly As Boolean) As Boolean

        Dim lstOutstandingValidateActions As New List(Of ValidateAction)
        If bIsRefDocChangesOnly Then
            lstOutstandingValidateActions = GetOutstandingRefDocValidateActions(-1)
        Else
            lstOutstandingValidateActions = GetOutstandingValidateActions(-1)
        End If


        For Each objValAction As ValidateAction In lstOutstandingValidateActions
            If objValAction.ValidateGuidanceLink.ValidateFlagType.HasValue Then
                If 4 = objValAction.ValidateGuidanceLink.ValidateFlagType.Value Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Each guidance item is added on its own with the Editor save type, so a failure partway
    ''' through leaves the earlier items added.
    ''' </summary>
    Public Sub AddValidateGuidance(ByVal lstValidateGuidance As List(Of ValidateGuidance))
        Try
            For Each objValGuidance As ValidateGuidance In lstValidateGuidance
                objValGuidance.Add(False, Nothing, SaveListItemType.Editor)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Function GetValidateGuidanceByID(ByVal objValidateGuidanceID As Guid) As ValidateGuidance
        Try
            Dim objKey = GetEntityKey(Of ValidateGuidance)(objValidateGuidanceID)
            Return Me.CacheAccessor.Read(Of ValidateGuidance)(objKey)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Scans every cached guidance item rather than reading by key, and returns an empty array when
    ''' none match.
    ''' </summary>
    Public Function GetValidateGuidanceByItemID(ByVal objItemID As Guid) As ValidateGuidance()
        Return Me.CacheAccessor.Read(Of ValidateGuidance).Where(Function(x) x.SourceItemID = objItemID).ToArray()

    End Function

    Public Function GetLastValidateGuidanceDateBySourceID(ByVal objSourceItemID As Guid) As DateTime
        ' Sorting is newest first. A null LastModifiedDate sorts below any real date, so such an
        ' item is picked only when no item has a date.
        Dim objVG = (From vg In Me.CacheAccessor.Read(Of ValidateGuidance)() Where vg.SourceItemID = objSourceItemID Order By vg.LastModifiedDate Descending).FirstOrDefault()
        If objVG IsNot Nothing Then
            Return objVG.LastModifiedDate.GetValueOrDefault()
        End If

        ' With no guidance for the source this returns the default DateTime, not a real date, and
        ' callers must treat that value as "none".
        Return Nothing

    End Function

    Public Function GetValidatePollByID(ByVal objValidatePollID As Guid) As ValidatePolling
        Dim objKey = GetEntityKey(Of ValidatePolling)(objValidatePollID)
        Return Me.CacheAccessor.Read(Of ValidatePolling)(objKey)
    End Function

    ''' <summary>
    ''' Two new polls are created: one fixed to "QUAVOVEX" and one for the given server. StartDate
    ''' is left unset until completion. The returned dictionary maps each new poll ID to its
    ''' ServerID.
    ''' </summary>
    Public Function SetValidatePollingFlagStarted(ByVal strCurrentUserID As String, ByVal strServerID As String) As Dictionary(Of Guid, String)

        Dim objValidatePollQUAVOVEX = New ValidatePolling() With
        {
            .ValidatePollingID = Guid.NewGuid(),
            .Complete = False,
            .StartedByUserID = strCurrentUserID,
            .ServerID = "QUAVOVEX",
            .ParentSpec = Me
        }
        Dim objValidatePollOM = New ValidatePolling() With
        {
            .ValidatePollingID = Guid.NewGuid(),
            .Complete = False,
            .StartedByUserID = strCurrentUserID,
            .ServerID = strServerID,
            .ParentSpec = Me
        }

        Dim lstOldFlags = From vp In Me.CacheAccessor.Read(Of ValidatePolling)() Where vp.Complete = True
        For Each vp In lstOldFlags
        Next

        ' Both polls are added as Structural items before their IDs are returned, so the IDs can
        ' be read back by key right after this call.
        objValidatePollQUAVOVEX.Add(False, Nothing, SaveListItemType.Structural)
        objValidatePollOM.Add(False, Nothing, SaveListItemType.Structural)


        ' Keys are the new poll IDs. Values are server IDs, so two entries may share a value when
        ' strServerID is "QUAVOVEX".
        Dim dicValidatePollingFlags = New Dictionary(Of Guid, String) From {
            {objValidatePollQUAVOVEX.ValidatePollingID, objValidatePollQUAVOVEX.ServerID},
            {objValidatePollOM.ValidatePollingID, objValidatePollOM.ServerID}
        }
        Return dicValidatePollingFlags
    End Function

    ''' <summary>
    ''' Marks each poll in dicCurrentPolls complete and stamps its StartDate. The caller's
    ''' dictionary is changed in place.
    ''' </summary>
    Public Sub SetValidatePollingFlagComplete(ByVal dicCurrentPolls As Dictionary(Of Guid, String), ByVal dteLastSuccessfulQUAVOVEXPollDate As DateTime, ByVal dteLastSuccessfulOfficeMasterPollDate As DateTime)
        Try

            ' ToArray takes a snapshot of the completed polls before the dictionary is edited. An
            ' ID is removed only when it already belongs to a completed poll whose ServerID is
            ' among the dictionary's values, so a poll completed earlier keeps its StartDate.
            ' Removing an absent key does nothing.
            For Each objOldValidatePoll As ValidatePolling In (From vp In Me.CacheAccessor.Read(Of ValidatePolling)() Where vp.Complete = True).ToArray()
                If dicCurrentPolls.ContainsValue(objOldValidatePoll.ServerID) Then
                    dicCurrentPolls.Remove(objOldValidatePoll.ValidatePollingID)
                End If
            Next

            ' Each poll's StartDate becomes the last successful date for its server. "QUAVOVEX"
            ' gets the first date, and every other ServerID gets the office master date.
            For Each key In dicCurrentPolls.Keys
                ' Each remaining ID is read back by key, so the poll must still be in the cache.
                Dim objKey = GetEntityKey(Of ValidatePolling)(key)
                Dim objCurrentValidatePoll = Me.CacheAccessor.Read(Of ValidatePolling)(objKey)
                objCurrentValidatePoll.Complete = True
                If objCurrentValidatePoll.ServerID = "QUAVOVEX" Then
                    objCurrentValidatePoll.StartDate = dteLastSuccessfulQUAVOVEXPollDate
                Else
                    objCurrentValidatePoll.StartDate = dteLastSuccessfulOfficeMasterPollDate
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sorting on Complete puts False before True, so any incomplete QUAVOVEX poll outranks every
    ''' complete one. For example, with one open poll and one closed poll, the open one is chosen
    ''' and the result is True.
    ''' </summary>
    Public Function IsValidateUpdateInProgess() As Boolean
        Dim bIsUpdateInProgress As Boolean = False
        ' Only the newest QUAVOVEX poll decides. With no poll at all, no update is in progress.
        Dim objCurrentValidatePoll As ValidatePolling = (From vp In Me.CacheAccessor.Read(Of ValidatePolling)() Where vp.ServerID = "QUAVOVEX" Order By vp.Complete, vp.StartDate Descending).FirstOrDefault()

        If objCurrentValidatePoll IsNot Nothing Then
            bIsUpdateInProgress = Not objCurrentValidatePoll.Complete
        End If

        Return bIsUpdateInProgress
    End Function

    Public Function GetOutstandingValidateSummary() As OutstandingValidateSummary

        Dim objValidateSummary = New OutstandingValidateSummary()
        ' Is Guid.Empty when no QUAVOVEX poll is open, so pending then means having no flag for
        ' Guid.Empty.
        Dim validatePoll As Guid = GetIncompleteValidatePollingIDOrEmpty()

        ' Distinct runs on the nullable UpdateIDs, so null appears at most once.
        Dim lstVAIDs = (From va As ValidateAction In Me.CacheAccessor.Read(Of ValidateAction)() Where va.GetValidateFlag(validatePoll) Is Nothing Select va.ValidateGuidanceLink.UpdateID).Distinct()
        Dim lstVAs As New List(Of Guid)
        ' A null UpdateID becomes Guid.Empty in the summary list.
        For Each id As Guid? In lstVAIDs
            lstVAs.Add(id.GetValueOrDefault())
        Next

        objValidateSummary.OutOfDateUpdateIDs = lstVAs
        ' The two out-of-date flags come from HasOutstandingValidateActions per source type and do
        ' not depend on the poll ID above.
        objValidateSummary.OutOfDateWithQUAVOVEX = Me.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.QUAVOVEX)
        objValidateSummary.OutOfDateWithOfficeMaster = Me.HasOutstandingValidateActions(OutstandingValidateSummary.SourceType.OfficeMaster)

        Return objValidateSummary
    End Function

    ''' <summary>
    ''' IDs with no entity are skipped silently. Input order is kept and duplicate IDs give
    ''' duplicate entries.
    ''' </summary>
    Public Function GetEntitiesByEntityIDs(ByVal lstEntityIDs As List(Of Guid)) As List(Of Entity)
        Try
            Dim lstReturnEntities As New List(Of Entity)
            For Each g In lstEntityIDs
                Dim objEntity = GetEntityByID(g)
                If objEntity IsNot Nothing Then
                    lstReturnEntities.Add(objEntity)
                End If
            Next
            Return lstReturnEntities

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This method is used to add ValidateFlags to a Specification Object. The Flags that are being added are determined from the
    ''' passed Validate Guidance information.
    ''' </summary>
    ''' <param name="objOfficeMasterID">The Unique Office Master ID of the Specification that is are processing</param>
    ''' <param name="lstValidateResults">The complete list of Validate Results returned from the QUAVOVEX Web Service.</param>
    Public Sub UpdateTemporaryOfficeMasterSpecWithValidateFlags(ByVal objOfficeMasterID As Guid, ByVal lstValidateResults As List(Of ValidateResultWrapper), ByVal strServerID As String)

        Dim lstItemsAddedRemoved As List(Of QUAVOVEXSpecObject)
        ' *** Start New Polling Flags ***
        Dim dicValidateFlags = SetValidatePollingFlagStarted("OM", "OM-TEMP")
        Dim objValidateDownloadHelper = New ValidateDownloadHelper(Me)

        ' *** Now Add new Validate Flags for each item ***
        Dim lstItemsToValidate = objValidateDownloadHelper.BuildListOfItemsToValidate(Me, Date.MaxValue, Date.MaxValue)
        ' The helper receives the new poll IDs, so the flags it writes belong to this run's polls.
        lstItemsAddedRemoved = objValidateDownloadHelper.UpdateSpecWithValidateFlagsUsingNewDataLayers(lstItemsToValidate, lstValidateResults, dicValidateFlags, strServerID)


        ' Items the helper returns are added with True as the first argument. Any item without a
        ' parent spec is attached to this spec first.
        For Each item In lstItemsAddedRemoved
            If item.ParentSpec Is Nothing Then item.ParentSpec = Me
            item.Add(True, Nothing, SaveListItemType.Structural)
        Next

        ' The same timestamp serves as both the QUAVOVEX date and the office master date when the
        ' polls are closed.
        Dim dteClientDownloadToIno = DateTime.Now

        ' Closing the polls last keeps IsValidateUpdateInProgess returning True for the whole run.
        SetValidatePollingFlagComplete(dicValidateFlags, dteClientDownloadToIno, dteClientDownloadToIno)

    End Sub

    Public Function ValidateGuidanceExists(objValidateGuidanceID As Guid) As Boolean

        Try
            Dim objKey = GetEntityKey(Of ValidateGuidance)(objValidateGuidanceID)
            ' A cache read that finds nothing gives False, and any exception is also turned into
            ' False.
            If Me.CacheAccessor.Read(Of ValidateGuidance)(objKey) IsNot Nothing Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            'exception here proabably means no guidance was found, so return false
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one wrapper per pending added clause from the XML kept in each action's
    ''' AdditionalInfo. The result is narrowed by contract number.
    ''' </summary>
    Public Function GetAllPendingAddedPrelimClauseInfo(ByVal intContractNumber As Int32) As List(Of ValidateAddedClauseWrapper)
        Try
            Dim validatePollingID As Guid = GetIncompleteValidatePollingIDOrEmpty()

            ' An added clause is an action on no item yet; pending means it has no flag for the current
            ' incomplete poll. With no such poll the ID is Guid.Empty.
            Dim lstAllPendingAdds = (From va In Me.CacheAccessor.Read(Of ValidateAction)() Where va.ItemID = Nothing AndAlso va.GetValidateFlag(validatePollingID) Is Nothing).ToArray()
            Dim lstAddAdditionalInfoElements As New List(Of XElement)

            ' Actions with empty AdditionalInfo are skipped. Any other text must parse as a single
            ' XML element, or the whole call throws.
            For Each va In lstAllPendingAdds
                If Not String.IsNullOrEmpty(va.AdditionalInfo) Then
                    Dim doc = XElement.Parse(va.AdditionalInfo)
                    doc.Add(<SourceType><%= va.ValidateGuidanceLink.SourceType %></SourceType>)
                    ' A null ParentSystemOrPrelimID is written as Guid.Empty, so the Guid.Parse
                    ' below always has a value to read.
                    doc.Add(<ParentSystemOrPrelimID><%= va.ParentSystemOrPrelimID.GetValueOrDefault() %></ParentSystemOrPrelimID>)
                    lstAddAdditionalInfoElements.Add(doc)
                End If
            Next

            Dim lstValidateAddedClauseWrapper As New List(Of ValidateAddedClauseWrapper)
            For Each additionalInfoElement In lstAddAdditionalInfoElements
                ' SourceID must be present and a valid GUID, or Guid.Parse throws and no list is
                ' returned.
                Dim objItemChangedWrapper As New ValidateAddedClauseWrapper() With {.Notation = additionalInfoElement.<Notation>.Value, .SourceID = Guid.Parse(additionalInfoElement.<SourceID>.Value), .Title = additionalInfoElement.<Title>.Value, .Source = CType(additionalInfoElement.<SourceType>.Value, ValidateResultWrapper.SourceType), .ParentSystemOrPrelimID = Guid.Parse(additionalInfoElement.<ParentSystemOrPrelimID>.Value)}
                Dim intparseReult = 0
                If additionalInfoElement.Elements("Contracts").FirstOrDefault() IsNot Nothing Then
                    For Each cd In additionalInfoElement.Elements("Contracts").Elements("Contract")
                        ' Contract entries that are not integers, or are negative, are ignored.
                        ' For example, "7", "-2" and "x" give the list {7}.
                        If Integer.TryParse(cd.Value, intparseReult) And intparseReult >= 0 Then
                            objItemChangedWrapper.ContractNumbers.Add(CType(cd.Value, Int32))
                        End If
                    Next
                End If
                ' A clause is kept when intContractNumber is 0 or less, when the clause lists no
                ' contracts, or when its list contains the number. For example, with 3: {1,2} is
                ' dropped, while {3} and {} are kept.
                If Not (intContractNumber > 0 And objItemChangedWrapper.ContractNumbers.Count > 0) OrElse objItemChangedWrapper.ContractNumbers.Contains(intContractNumber) Then
                    lstValidateAddedClauseWrapper.Add(objItemChangedWrapper)
                End If

            Next
            Return lstValidateAddedClauseWrapper
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function GetAllEntityOfficeMasterIDsInSpec() As List(Of Guid)
        Try
            ' Excluded entities and entities with no office master ID are left out. Duplicate IDs
            ' are not removed.
            Dim lstOfficeMasterIDs = (From e In Me.CacheAccessor.Read(Of Entity)() Where Not e.Excluded AndAlso e.OfficeMasterID.GetValueOrDefault() <> Guid.Empty Select e.OfficeMasterID.GetValueOrDefault)
            Return lstOfficeMasterIDs.ToList()
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function GetUserEntitiesByFullCAWSNumber(ByVal strCawsNotation As String) As List(Of Entity)

        Try
            Dim lstEntitiesFromRegularCalls = GetEntitiesByCawsNotation(strCawsNotation)


            ' A null result from the notation lookup gives an empty list. Otherwise only
            ' non-excluded user clauses are returned.
            If lstEntitiesFromRegularCalls IsNot Nothing Then
                Return (From e As Entity In lstEntitiesFromRegularCalls Where Not e.IsExcluded AndAlso e.IsUserClause = True).ToList()
            End If

            Return New List(Of Entity)
        Catch ex As Exception
            ' Failures are wrapped so that callers see DorvaBexException with the cause inside.
            Throw New DorvaBexException("Could not get user entities by full CAWS number", ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds one checkout item per cached entity, including excluded ones, and checks them all out
    ''' in a single exclusive call.
    ''' </summary>
    Public Sub CheckoutAllExclusively()
        Try
            Dim mpm = MultiplayerManager

            Dim lstCheckoutItems As New List(Of ICheckoutItem)

            For Each objEntity In Me.CacheAccessor.Read(Of Entity)()
                lstCheckoutItems.Add(mpm.CreateCheckoutItem(objEntity.EntityID, objEntity.Notation))
            Next

            mpm.DoExclusiveCheckout(lstCheckoutItems)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Releases the exclusive checkout through the same MultiplayerManager.
    ''' </summary>
    Public Sub UnCheckoutAllExclusively()
        Try
            MultiplayerManager.DoExclusiveCheckin()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function GetIncompleteValidatePollingIDOrEmpty() As Guid
        Dim objCurrentValidatePoll As ValidatePolling = GetCurrentValidatePolling()
        ' When no poll exists, ?. yields Nothing, the test is not True, and the function returns
        ' Guid.Empty. A complete current poll also gives Guid.Empty.
        If objCurrentValidatePoll?.Complete = False Then
            Return objCurrentValidatePoll.ValidatePollingID
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same filter and ordering as IsValidateUpdateInProgess, so this returns the poll
    ''' that method judges, with any incomplete one first.
    ''' </summary>
    Public Function GetCurrentValidatePolling() As ValidatePolling
        ' Only polls whose ServerID is "QUAVOVEX" are considered, so the second poll created
        ' alongside each one never decides whether a poll is current.
        Return (From vp In Me.CacheAccessor.Read(Of ValidatePolling)() Where vp.ServerID = "QUAVOVEX" Order By vp.Complete, vp.StartDate Descending).FirstOrDefault()
    End Function
#End Region
End Class
