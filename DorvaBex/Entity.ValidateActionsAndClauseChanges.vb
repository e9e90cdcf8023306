Imports System.ComponentModel
Imports System.Xml.Serialization
Imports JalriVik.Search
Imports QUAVOVEXLogging


Partial Public MustInherit Class Entity
  Inherits QUAVOVEXSpecObject
  Implements ICheckOutable
  Implements IHasUserGuidance

#Region "Items Progress - used when systems are being removed from spec"
#End Region

#Region "Methods"

#Region "Remove Entity From Spec"

  ''' <summary>
  ''' A persisted entity can be removed only when nothing uses it and GetBinaryFlags reports no
  ''' flag. An unsaved entity can be removed when nothing uses it, or when none of its parent
  ''' system IDs is among editorIDs.
  ''' </summary>
  Private Function CanRemoveEntity(editorIDs As List(Of Guid), Optional binaryFileFlags As List(Of Tuple(Of Guid, Guid)) = Nothing) As Boolean
    If Me.IsPersisted Then '' From db
      Return (Me.UsedByCount = 0) AndAlso GetBinaryFlags(editorIDs, binaryFileFlags) = False
    Else '' Newly Created and unsaved
      '' Check for parent system id, if exists, check there is no link with another editor
      Dim parentSystemIds As Guid() = Me.GetParentSystemIDs
      If Me.UsedByCount = 0 OrElse (Me.UsedByCount > 0 AndAlso Not parentSystemIds.Intersect(editorIDs).Any) Then
        Return True
      End If
    End If

    Return False
  End Function
#End Region

#Region "Equals & GetHashCode"
  Public Overrides Function Equals(obj As Object) As Boolean
    If obj Is Nothing Then Return False
    ' Objects of different runtime types fall back to base equality. Objects of the same type
    ' are equal exactly when their EntityIDs match.
    If obj.GetType <> Me.GetType Then
      '' Allow for List.IndexOf() to handle Specification Entity against derived Entity
      '' if we would really like to be considered equal.
      Return MyBase.Equals(obj)
    End If

    Dim item As Entity = CType(obj, Entity)
    Return Object.Equals(Me.EntityID, item.EntityID)

  End Function

  ''' <summary>
  ''' Only EntityID is hashed, so same-type objects that are equal always share a hash code.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    Return Me.EntityID.GetHashCode
  End Function


  '' EntityKey is used to check for entity existence in a collection, 
  '' to decide if it can be added or not. add EntityType to it so that it won't conflict with the entities of same Guid with different types
  Protected Friend Overrides ReadOnly Property EntityKey As Integer
    Get
      ' Derived types take their base type's name. So objects of different subclasses of the
      ' same base, sharing an EntityID, produce the same key and are treated as one entry in a
      ' collection.
      Dim strEntityType As String
      If Me.GetType = GetType(Entity) Then
        strEntityType = Me.GetType.Name
      Else
        strEntityType = Me.GetType.BaseType.Name
      End If
      ' The key is the hash of "TypeName|EntityID", for example "Entity|" followed by the Guid
      ' text.
      Return (strEntityType & "|" & EntityID.ToString()).GetHashCode()
    End Get
  End Property

  ''' <summary>
  ''' Uses the same type rule as EntityKey. The two must stay in step so that key and type
  ''' describe the same grouping.
  ''' </summary>
  Protected Friend Overrides ReadOnly Property EntityType As Type
    Get
      If Me.GetType = GetType(Entity) Then
        Return Me.GetType
      Else
        Return Me.GetType.BaseType
      End If
    End Get
  End Property

#End Region

#Region "CheckOut & CheckIn"
  Public Function GetTotalServiceLevel() As Integer
    Dim intAllSourceDocsSL As Integer = 0
    Dim arrSourceDocumentEntityLinks() As SourceDocumentEntityLinkInfo = Me.GetSourceDocumentLinks
    If arrSourceDocumentEntityLinks IsNot Nothing AndAlso _
      arrSourceDocumentEntityLinks.Count > 0 Then

      For Each objSourceDocumentEntityLink As SourceDocumentEntityLinkInfo In arrSourceDocumentEntityLinks

        If objSourceDocumentEntityLink IsNot Nothing AndAlso objSourceDocumentEntityLink.SourceDocumentLink IsNot Nothing Then
          ' ServiceLevel values are combined bitwise, not summed. For example, 1 Or 4 Or 4 gives
          ' 5. Null links and links whose document is gone are skipped, and with no links the result is 0.
          intAllSourceDocsSL = intAllSourceDocsSL Or objSourceDocumentEntityLink.SourceDocumentLink.ServiceLevel
        End If

      Next


    End If
    Return intAllSourceDocsSL
  End Function

  ''' <summary>
  ''' Set Source Documents for Specified project
  ''' </summary>
  ''' <param name="lstSourceDocuments"></param>
  ''' <param name="objParentEntityID"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function SetSourceDocuments(lstSourceDocuments As List(Of SourceDocument), objParentEntityID As Guid, intLevel As Integer) As List(Of SourceDocumentEntityLinkInfo)
    Dim lstEntitySourceDocument As New List(Of SourceDocumentEntityLinkInfo)
    '' Loop through source document to assign
    For Each sd As SourceDocument In lstSourceDocuments

      '' Set their enitity IDs == EntityID
      Dim objSourceDocumentEntityLink As New SourceDocumentEntityLinkInfo() With {.EntityID = Me.EntityID,
                                                                                  .SourceID = sd.SourceID,
                                                                                  .Level = intLevel,
                                                                                  .ParentSpec = Me.ParentSpec}

      ''Add that entity source document to list
      lstEntitySourceDocument.Add(objSourceDocumentEntityLink)

    Next

    Return lstEntitySourceDocument

  End Function

  Public Function GetLastValidateGuidanceDate() As Date

    Try
      ' OfficeMasterID takes precedence over SourceEntityID when it has a non-empty value. With
      ' neither set, the lookup uses Guid.Empty.
      Dim intGuidanceSource As Guid = Me.SourceEntityID.GetValueOrDefault
      If Me.OfficeMasterID.HasValue And Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty Then
        intGuidanceSource = Me.OfficeMasterID.GetValueOrDefault
      End If

      ' The most recently modified record for that source is the one used.
      Dim objLastValidateGuidance As ValidateGuidance =
          (From vg As ValidateGuidance In Me.ParentSpec.CacheAccessor.Read(Of ValidateGuidance)() Where vg.SourceItemID = intGuidanceSource Order By vg.LastModifiedDate Descending).FirstOrDefault()

      If objLastValidateGuidance IsNot Nothing Then
        Return objLastValidateGuidance.LastModifiedDate.GetValueOrDefault
      Else
        ' With no record, this returns Date's default value (MinValue), not a null.
        Return Nothing
      End If
    Catch ex As Exception
      Throw
    End Try
  End Function
  ''' <summary>
  ''' Not filtered by entity. Returns every action in the spec with status 0 and a matching source
  ''' type, leaving out those of the poll still in progress.
  ''' </summary>
  Public Function GetAllOutstandingUpdateActions() As List(Of ValidateAction)
    Dim intValidateActionPollingID As Guid = Me.ParentSpec.GetIncompleteValidatePollingIDOrEmpty

    Return (From act As ValidateAction In
              (From pendingAct As ValidateAction In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)()
               Where
                     pendingAct.ActionStatus = 0 AndAlso
                     pendingAct.ValidateGuidanceLink.SourceType = Me.ParentSpec.GetSourceType(Me.IsBasedOnOfficeMaster)).ToList
            Where act.ValidatePollingID <> intValidateActionPollingID).ToList

  End Function

  ''' <summary>
  ''' Returns a list of Outstanding ValidateActions for this entity
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetOutstandingValidateActions(bIncludeChildItemsValidateActions As Boolean) As List(Of ValidateAction)
    Try
      Return Me.ParentSpec.GetOutstandingValidateActions(Me.EntityID, bIncludeChildItemsValidateActions, Me.IsBasedOnOfficeMaster)
    Catch ex As Exception
      Throw
    End Try
  End Function
  ''' <summary>
  ''' Returns True if there is any validate on this entity
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function HasOutstandingValidateActions(Optional bIncludeChildItemsValidateActions As Boolean = False) As Boolean

    Try
      Dim intValidateActionPollingID As Guid = Me.ParentSpec.GetIncompleteValidatePollingIDOrEmpty

      Dim bHasValidateAction = False
      ' A plain entity counts only its own actions in an outstanding or flag-update-list
      ' outstanding state.
      If Me.Type = enumEntityType.Generic Then
        bHasValidateAction = (From act As ValidateAction In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)()
                              Where Me.EntityID = act.EntityID AndAlso act.ValidatePollingID <> intValidateActionPollingID AndAlso
                  (act.State = ValidateAction.OutStandingStatus OrElse act.State = ValidateAction.FlagUpdateListOutStandingStatus)).Any
      Else
        ' With children included, child actions count in the two outstanding states. The
        ' entity's own actions also count in the parent outstanding states.
        If bIncludeChildItemsValidateActions Then
          '' Include validate actions of this entity and all its children --> hences systemID
          bHasValidateAction = (From act As ValidateAction In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)()
                                Where act.CurrentParentSystemIDs.Contains(Me.EntityID) AndAlso
                          act.ValidatePollingID <> intValidateActionPollingID AndAlso
                          ((act.EntityID <> Me.EntityID AndAlso (act.State = ValidateAction.OutStandingStatus OrElse act.State = ValidateAction.FlagUpdateListOutStandingStatus)) OrElse
                          (act.EntityID = Me.EntityID AndAlso (act.State = ValidateAction.OutStandingStatus OrElse act.State = ValidateAction.ParentOutStandingStatus OrElse act.State = ValidateAction.FlagUpdateListOutStandingStatus OrElse act.State = ValidateAction.FlagUpdateListParentOutStandingStatus)))).Any
        Else
          '' only for this entity: its own actions still outstanding (accepted and rejected ones are done)
          bHasValidateAction = (From act As ValidateAction In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)() Where
                                    Me.EntityID = act.EntityID AndAlso
                                    act.ValidatePollingID <> intValidateActionPollingID AndAlso
                                    act.State = ValidateAction.OutStandingStatus).Any
        End If

      End If

      Return bHasValidateAction

    Catch ex As Exception
      Throw
    End Try

  End Function

  ''' <summary>
  ''' Convert to User Created Clause
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SwitchToUserCreated(editorIds As List(Of Guid), Optional saveListItemType As SaveListItemType = SaveListItemType.Editor)

    '' Only GUID is set to USR and guidanceID is appended "_USR"

    '' 1) Remove entity source document link data for all editor
    Dim arrSourceDocumentEntityLinks() As SourceDocumentEntityLinkInfo = Me.GetSourceDocumentLinks
    ' Source document links are removed for the given editors before the identity changes.
    For indx As Integer = 0 To arrSourceDocumentEntityLinks.Length - 1
      arrSourceDocumentEntityLinks(indx).Remove(editorIds, saveListItemType = SaveListItemType.Structural, False, False)
    Next

    '' 2) Remove OBCs
    For Each Key As Keyword In Me.GetKeywords
      ' Temporary validate keywords are excluded rather than converted. All other keywords are
      ' rejected and switched individually.
      If Key.IsTemporaryValidate.GetValueOrDefault Then
        Key.IsTemporaryValidate = False
        Key.Excluded = True
      Else
        '' 3) Reject it and Switch to UserCreated
        Key.RejectAndSwitchToUserCreated(False, True)
      End If
    Next

    '' 4) Reject it and Switch to UserCreated
    '' Mark it as being accepted as structural/non-structural delete
    ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, Nothing)


    '' It is decided that User Created clauses can not be categorized

    '' 5) make it user created clause so guid becomes usr in single editor
    Me.IsUserClause = True
    '' Set its guidancce -- it should be consistent for other editors too
    Me.GuidanceID = Me.GuidanceID & "_USR"
    '' For user created clause we need to set source_entity_id = guid.empty that will represent usr
    Me.SourceEntityID = Guid.Empty

    ' Only an office master editor keeps the OfficeMasterID. Everywhere else the link to the
    ' office master is dropped.
    If Not Me.ParentSpec.IsOfficeMasterEditor Then
      Me.OfficeMasterID = Nothing
    End If

    '' 6) Finallay update all editors' identistampId to include user created guid clause
    '' It handles handling both XML s and QUAVOVEXObjects
    Me.Update(editorIds, saveListItemType)


    ' The notification tables carry the spec and new number. Accepted or Rejected is posted only
    ' for the item the helper is acting on, and only after a successful database update.
    If ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI = False Then
      Dim ht As New Hashtable
      ht.Add("Specification", Me.ParentSpec)
      ht.Add("SwitchToUser", True)
      ht.Add("NewNumber", Me.GuidanceID)
      NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.SwitchToUser", Me, ht)
      With ValidateActionHelper.CurrentActionHelper
        If .ItemID = Me.EntityID And .SuccessfullyUpdatedInDB Then
          Dim strNotification As String = ""
          If .IsAccept Then
            strNotification = "Validate.Accepted"
          ElseIf .IsReject Then
            strNotification = "Validate.Rejected"
          End If
          NotificationCentre.DefaultCentre.PostNotification(strNotification, Me, ht)
        End If
      End With
    End If
  End Sub

  ''' <summary>
  ''' Accept Clause Changes
  ''' </summary>
  ''' <param name="newTitle"></param>
  ''' <param name="newNumber"></param>
  ''' <param name="newClassificationItemID"></param>
  ''' <param name="isAdded"></param>
  ''' <param name="typeChanged"></param>
  ''' <param name="isStructural"></param>
  ''' <remarks></remarks>
  Public Sub AcceptClauseChange(ByVal newTitle As String, ByVal newNumber As String, ByVal newClassificationItemID As Guid, _
                       ByVal isAdded As Boolean, ByVal typeChanged As Boolean, ByVal isStructural As Boolean, _
                        Optional ByVal restructureXML As XElement = Nothing)
    Try
      Const notificationName As String = "EntityDataMapper.AcceptClauseChange"

      Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Accepting clause change for """ & Me.EntityID.ToString() & """ from data store " & Me.ParentSpec.URL)

      ' Pending actions are marked accepted before any field changes. Structural acceptance is
      ' decided here by isStructural.
      ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(isStructural, Nothing)
      Dim editorIds As List(Of Guid) = ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToList()

      Dim itemSaveListType As SaveListItemType = SaveListItemType.Editor

      If isStructural Then
        itemSaveListType = SaveListItemType.Structural
      End If

      Dim lstReclassifyValidateGuidance As New List(Of ValidateGuidance)

      ' Captured before the number is overwritten. It feeds both the code policy comparison
      ' below and the "OldNumber" notification value.
      Dim oldNumber As String = Me.GuidanceID
      Dim clauseOnSystemCodePolicyRecategorized As Boolean = False
      '' When flag status get added we need to send notification to UI to update the status bar 

      SuppressPropertyChanged = False

      '' Save the title
      If String.IsNullOrEmpty(newTitle) = False Then
        Me.Title = newTitle
        If Me.ParentSpec.IsOfficeMasterEditor Then
          Dim objValidateGuidance As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
          objValidateGuidance.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENAMED
          objValidateGuidance.LastModifiedDate = Date.Now()
          objValidateGuidance.SourceItemID = EntityID
          objValidateGuidance.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical
          lstReclassifyValidateGuidance.Add(objValidateGuidance)
        End If
      End If

      '' Save the Number
      If String.IsNullOrEmpty(newNumber) = False Then
        '' Usually titles can't be empty, unless it's book level element
        '' if it's an entity and starts with 00, lets assume it's system
        If Not newNumber.StartsWith("00") AndAlso typeChanged Then
          Me.TypeChanged(CType(Me.Type, Integer))
        End If
        Me.GuidanceID = newNumber
        For Each keyword In Me.GetAllKeywords
          keyword.UpdateQUAVOVEXKeywordIDAndGuidanceID(newNumber, editorIds, itemSaveListType)
        Next
      End If

      Dim clauseRestructured As Boolean = False
      If restructureXML IsNot Nothing Then
        clauseRestructured = True
        If Me.ParentSpec.IsOfficeMasterEditor Then
          Dim objValidateGuidance As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
          objValidateGuidance.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED
          objValidateGuidance.LastModifiedDate = Date.Now()
          objValidateGuidance.SourceItemID = EntityID
          objValidateGuidance.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical
          lstReclassifyValidateGuidance.Add(objValidateGuidance)
        End If
      End If

      If newClassificationItemID <> Guid.Empty Then
        Me.PrimaryClassificationItemID = newClassificationItemID

        If Me.ParentSpec.IsOfficeMasterEditor Then
          ' The reclassification flag depends on the first three "_" parts of the old and new
          ' numbers. Only numbers with more than three parts are compared this way. For example,
          ' "A_B_C_D" becomes "A_B_C", and "A_B_X_D" becomes "A_B_X"; since these differ, the
          ' result is AlteredSystemCodePolicy. A number with three or fewer parts gives an empty
          ' string, so two such numbers always produce Renumber.
          Dim strOldNumberPartsComplete() As String = oldNumber.Split("_"c).ToArray
          Dim strNewNumberPartsComplete() As String = newNumber.Split("_"c).ToArray

          Dim strOldNumberPartsForRes As String = ""
          Dim strNewNumberPartsForRes As String = ""
          If strOldNumberPartsComplete.Length > 3 Then
            strOldNumberPartsForRes = String.Format("{0}_{1}_{2}", strOldNumberPartsComplete(0), strOldNumberPartsComplete(1), strOldNumberPartsComplete(2))
          End If
          If strNewNumberPartsComplete.Length > 3 Then
            strNewNumberPartsForRes = String.Format("{0}_{1}_{2}", strNewNumberPartsComplete(0), strNewNumberPartsComplete(1), strNewNumberPartsComplete(2))
          End If

          If strOldNumberPartsForRes <> strNewNumberPartsForRes Then
            Dim objValidateGuidance As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
            objValidateGuidance.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RECLASSIFIED_NEW
            objValidateGuidance.LastModifiedDate = Date.Now()
            objValidateGuidance.SourceItemID = EntityID
            objValidateGuidance.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical
            lstReclassifyValidateGuidance.Add(objValidateGuidance)
          Else
            Dim objValidateGuidance As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(Me.ParentSpec)
            objValidateGuidance.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENUMBERED
            objValidateGuidance.LastModifiedDate = Date.Now()
            objValidateGuidance.SourceItemID = EntityID
            objValidateGuidance.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical
            lstReclassifyValidateGuidance.Add(objValidateGuidance)
          End If

        End If

        ' "SystemReclassified" is True only when a SystemEntity gets a new classification. A
        ' renumber on its own does not set it.
        If TypeOf (Me) Is SystemEntity Then
          clauseOnSystemCodePolicyRecategorized = True
        End If
      End If

      Me.LastModifiedDate = Date.Now
      Me.LastModifiedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID

      ' Flags are raised only in an office master editor. They are always saved as Structural,
      ' whatever isStructural says for the entity.
      If Me.ParentSpec.IsOfficeMasterEditor Then
        For Each objFlag As ValidateGuidance In lstReclassifyValidateGuidance
          objFlag.Add(False, Nothing, SaveListItemType.Structural)
        Next
      End If

      ' The entity update runs after the flags have been added. It uses the Editor or Structural
      ' save list chosen above.
      Me.Update(editorIds, itemSaveListType)
      If ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI = False Then
        Dim ht As New Hashtable
        ht.Add("Specification", Me.ParentSpec)
        ht.Add("NewTitle", newTitle)
        ht.Add("OldNumber", oldNumber)
        ht.Add("NewNumber", newNumber)
        ht.Add("Added", isAdded)
        ht.Add("SystemReclassified", clauseOnSystemCodePolicyRecategorized)
        If clauseRestructured Then
          ht.Add("ClauseRestructured", clauseRestructured)
        End If
        NotificationCentre.DefaultCentre.PostNotification(notificationName, Me, ht)
        With ValidateActionHelper.CurrentActionHelper
          If .ItemID = Me.EntityID And .SuccessfullyUpdatedInDB Then
            Dim strNotification As String = ""
            If .IsAccept Then
              strNotification = "Validate.Accepted"
            ElseIf .IsReject Then
              strNotification = "Validate.Rejected"
            End If
            NotificationCentre.DefaultCentre.PostNotification(strNotification, Me, ht)
          End If
        End With
      End If
    Catch ex As Exception
      Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Accepting clause change for """ & Me.EntityID.ToString() & """ from data store " & Me.ParentSpec.URL & ". " & ex.Message)
      ' Every failure is logged, then rethrown wrapped in DorvaBexException with the original as
      ' the inner exception.
      Throw New DorvaBexException("Error Accepting clause change for """ & Me.EntityID.ToString() & """", ex)
    End Try
  End Sub


  ''' <summary>
  ''' Based on newnumber update the type
  ''' </summary>
  ''' <param name="strNumber"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Shared Function UpdateTypeBasedOnNewNumber(ByVal strNumber As String) As Integer
    Dim intSuffix As Integer
    ' The type comes from the last three characters of the number. The string needs at least
    ' three characters or Substring throws.
    If Integer.TryParse(strNumber.Substring(strNumber.Trim.Length - 3), intSuffix) Then
      ' Mapping: 100-199 gives 0, 200-299 gives 1, 300-499 gives 2, 500-599 gives 3, 600-799
      ' gives 4, 800-899 gives 5, 900-999 gives 6. Anything else, including 000-099 and
      ' non-numeric suffixes, gives -1. For example, "X_350" gives 2.
      If intSuffix >= 100 AndAlso intSuffix <= 199 Then
        Return 0
      ElseIf intSuffix >= 200 AndAlso intSuffix <= 299 Then
        Return 1
      ElseIf intSuffix >= 300 AndAlso intSuffix <= 499 Then
        Return 2
      ElseIf intSuffix >= 500 AndAlso intSuffix <= 599 Then
        Return 3
      ElseIf intSuffix >= 600 AndAlso intSuffix <= 799 Then
        Return 4
      ElseIf intSuffix >= 800 AndAlso intSuffix <= 899 Then
        Return 5
      ElseIf intSuffix >= 900 AndAlso intSuffix <= 999 Then
        Return 6
      Else
        Return -1
      End If
    Else
      Return -1
    End If
  End Function

  ''' <summary>
  ''' Title and number are not reverted here. Actions are marked rejected and the entity is queued
  ''' for update in all editors.
  ''' </summary>
  Public Sub RejectClauseRename()

    Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Rejecting clause rename for """ & Me.EntityID.ToString() & """ from data store " & Me.ParentSpec.URL)

    Dim editorIds As List(Of Guid) = ValidateActionHelper.CurrentActionHelper.ParentSystemOrPrelimIDs.ToList()
    ' Mark ValidateActions for all editors as reject
    ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, Nothing)
    Me.ParentSpec.SaveListManager.AddToSaveList(Me, SaveListManager.ActionTypes.Update, editorIds, SaveListItemType.Editor)
    '' This is being marked for update on save, it will update all the editors XML
    Me.IsDirty = True

    If ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI = False Then
      Dim ht As New Hashtable
      ht.Add("Specification", Me.ParentSpec)
      NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.RejectClauseRename", Me, ht)
      NotificationCentre.DefaultCentre.PostNotification("Validate.Rejected", Me, ht)
    End If
  End Sub

  Public Function IsBasedOnOfficeMaster(Optional ByVal bCheckParentOMTest As Boolean = True) As Boolean

    If bCheckParentOMTest Then
      ' By default an entity in the office master editor itself is never reported as based on an
      ' office master.
      Return Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty AndAlso Me.ParentSpec.IsOfficeMasterEditor = False

    Else
      Return Me.OfficeMasterID.GetValueOrDefault <> Guid.Empty
    End If

  End Function

  Public Function HasOutstandingRenumberValidateAction() As Boolean

    Dim intValidateActionPollingID As Guid = Me.ParentSpec.GetIncompleteValidatePollingIDOrEmpty

    ' RestructureEntity counts as a renumber for this check.
    Return (From act As ValidateAction In Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)()
            Where
              act.ValidatePollingID <> intValidateActionPollingID AndAlso
              act.EntityID = Me.EntityID AndAlso
                  (act.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENUMBERED OrElse
                   act.ValidateFlagType = ValidateUtil.ActionType.UPDATE_SUBCLAUSE_RENUMBERED OrElse
                   act.ValidateFlagType = ValidateUtil.ActionType.UPDATE_RENUMBERED_AS_SUBCLAUSE OrElse
                   act.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED)).Any


  End Function

  Public ReadOnly Property UpdateInfoText As String
    Get
      Dim updatedDetails As String = String.Empty
      If Me.LastModifiedDate.HasValue Then
        If String.IsNullOrEmpty(Me.LastModifiedUserID) = False Then
          ' Shows the date as dd/MM/yyyy, with the user on a second line when known. Returns an
          ' empty string when no date is set.
          updatedDetails = Me.LastModifiedDate.GetValueOrDefault.ToString("dd/MM/yyyy") & Environment.NewLine & Me.LastModifiedUserID
        Else
          updatedDetails = Me.LastModifiedDate.GetValueOrDefault.ToString("dd/MM/yyyy")
        End If
      End If
      Return updatedDetails
    End Get
  End Property

  ''' <summary>
  ''' Returns all the validateGuidance needs to be reviewed when Generating ODMZ for OffuceMasters
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetValidateGuidanceForOfficeMasters() As List(Of ValidateGuidance)
    Dim lstValidateGuidance As New List(Of ValidateGuidance)
    Try

      ' Includes the entity's own guidance, then each keyword's guidance, in that order.
      lstValidateGuidance.AddRange(Me.ParentSpec.GetValidateGuidanceByItemID(Me.EntityID))


      '' Get validate guidance whose linked keywords has been changed substance
      '' check the web flag 
      For Each keyword As Keyword In Me.GetAllKeywords
        lstValidateGuidance.AddRange(keyword.GetValidateGuidanceForOfficeMasters)
      Next

      Return lstValidateGuidance
    Catch ex As Exception
      Throw
    End Try

  End Function
#End Region

#Region "Spidering"
  ''' <summary>
  ''' Get all descendants of given Parent Entities and add them into a flat list.
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Function GetAllDescendants(objParentEntities As List(Of Entity)) As List(Of Entity)

    Dim objAllQueuedEntities As New List(Of Entity)
    '' Added OM Filter to list of all queued Entities.
    For Each objparentEntity In objParentEntities
      '' If this entity is Entity Type then it doesn't have any further descendants.
      If objparentEntity.Type <> enumEntityType.Generic Then
        For Each objChildEntity As Entity In GetAllDescendants(objparentEntity)
          ' Contains relies on Equals, so a child reached through two parents is listed once.
          ' Each check scans the list, so large inputs cost quadratic time.
          If objAllQueuedEntities.Contains(objChildEntity) = False Then
            objAllQueuedEntities.Add(objChildEntity)
          End If
        Next

      End If
    Next
    Return objAllQueuedEntities


  End Function

  ''' <summary>
  ''' Get all descendants of a ParentEntitiy and loop back to add more descendants to list.
  ''' 
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Function GetAllDescendants(objParentEntity As Entity) As List(Of Entity)

    Dim objAllEntities As New List(Of Entity)
    Dim htEntityIDParentID As New Dictionary(Of Guid, Entity)
    '' We need to set excluded to true so that it won't be added to the save list
    objParentEntity.SpiderEntity(objParentEntity, objAllEntities, htEntityIDParentID, 0, 0, True)
    Return objAllEntities

  End Function


  Public Shared Sub SyncLinkEntityToParentSystem(objSpec As Specification, entitiesToSync As List(Of Entity), Optional parentSystemIds As List(Of Guid) = Nothing, Optional isStructural As Boolean = False, Optional updateProgress As Action(Of Entity) = Nothing)
    Try


      ' Links are primed into the cache once before the loop reads them for every entity.
      objSpec.CacheAccessor.PrimeEntityParentSystemAndEntityParentKeywordLinks()

      Dim parentSystemIdsByEntityId As New Dictionary(Of Guid, List(Of Guid))

      Dim linkSaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)

      For Each objEntity In entitiesToSync
        Dim currentParentSystemIds = objEntity.GetParentSystemIDsSpidered().ToList()

        ' When an entity appears more than once in the input, its last occurrence wins.
        If parentSystemIdsByEntityId.ContainsKey(objEntity.EntityID) Then
          parentSystemIdsByEntityId(objEntity.EntityID) = currentParentSystemIds
        Else
          parentSystemIdsByEntityId.Add(objEntity.EntityID, currentParentSystemIds)
        End If
      Next

      For Each entityId As Guid In parentSystemIdsByEntityId.Keys
        If updateProgress IsNot Nothing Then
          updateProgress(entitiesToSync.FirstOrDefault(Function(e) Equals(e.EntityID, entityId)))
        End If
        Dim currentParentSystemIds = parentSystemIdsByEntityId(entityId)
        Dim entityParentSystemLinks As List(Of EntityParentSystemLinkInfo) = (From entityParentLinks In objSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)() Where entityParentLinks.EntityID = entityId Select entityParentLinks).ToList()

        For Each parentSystemLink As EntityParentSystemLinkInfo In entityParentSystemLinks
          ' Links that are still valid are kept and removed from the working list. What remains
          ' after this loop is the set of systems needing new links.
          If currentParentSystemIds.Contains(parentSystemLink.SystemID) Then
            '' unexclude if necessary.
            '' already-had link, unchanged.
            If parentSystemLink.IsExcluded Then
              parentSystemLink.IsExcluded = False
              parentSystemLink.Update(parentSystemIds, linkSaveListItemType)
            End If
            '' remove from parentsystemIDs so we can create any new ones.
            currentParentSystemIds.Remove(parentSystemLink.SystemID)
          Else
            Dim systemLink = parentSystemLink.EntityLink
            ' Unsaved links count as flagged. A link is removed when flagged or not yet
            ' excluded, so a persisted link that is already excluded is left alone.
            Dim isLinkFlagged = Not parentSystemLink.IsPersisted
            '' exclude not-handled-yet links unless already flagged for Add/Delete.
            If isLinkFlagged OrElse Not parentSystemLink.IsExcluded Then
              parentSystemLink.Remove(parentSystemIds, isStructural, False, isLinkFlagged)
            End If
          End If
        Next

        '' add new ParentSystems on entity.
        For Each parentSystemId In currentParentSystemIds
          Dim parentSystemLink = New EntityParentSystemLinkInfo() With {
                                          .EntityID = entityId,
                                          .SystemID = parentSystemId,
                                          .IsExcluded = False,
                                          .ParentSpec = objSpec
                                       }
          ' Without explicit parentSystemIds, a new link is scoped to this entity's remaining
          ' new system IDs.
          If parentSystemIds IsNot Nothing Then
            parentSystemLink.Add(False, parentSystemIds, linkSaveListItemType)
          Else
            parentSystemLink.Add(False, currentParentSystemIds, linkSaveListItemType)
          End If
        Next
      Next

    Catch ex As Exception
      Throw
    End Try
  End Sub

  ''' <summary>
  '''  Initialise Remove Entity Spidering
  ''' </summary>
  ''' <remarks></remarks>
  Friend Sub InitRemoveSystemProgress()
    ' Must run before a removal pass so that progress and the reported list start empty.
    _removeEntitySpideredProgressIndex = 0
    _entitiesReported = New List(Of String)
  End Sub

#End Region
#End Region

End Class
