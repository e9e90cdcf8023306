' Keeps a flat, ordered list of restructure keywords and reorders it to match a new structure
' given as XML. Each keyword has an id and a parent id, and the tree is at most three levels deep.
' Transform is the entry point: it lifts out user-created and pending-delete keywords, then walks
' each KW element and moves keywords to new parents and positions through Move and its helpers. It
' then reinserts the lifted keywords, clones value-bearing keywords that gained children, and
' rewrites every SortOrder to its list index. RestructureModel saves the model and
' RestructurePreviewXML builds nested XML, but both act only after Transform sets the completion
' flag.
Imports NorleZo
Imports DorvaBex

Public Class RestructureEngine
  Inherits ArrayList

  ''' <summary>
  ''' Set only at the very end of Transform; until then RestructureModel does nothing and
  ''' RestructurePreviewXML returns Nothing.
  ''' </summary>
  Private _transformCompleted As Boolean = False
  ''' <summary>
  ''' Passed through to the clone, remove, update and add calls made on model keywords, guidance and
  ''' actions.
  ''' </summary>
  Private _editorIDs As List(Of Guid)
  ''' <summary>
  ''' When True, value keywords that gain children are not cloned, temporary-validate flags are
  ''' cleared, no new-item guidance is created, and saves use the InitialImport save type.
  ''' </summary>
  Private _isAcceptAll As Boolean

  ' Offset for all new user created keywords
  Public _sortOrderOffset As Integer

  ''' <summary>
  ''' Decides whether clones receive an OfficeMasterID, which special keywords RemoveSpecialKeywords
  ''' lifts out, and the SourceType of created guidance; it is also handed to every keyword wrapper
  ''' constructor.
  ''' </summary>
  Private _isRestructureFromOfficeMaster As Boolean

  ''' <summary>
  ''' Constructor for RestructureEngine.
  ''' </summary>
  ''' <param name="isRestructureFromOfficeMaster">Indicates whether the restruct is from OfficeMaster</param>
  ''' <param name="editorIDs"></param>
  ''' <param name="isAcceptAll"></param>
  ''' <remarks></remarks>
  Public Sub New(isRestructureFromOfficeMaster As Boolean, Optional editorIDs As List(Of Guid) = Nothing, Optional isAcceptAll As Boolean = False)
    _isRestructureFromOfficeMaster = isRestructureFromOfficeMaster
    _editorIDs = editorIDs
    _isAcceptAll = isAcceptAll

    ' The offset starts at zero for each engine, and ChangeParent raises it by one for each clone
    ' it inserts. Transform adds it to every incoming QUAVOVEXSortOrder before comparing that
    ' value with the current index. For example, after two clones a keyword with sort order 5 is
    ' expected at index 7.
    _sortOrderOffset = 0
  End Sub

  ''' <summary>
  ''' Targets the anchor's index minus one under the anchor's parent; because Move inserts first and
  ''' removes the old entry afterwards, the final index also depends on which side of the target the
  ''' keyword started.
  ''' </summary>
  Private Sub MoveAboveSibling(ByVal keywordId As Guid, ByVal anchorKeywordId As Guid)

    Dim anchorKeyword As RestructureKeyword = Me(anchorKeywordId)
    Dim insertSortOrder As Integer = Me.IndexOf(anchorKeyword) - 1
    Move(keywordId, insertSortOrder, anchorKeyword.ParentKeywordID)

  End Sub

  ''' <summary>
  ''' Targets the slot right after the anchor's current index; when the parent is omitted, Move
  ''' treats the keyword as top level.
  ''' </summary>
  Private Sub MoveBelowSibling(ByVal keywordId As Guid, ByVal anchorKeywordId As Guid, Optional parentKeywordId As Guid = Nothing)

    Dim insertSortOrder As Integer = Me.IndexOf(Me(anchorKeywordId)) + 1
    Move(keywordId, insertSortOrder, parentKeywordId)

  End Sub

  ''' <summary>
  ''' Re-parents a keyword during Transform, aiming just after the anchor, which is the KW element
  ''' that precedes it in the new structure. If the old parent loses its last child, that parent
  ''' stops being a component. If the new parent already carries a value and is not flagged
  ''' NowHasSubItems, the parent is cloned unless accept-all is set, and the moving keyword is
  ''' placed below that clone.
  ''' </summary>
  Private Sub ChangeParent(ByVal keywordId As Guid, ByVal anchorKeywordId As Guid, ByVal parentKeywordId As Guid)

    ' Computed before any removal or cloning, so the index refers to the anchor's position on
    ' entry.
    Dim insertSortOrder As Integer = Me.IndexOf(Me(anchorKeywordId)) + 1

    '' Remove the moving keyword from the children of the existing parent
    Dim movingKeyword As RestructureKeyword = Me(keywordId)
    ' Looking up an empty parent id returns Nothing, so top-level keywords skip the component-flag
    ' cleanup.
    Dim parentKeyword As RestructureKeyword = Me(movingKeyword.ParentKeywordID)
    If Not parentKeyword Is Nothing Then
      RemoveChildFromParent(keywordId, parentKeyword.KeywordId)
    End If

    ' An empty target means the keyword becomes top level; the final branch hands the empty id to
    ' Move.
    If parentKeywordId <> Guid.Empty Then

      '' Add the targeted parent keyword to the moving keyword
      Dim newParentKeyword As RestructureKeyword = Me(parentKeywordId)
      ' Runs before the value check, so an excluded target parent (and its excluded parent) is
      ' re-added as soon as a non-excluded keyword moves under it.
      Me.ReAddKeywords(keywordId, parentKeywordId)

      ' A target parent without a value simply receives the child at the anchor position.
      If Not newParentKeyword.HasValue Then
        '' Set the targeted parent keyword as a component keyword if necessary
        '----------------------------------------------------------------------
        Move(keywordId, insertSortOrder, parentKeywordId)
      Else

        ' HasValue is already known to be True here, so the choice rests on whether the parent is
        ' flagged NowHasSubItems.
        If newParentKeyword.HasValue AndAlso Not newParentKeyword.Actions.Contains(RestructureKeyword.RestructureKeywordActions.NowHasSubItems) Then
          ' Restore any parked keywords
          Me.UnparkKeywords(keywordId, False)

          ' Without accept-all, a temporary copy of the parent is made; CloneKeyword marks it
          ' NewTempItem and places it directly below the parent.
          If Me._isAcceptAll = False Then

            'clone new keyword
            Dim newKeywordId As Guid = CloneKeyword(parentKeywordId)

            '' Set the component flag for the moving keyword and add the clonned keyword to orphan its children
            _sortOrderOffset += 1
            ' The moving keyword goes right after the clone instead of at the original anchor
            ' index; the offset bump keeps Transform's later index comparisons aligned with the
            ' extra entry.
            MoveBelowSibling(keywordId, newKeywordId, parentKeywordId)
          Else

            '' Set the component flag for the moving keyword
            '------------------------------------------------
            Move(keywordId, insertSortOrder, parentKeywordId)

          End If


        Else
          ' The parent already carries the NowHasSubItems flag, so no clone is made and the
          ' keyword is moved plainly.
          Move(keywordId, insertSortOrder, parentKeywordId)
        End If
      End If

      ' Restore any parked keywords
      Me.UnparkKeywords(keywordId)


      ' Set after every branch, so the new parent is marked as having children whichever path was
      ' taken.
      newParentKeyword.IsComponent = True

    Else

      '' Add the moving keyword to the end of the parent's list of children at targeted anchor point
      Move(keywordId, insertSortOrder, parentKeywordId)

    End If


  End Sub

  ''' <summary>
  ''' Unparks the keyword's current parent (and a parked grandparent) only when the keyword itself
  ''' is not parked; nothing happens for a top-level keyword.
  ''' </summary>
  Private Sub UnparkKeywords(ByVal keywordID As Guid, Optional ByVal checkSelf As Boolean = True)
    Dim currentKeyword As RestructureKeyword = Me(keywordID)
    Dim parentKeyword As RestructureKeyword = Me(currentKeyword.ParentKeywordID)
    If Not parentKeyword Is Nothing Then
      Dim grandParentKeyword As RestructureKeyword = Nothing

      ' The grandparent is looked up only when the parent is not top level, so second-level
      ' keywords never query an empty id.
      If Guid.Empty.Equals(parentKeyword.ParentKeywordID) = False Then
        grandParentKeyword = Me(parentKeyword.ParentKeywordID)
      End If

      ' Unparking climbs at most two levels, matching the three-level depth of the tree.
      If parentKeyword.IsParked AndAlso Not currentKeyword.IsParked Then
        parentKeyword.UnparkKeyword()
        If Not grandParentKeyword Is Nothing AndAlso grandParentKeyword.IsParked Then
          grandParentKeyword.UnparkKeyword()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Works like UnparkKeywords but for exclusion, and checks the target parent passed in rather
  ''' than the keyword's current parent.
  ''' </summary>
  Private Sub ReAddKeywords(ByVal keywordID As Guid, ByVal parentKeywordID As Guid)
    Dim currentKeyword As RestructureKeyword = Me(keywordID)
    Dim parentKeyword As RestructureKeyword = Me(parentKeywordID)
    If Not parentKeyword Is Nothing Then
      Dim grandParentKeyword As RestructureKeyword = Nothing

      If Guid.Empty.Equals(parentKeyword.ParentKeywordID) = False Then
        grandParentKeyword = Me(parentKeyword.ParentKeywordID)
      End If

      ' An excluded keyword moving under an excluded parent leaves both excluded.
      If parentKeyword.IsExcluded AndAlso Not currentKeyword.IsExcluded Then
        parentKeyword.ReAddKeyword()
        If Not grandParentKeyword Is Nothing AndAlso grandParentKeyword.IsExcluded Then
          grandParentKeyword.ReAddKeyword()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Inserts the keyword after its last sibling in list order, or for a top-level keyword at
  ''' GetLowestInsertionPoint.
  ''' </summary>
  Private Sub MoveToBottom(ByVal keywordId As Guid)

    Dim movingKeyword As RestructureKeyword = Me(keywordId)

    '' Get the keyword's original position
    Dim oldIndex As Integer = Me.IndexOf(movingKeyword)

    Dim newIndex As Integer = 0
    If movingKeyword.ParentKeywordID <> Guid.Empty Then
      '' Add the moving keyword to the end of the parent's list of children
      Dim lastChild As RestructureKeyword = GetSiblingKeywords(keywordId).LastOrDefault()
      ' GetSiblingKeywords includes the keyword itself, so the last sibling can be the keyword.
      newIndex = Me.IndexOf(lastChild.KeywordId) + 1
      Insert(newIndex, movingKeyword)

    Else
      '' Add the moving keyword at the lowest available top level insertion point
      newIndex = GetLowestInsertionPoint()
      Insert(newIndex, movingKeyword)

    End If

  End Sub

  ''' <summary>
  ''' Core positioning routine. It sets ParentKeywordID and SortOrder, inserts the same object at
  ''' the new index, then removes the entry at the old index, and it returns the insertion index. A
  ''' position of -1, or one not below Count, appends the keyword after the last top-level sibling
  ''' or after the parent's last child.
  ''' </summary>
  Private Function Move(ByVal keywordID As Guid, Optional ByVal newPosition As Integer = -1, Optional ByVal parentKeywordId As Guid = Nothing) As Integer

    Dim oldIndex As Integer = IndexOf(keywordID)
    Dim newIndex As Integer = 0
    Dim movingKeyword As RestructureKeyword = Me(keywordID)

    ' In VB a Guid compared with Nothing is compared with Guid.Empty, so both tests accept the
    ' default argument.
    If parentKeywordId = Nothing OrElse parentKeywordId = Guid.Empty Then
      '' Top level keyword
      movingKeyword.ParentKeywordID = Guid.Empty

      ' A position equal to Count falls through to the append branch.
      If newPosition <> -1 AndAlso newPosition < Count Then
        newIndex = newPosition
        movingKeyword.SortOrder = newIndex
        Insert(newIndex, movingKeyword)
      Else
        ' The keyword is already marked top level, so its siblings are all top-level keywords,
        ' itself included, taken in list order.
        Dim lastSibling As RestructureKeyword = GetSiblingKeywords(keywordID).LastOrDefault()
        newIndex = IndexOf(lastSibling.KeywordId) + 1
        movingKeyword.SortOrder = newIndex
        Insert(newIndex, movingKeyword)
      End If

    Else
      Dim parentKeyword As RestructureKeyword = Me(parentKeywordId)

      '' Keywords can not go below the third level, so use the parent of a third level keyword
      If GetKeywordLevel(parentKeywordId) = 3 Then
        parentKeyword = Me(parentKeyword.ParentKeywordID)
        parentKeywordId = parentKeyword.KeywordId
      End If

      If newPosition <> -1 AndAlso newPosition < Count Then
        newIndex = newPosition
        movingKeyword.SortOrder = newIndex
        movingKeyword.ParentKeywordID = parentKeywordId
        Insert(newIndex, movingKeyword)
      Else
        Dim lastChild As RestructureKeyword = GetChildKeywords(parentKeywordId).LastOrDefault()
        newIndex = IndexOf(lastChild.KeywordId) + 1
        movingKeyword.SortOrder = newIndex
        movingKeyword.ParentKeywordID = parentKeywordId
        Insert(newIndex, movingKeyword)
      End If

    End If

    '' Remove the keyword from its original position
    If newIndex <= oldIndex Then
      oldIndex += 1
    End If
    RemoveAt(oldIndex)

    ' The returned value is the insertion index; when the keyword came from an earlier slot, its
    ' final index is one less.
    Return newIndex

  End Function

  ''' <summary>
  ''' Places the keyword immediately after its parent, ahead of the parent's other children.
  ''' </summary>
  Private Sub MoveBelowParent(ByVal keywordId As Guid, ByVal parentKeywordId As Guid)

    Dim insertSortOrder As Integer = IndexOf(parentKeywordId) + 1
    Move(keywordId, insertSortOrder, parentKeywordId)

  End Sub

  ''' <summary>
  ''' Makes a user-created copy of a keyword with a fresh id, marks it NewTempItem and places it as
  ''' the first child of the original, returning the new id. The new id is written as the copy's
  ''' source keyword id on both paths, and it is the id used to look the copy up afterwards.
  ''' </summary>
  Private Function CloneKeyword(ByVal parentKeywordID As Guid) As Guid

    Dim parentKeyword As RestructureKeyword = Me(parentKeywordID)
    Dim newKeywordId As Guid = Guid.NewGuid()

    If parentKeyword.PayloadType Is GetType(XElement) Then
      Dim xmlKeyword As XMLRestructureKeyword = DirectCast(parentKeyword, XMLRestructureKeyword)
      ' The XElement copy constructor deep-copies the payload, so the edits below leave the
      ' original element untouched.
      Dim newPayload As New XElement(xmlKeyword.Payload)

      newPayload.@tpe = CStr(Keyword.KeywordTypes.UserCreated)
      ' The "_USR" suffix is what RemoveSpecialKeywords and PositionSiblingUserCreated look for
      ' when recognising user-created keywords.
      newPayload.@id = parentKeyword.QUAVOVEXKeywordID & "_USR"
      newPayload.<GncID>.Value = parentKeyword.QUAVOVEXKeywordID & "_USR"
      newPayload.<quavovexKeywordID>.Value = parentKeyword.QUAVOVEXKeywordID & "_USR"
      newPayload.<id>.Value = Guid.NewGuid().ToString().ToLower()

      If _isRestructureFromOfficeMaster Then
        ' Guid text is written lowercase; the OfficeMasterID is filled only for office master
        ' restructures and is blank otherwise.
        newPayload.<OfficeMasterID>.Value = newKeywordId.ToString().ToLower()
      Else
        newPayload.<OfficeMasterID>.Value = ""
      End If

      newPayload.<sourceKeywordID>.Value = newKeywordId.ToString().ToLower()
      newPayload.<isParked>.Value = "false"
      newPayload.<isVisible>.Value = "true"
      ' The copy keeps the original's name in the first PrN/Txt element; First throws if either
      ' element is absent.
      newPayload.<PrN>.First().<Txt>.First().Value = parentKeyword.KeywordName

      ' Appended at the end with the original as parent; MoveBelowParent repositions it below.
      Add(newPayload, parentKeywordID)

    ElseIf parentKeyword.PayloadType Is GetType(Keyword) Then
      Dim modelKeyword As ModelRestructureKeyword = DirectCast(parentKeyword, ModelRestructureKeyword)
      Dim sourceKeyword As Keyword = modelKeyword.Payload

      Dim clonedKeyword As Keyword = sourceKeyword.Clone(sourceKeyword.ParentEntityID.Value, sourceKeyword.KeywordID, _editorIDs, False, True)
      clonedKeyword.KeywordType = Keyword.KeywordTypes.UserCreated
      clonedKeyword.QUAVOVEXKeywordID = sourceKeyword.QUAVOVEXKeywordID & "_USR"
      clonedKeyword.GuidanceID = sourceKeyword.GuidanceID & "_USR"

      If _isRestructureFromOfficeMaster Then
        clonedKeyword.OfficeMasterID = newKeywordId
      Else
        clonedKeyword.OfficeMasterID = Nothing
      End If

      clonedKeyword.SourceKeywordID = newKeywordId
      clonedKeyword.KeywordStatus = Keyword.KeywordStatuses.Active
      clonedKeyword.KeywordName = sourceKeyword.KeywordName

      '' The clone takes over the values, so remove the entities from the original keyword
      For Each childEntityLink As KeywordLinkInfo In sourceKeyword.GetChildEntityLinks()
        ' Entity links are removed from the source with the same editor ids used for the clone.
        childEntityLink.Remove(_editorIDs, False, False, False)
      Next

      ' Reads from the cache only the active validate actions whose item is the source keyword.
      Dim activeActions As List(Of ValidateAction) = (From v In sourceKeyword.ParentSpec.CacheAccessor.Read(Of ValidateAction)() Where v.ActionStatus = ValidateAction.ActionStatuses.Active AndAlso v.ItemID = sourceKeyword.KeywordID Select v).ToList()

      For Each action As ValidateAction In activeActions
        Dim flagType As Integer? = action.ValidateGuidanceLink.ValidateFlagType

        ' Only the four text and value change flag types are re-pointed to the clone; every other
        ' action stays on the original.
        If flagType = ValidateGuidance.ValidateGuidanceFlagType.KeywordTextChanged OrElse flagType = ValidateGuidance.ValidateGuidanceFlagType.KeywordValueChanged OrElse flagType = ValidateGuidance.ValidateGuidanceFlagType.KeywordValueAdded OrElse flagType = ValidateGuidance.ValidateGuidanceFlagType.KeywordValueRemoved Then
          '' Point the action at the cloned keyword
          action.ItemID = clonedKeyword.KeywordID
          ' The action's parent keyword becomes the source keyword, which is now the clone's
          ' parent in the tree.
          action.ParentKeywordID = sourceKeyword.KeywordID
          action.Update(_editorIDs, SaveListItemType.Undefined)
        End If
      Next

      Add(clonedKeyword)
    End If

    ' RestructureModel later sees NewTempItem and calls CreateDeletedFlags before adding the
    ' keyword.
    SetKeywordActionResult(newKeywordId, RestructureKeyword.RestructureKeywordActions.NewTempItem)
    ' Places the clone right after the original, so FinaliseComponentKeywords visits it next;
    ' having no children, it gets IsComponent False.
    MoveBelowParent(newKeywordId, parentKeywordID)

    Return newKeywordId

  End Function

  Private Sub SetKeywordActionResult(ByVal keywordID As Guid, ByVal actionResult As RestructureKeyword.RestructureKeywordActions)
    Me(keywordID).AddAction(actionResult)
  End Sub

  ''' <summary>
  ''' Clears the parent's component flag when, with the moving keyword excluded, the parent has no
  ''' children left; an empty parent id is ignored.
  ''' </summary>
  Private Sub RemoveChildFromParent(ByVal keywordId As Guid, ByVal parentKeywordId As Guid)
    '' The parent is no longer a component when the moving keyword was its only child
    If parentKeywordId <> Guid.Empty AndAlso Not GetChildKeywords(parentKeywordId).Where(Function(f) f.KeywordId <> keywordId).Any Then
      Me(parentKeywordId).IsComponent = False
    End If
  End Sub

  ''' <summary>
  ''' Returns the earlier index of the first keyword whose id contains "R_Exe" and the first
  ''' containing "R_Com", or Count when neither exists. With R_Exe at 10 and R_Com at 7, the result
  ''' is 7. When R_Exe is at 0, the zero test makes the R_Com index win, so R_Com at 4 gives 4.
  ''' </summary>
  Private Function GetLowestInsertionPoint() As Integer
    Dim executionKeyword As RestructureKeyword = Me.ToArray().Cast(Of RestructureKeyword).Where(Function(kw) kw.QUAVOVEXKeywordID.Contains("R_Exe")).Select(Function(kw) kw).FirstOrDefault
    Dim componentKeyword As RestructureKeyword = Me.ToArray().Cast(Of RestructureKeyword).Where(Function(kw) kw.QUAVOVEXKeywordID.Contains("R_Com")).Select(Function(kw) kw).FirstOrDefault

    Dim insertionPoint As Integer = Count

    If Not executionKeyword Is Nothing Then
      insertionPoint = IndexOf(executionKeyword.KeywordId)
    End If

    If Not componentKeyword Is Nothing Then
      Dim componentIndex As Integer = IndexOf(componentKeyword.KeywordId)
      If insertionPoint = 0 OrElse componentIndex < insertionPoint Then
        insertionPoint = componentIndex
      End If
    End If

    Return insertionPoint
  End Function

  ''' <summary>
  ''' Moves each "_USR" sibling of the keyword to the bottom of its sibling group, in ascending
  ''' SortOrder, so their relative order is kept.
  ''' </summary>
  Private Sub PositionSiblingUserCreated(keywordId As Guid)
    Dim siblings = GetSiblingKeywords(keywordId)
    Dim userCreatedSiblings = siblings.Where(Function(f) f.QUAVOVEXKeywordID.Contains("_USR"))

    For Each kw As RestructureKeyword In userCreatedSiblings.OrderBy(Function(f) f.SortOrder)
      MoveToBottom(kw.KeywordId)
    Next

  End Sub

  ''' <summary>
  ''' Wraps a model keyword, whose parent id comes from the wrapper constructor, and appends it at
  ''' the end.
  ''' </summary>
  Public Overloads Function Add(value As Keyword) As Integer
    Dim restructureKeyword As New ModelRestructureKeyword(value, Me._isRestructureFromOfficeMaster)
    Return MyBase.Add(restructureKeyword)
  End Function

  ''' <summary>
  ''' Appends a wrapper of either kind built from restructure XML; the flag picks a model wrapper or
  ''' an XML wrapper.
  ''' </summary>
  Public Function AddFromRestructureXML(value As XElement, isModelRestructure As Boolean) As Integer
    Dim index As Integer

    If isModelRestructure Then
      index = MyBase.Add(New ModelRestructureKeyword(value, Me._isRestructureFromOfficeMaster))
    Else
      index = MyBase.Add(New XMLRestructureKeyword(value, Me._isRestructureFromOfficeMaster))
    End If
    Return index
  End Function

  ''' <summary>
  ''' An omitted parent compares equal to Guid.Empty, so the keyword is appended as top level;
  ''' otherwise the wrapper gets the given parent.
  ''' </summary>
  Public Overloads Function Add(value As XElement, Optional ByVal parentKeywordID As Guid = Nothing) As Integer
    Dim index As Integer = 0
    If parentKeywordID = Nothing Then
      index = MyBase.Add(New XMLRestructureKeyword(value, Me._isRestructureFromOfficeMaster, Guid.Empty))
    Else
      index = MyBase.Add(New XMLRestructureKeyword(value, Me._isRestructureFromOfficeMaster, parentKeywordID))
    End If
    Return index
  End Function

  ''' <summary>
  ''' Does a linear search over a snapshot and returns the first keyword with the id, or Nothing.
  ''' Callers use the Nothing result to detect absent keywords; Transform, for example, skips KW
  ''' elements whose id is not found.
  ''' </summary>
  Default Friend Overloads ReadOnly Property Item(ByVal id As Guid) As RestructureKeyword
    Get
      Dim kwList = Me.ToArray().Cast(Of RestructureKeyword).Where(Function(kw) kw.KeywordId = id)
      If kwList.Select(Function(kw) kw).Any Then
        Return kwList.Select(Function(kw) kw).FirstOrDefault
      Else
        Return Nothing
      End If
    End Get
  End Property

  Private Overloads Function IndexOf(id As Guid) As Integer
    ' When the id is absent, Me(id) is Nothing and ArrayList.IndexOf then searches for a null
    ' entry, which yields -1 if there is none.
    Return MyBase.IndexOf(Me(id))
  End Function

  Private Function GetParentKeyword(id As Guid) As RestructureKeyword
    Dim targetParentKeywordID As Guid = Me(id).ParentKeywordID
    Return Me(targetParentKeywordID)
  End Function

  Private Function GetSiblingKeywords(id As Guid) As List(Of RestructureKeyword)
    Dim targetParentKeywordID As Guid = Me(id).ParentKeywordID
    ' The result includes the keyword itself, in list order; for a top-level keyword it is every
    ' top-level keyword.
    Return Me.ToArray().Cast(Of RestructureKeyword).Where(Function(kw) kw.ParentKeywordID = targetParentKeywordID).Select(Function(kw) kw).ToList
  End Function

  Private Function GetChildKeywords(id As Guid) As List(Of RestructureKeyword)
    ' Children are returned in list order; a leaf gives an empty list, and Guid.Empty gives all
    ' top-level keywords.
    Return Me.ToArray().Cast(Of RestructureKeyword).Where(Function(kw) kw.ParentKeywordID = id).Select(Function(kw) kw).ToList
  End Function

  ''' <summary>
  ''' Removes special keywords and returns them in list order for ReincludeSpecialKeywords. Matches
  ''' are collected first and removed afterwards, because changing an ArrayList during For Each
  ''' invalidates the enumerator.
  ''' </summary>
  Private Function RemoveSpecialKeywords() As List(Of RestructureKeyword)
    Dim userCreatedKeyword As New List(Of RestructureKeyword)

    For Each kw As RestructureKeyword In Me
      If _isRestructureFromOfficeMaster Then
        ' For an Office Master restructure, we should remove keywords created via Validate and keywords pending deletion.
        If (kw.QUAVOVEXKeywordID.Contains("_USR") AndAlso Not kw.IsOfficeMaster) OrElse kw.PendingDelete Then
          userCreatedKeyword.Add(kw)
        End If
      Else
        ' For an Implementation restructure, we should remove keywords created via model merge or via Validate.
        If kw.QUAVOVEXKeywordID.Contains("_USR") OrElse kw.PendingDelete Then
          userCreatedKeyword.Add(kw)
        End If
      End If
    Next

    For Each kw In userCreatedKeyword
      Remove(kw)
    Next

    Return userCreatedKeyword

  End Function

  ''' <summary>
  ''' Returns 1 for top level and 2 when the parent is top level; anything deeper reports 3. The
  ''' parent must be in the list, or the lookup below fails.
  ''' </summary>
  Private Function GetKeywordLevel(id As Guid) As Integer

    Dim level As Integer
    Dim targetParentKeywordID As Guid = Me(id).ParentKeywordID
    If targetParentKeywordID = Nothing Then
      level = 1
    Else
      Dim parentOfParentKeyword As RestructureKeyword = GetParentKeyword(id)
      If parentOfParentKeyword.ParentKeywordID = Nothing Then
        level = 2
      Else
        level = 3
      End If
    End If

    Return level

  End Function

  ''' <summary>
  ''' Expects KW descendants in the order of the new structure. A keyword missing from the list is
  ''' skipped, and its element can still serve as an anchor only for ChangeParent. Must run before
  ''' RestructureModel or RestructurePreviewXML produce anything.
  ''' </summary>
  Public Sub Transform(ByVal newStructure As XElement)

    '' Step 1: Get the new structure of the restructure
    Dim newKeywords As List(Of XElement) = newStructure.Descendants(XName.Get("KW", "")).ToList

    '' Step 2: Remove all user created keywords from the current list, and hold them temporarily to restore their order
    '' this will prevent the userCreated keywords from being moved to the end of the collection
    Dim userCreatedKeywords As List(Of RestructureKeyword) = RemoveSpecialKeywords()

    '' Step 3: Set each keyword's new parent and new position
    '' removing any keywords which are no longer been used.
    '' --------------------------------------------------------

    For i As Integer = 0 To newKeywords.Count - 1

      '' Get new keyword information
      Dim keywordElement As XElement = newKeywords(i)
      ' Each KW element needs an id GUID and an integer QUAVOVEXSortOrder attribute, or Parse
      ' throws. A missing ParentKeywordID means top level.
      Dim id As Guid = Guid.Parse(keywordElement.@id)
      Dim targetParentKeywordID As Guid
      If keywordElement.@ParentKeywordID Is Nothing Then
        targetParentKeywordID = Guid.Empty
      Else
        targetParentKeywordID = Guid.Parse(keywordElement.@ParentKeywordID)
      End If

      Dim sortOrder As Integer = Integer.Parse(keywordElement.@QUAVOVEXSortOrder)
      ' Captured before any re-parenting in this iteration, so the position test below compares
      ' against the index from before that move.
      Dim index As Integer = Me.IndexOf(id)

      Dim kw As RestructureKeyword = Me(id)

      If kw Is Nothing Then
        '' Item has been deleted
        Continue For
      End If

      '------------------ Move to below parent or sibling ---------------------------------

      If kw.ParentKeywordID <> targetParentKeywordID Then
        '' Get the anchor keyword that will become the new parent
        If i = 0 Then
          ' The first KW element has no predecessor to anchor on, so the keyword goes to index 0
          ' as top level.
          Me.Move(id, 0)
        Else
          Dim anchorKeyword As XElement = newKeywords(i - 1)

          Dim anchorKeywordId As Guid = Guid.Parse(anchorKeyword.@id)
          Dim anchorKeywordParentId As Guid

          Guid.TryParse(anchorKeyword.@ParentKeywordID, anchorKeywordParentId)
          ChangeParent(id, anchorKeywordId, targetParentKeywordID)
        End If
      End If

      '------------------ Move to above parent or sibling ---------------------------

      If index <> sortOrder + _sortOrderOffset Then
        '' New position
        If Me.Count = newKeywords.Count + _sortOrderOffset Then
          ' When Count equals the element count plus the clones, the indexes line up and sortOrder
          ' plus offset is used directly: with 20 elements, one clone and Count 21, sort order 4
          ' targets index 5.
          Me.Move(id, sortOrder + _sortOrderOffset, targetParentKeywordID)

        Else

          ' Sort order 0 sends the keyword to the top of the list.
          If Not sortOrder = 0 Then
            ' A keyword with no siblings is placed right below its parent; with siblings it
            ' anchors on the nearest earlier KW element that is still present.
            If GetSiblingKeywords(id).Count > 1 Then
              Dim keywordFound As Boolean = False
              Dim parentKeywordIndex = i - 1
              Dim parentKeyword As XElement = Nothing

              ' Walks backwards past deleted keywords; parentKeyword stays Nothing only when the
              ' loop never runs, which happens when i is 0.
              While keywordFound = False And parentKeywordIndex >= 0
                parentKeyword = newKeywords(parentKeywordIndex)
                If Not Me.Item(Guid.Parse(parentKeyword.@id)) Is Nothing Then
                  keywordFound = True
                Else
                  parentKeywordIndex -= 1
                End If
              End While

              If Not parentKeyword Is Nothing Then
                Dim prevID As Guid = Guid.Parse(parentKeyword.@id)
                Dim targetParentId As Guid
                Guid.TryParse(parentKeyword.@ParentKeywordID, targetParentId)

                ' An anchor that is neither a sibling nor the target parent, such as a child of a
                ' preceding sibling, leads to no move here.
                If targetParentId = targetParentKeywordID Then
                  '' The anchor is a sibling
                  MoveBelowSibling(id, prevID, targetParentKeywordID)

                ElseIf prevID = targetParentKeywordID Then
                  '' The anchor is the parent
                  MoveBelowParent(id, prevID)

                End If

              Else
                MoveBelowParent(id, targetParentKeywordID)

              End If

            Else

              ' With no other siblings, the keyword becomes the first entry after its parent.
              MoveBelowParent(id, targetParentKeywordID)

            End If

          Else

            Me.Move(id, 0)

          End If

        End If
      End If

    Next

    '' Step 4: Re-insert special keywords
    ReincludeSpecialKeywords(userCreatedKeywords)

    '' Step 5: Set up any newly orphaned keywords and finally reset the GOV sort order
    FinaliseComponentKeywords()
    ' Rewrites every SortOrder from the final list index, so the intermediate values set by Move
    ' do not survive.
    FinaliseSortOrder()

    ' Unlocks RestructureModel and RestructurePreviewXML.
    _transformCompleted = True

  End Sub

  ''' <summary>
  ''' Keywords are handled in removal order, and each child goes after the parent's current last
  ''' child, so special keywords keep their relative order. When the parent has no children, the
  ''' keyword goes right after it; if that parent is at level 3, the keyword is re-parented to the
  ''' parent's own parent so the tree stays three levels deep.
  ''' </summary>
  Private Sub ReincludeSpecialKeywords(userCreatedKeywords As List(Of RestructureKeyword))
    For Each kw As RestructureKeyword In userCreatedKeywords

      '' If there parent is being removed from the model then move to the end of the list of that keywords type 
      '' 'L1' 'L2' 'L3'. Otherwise leave them in position

      If kw.ParentKeywordID = Nothing Then
        ' The insertion point is recomputed for each keyword, because earlier inserts shift the
        ' R_Exe and R_Com keywords.
        Insert(GetLowestInsertionPoint, kw)
      Else
        Dim parentLastChild As RestructureKeyword = GetChildKeywords(kw.ParentKeywordID).LastOrDefault

        If Not parentLastChild Is Nothing Then
          Dim newIndex As Integer
          newIndex = IndexOf(parentLastChild.KeywordId) + 1
          kw.SortOrder = newIndex
          Insert(newIndex, kw)
        Else
          Dim newIndex As Integer
          newIndex = IndexOf(kw.ParentKeywordID) + 1
          kw.SortOrder = newIndex

          If GetKeywordLevel(kw.ParentKeywordID) > 2 Then
            Dim l2Parent As Guid = Me(kw.ParentKeywordID).ParentKeywordID
            kw.ParentKeywordID = l2Parent
          End If

          Insert(newIndex, kw)
        End If

      End If

    Next

  End Sub

  ''' <summary>
  ''' Marks keywords as components exactly when they have children. Without accept-all, it clones
  ''' each value-bearing parent so its values move to a child copy. The For bound is fixed on entry,
  ''' and each clone is inserted just after its original.
  ''' </summary>
  Private Sub FinaliseComponentKeywords()

    'clonning loops
    For i As Integer = 0 To Me.ToArray.Count - 1

      Dim kw As RestructureKeyword = DirectCast(MyBase.Item(i), RestructureKeyword)

      If GetChildKeywords(kw.KeywordId).Any Then

        ' A keyword with both children and a value is unparked before cloning, so the clone's
        ' source is active.
        If kw.HasValue Then
          If kw.IsParked Then
            kw.UnparkKeyword()
          End If

          If Me._isAcceptAll = False Then

            CloneKeyword(kw.KeywordId)
          End If
        End If

        '' Set component flag
        kw.IsComponent = True

      Else

        '' Remove orphaned keywords from component status
        kw.IsComponent = False

      End If

    Next

  End Sub

  ''' <summary>
  ''' Gives each keyword a 0-based SortOrder equal to its final list index.
  ''' </summary>
  Private Sub FinaliseSortOrder()

    For i As Integer = 0 To Me.ToArray.Count - 1
      ' We need to set these so that we don't trigger a RestructureSortOrder validate action (in the Move method) for a recent restructure.
      ' It is very important that we do not set the SortOrder of any UserCreated keyword created in Validate, this is because it interferes
      ' with the final restructure when that item is moved.
      Dim kw As RestructureKeyword = DirectCast(MyBase.Item(i), RestructureKeyword)
      kw.SuppressMoveFlag = True
      kw.SortOrder = i

    Next

  End Sub

  ''' <summary>
  ''' Only after Transform does it save each keyword back to the model. Every entry is cast to
  ''' ModelRestructureKeyword, so the list must hold only model wrappers. For each keyword it
  ''' re-adds it if flagged, refreshes the payload, maps the parent id to the model's KeywordID and
  ''' derives GuidanceID for components. It then records sort-order info for temporary validates and
  ''' finally adds or updates the keyword.
  ''' </summary>
  Public Sub RestructureModel(parentEntity As Entity, licenceInfo As LicenceInfo)
    Dim saveType As SaveListItemType = SaveListItemType.Undefined

    If _isAcceptAll Then
      ' Accept-all saves use InitialImport; all others use Undefined.
      saveType = SaveListItemType.InitialImport
    End If

    If _transformCompleted Then

      '' Save changes to the model
      For Each restructureKeyword As ModelRestructureKeyword In Me.ToArray().Cast(Of ModelRestructureKeyword).Select(Function(kw) kw)

        ' Keywords flagged Added are re-added to the parent entity before their payload is saved.
        If restructureKeyword.Actions.Contains(RestructureKeyword.RestructureKeywordActions.Added) Then
          restructureKeyword.ReAddKeyword(_editorIDs, parentEntity, licenceInfo, Me._isAcceptAll)
        End If

        If Not restructureKeyword.Payload Is Nothing Then

          ' Update the keywords payload
          '-----------------------------
          restructureKeyword.UpdatePayload()

          Dim keywordName As Keyword = restructureKeyword.Payload

          ' Only under accept-all are a keyword's entity links dropped once it has gained
          ' sub-items; `And` evaluates both operands.
          If restructureKeyword.Actions.Contains(RestructureKeyword.RestructureKeywordActions.NowHasSubItems) And Me._isAcceptAll = True Then
            ' If the keyword once pointed to an entity but now has sub items
            ' then remove entity from keyword and set old entity to pending
            ' delete.
            Dim childEntitiesLink As KeywordLinkInfo() = keywordName.GetChildEntityLinks()
            Dim childEntitiesId As Guid() = (From f In childEntitiesLink Select f.ChildEntityID).ToArray
            Dim childEntitiesStringId As String() = Array.ConvertAll(Of Guid, String)(childEntitiesId, Function(x) x.ToString()).ToArray
            keywordName.UnlinkEntity(childEntitiesStringId, keywordName.ParentSystemIDs, True)

            For Each childEntityLink As KeywordLinkInfo In childEntitiesLink
              childEntityLink.Remove(Nothing, True, False, False)
            Next
          End If

          ' Set the parent keyword ID of the keyword from the model.
          ' ---------------------------------------------------------
          Dim targetParentKeyword As ModelRestructureKeyword = Me(restructureKeyword.ParentKeywordID)
          ' Restructure ids are mapped to the parent payload's KeywordID; when a non-empty parent
          ' id is not found, the payload's parent is left unchanged.
          If Not targetParentKeyword Is Nothing Then
            keywordName.ParentKeywordID = targetParentKeyword.Payload.KeywordID
          ElseIf restructureKeyword.ParentKeywordID = Guid.Empty Then
            keywordName.ParentKeywordID = Nothing
          End If


          ' A component's GuidanceID becomes the parent's GuidanceID, an underscore and its
          ' AuthEnvID, and is copied into QUAVOVEXKeywordID; parent "G12" with AuthEnvID "3" gives
          ' "G12_3". A parent with an empty GuidanceID leaves both fields as they were, and a
          ' top-level component uses the entity's GuidanceID.
          If keywordName.KeywordType = Keyword.KeywordTypes.Component Then
            If Not targetParentKeyword Is Nothing Then
              If Not String.IsNullOrEmpty(targetParentKeyword.GuidanceID) Then
                keywordName.GuidanceID = String.Format("{0}_{1}", targetParentKeyword.GuidanceID, keywordName.AuthEnvID)
                keywordName.QUAVOVEXKeywordID = keywordName.GuidanceID
              End If
            Else
              keywordName.GuidanceID = String.Format("{0}_{1}", parentEntity.GuidanceID, keywordName.AuthEnvID)
              keywordName.QUAVOVEXKeywordID = keywordName.GuidanceID
            End If
          End If

          ' Update keywords restucture action for AuthEnvID.
          ' -------------------------------------------------
          Dim allValidates As XElement = Nothing

          ' IsTemporaryValidate is nullable, so Nothing counts as not temporary.
          If keywordName.IsTemporaryValidate IsNot Nothing AndAlso keywordName.IsTemporaryValidate Then
            '' The keyword is a temporary keyword, create a validate action
            ' -----------------------------------------------------------------
            If keywordName.SortOrder = 0 Then
              ' A keyword at sort order 0 records only its id; any other records the entry before
              ' it.
              allValidates = <Info>
                                 <NBSID><%= keywordName.QUAVOVEXKeywordID %></NBSID>
                               </Info>
            Else
              ' An Integer index resolves to the inherited ArrayList indexer, giving the preceding
              ' entry in final order, whose SO equals its list index after FinaliseSortOrder.
              Dim previousItem As ModelRestructureKeyword = Me(Me.IndexOf(restructureKeyword.KeywordId) - 1)
              allValidates = _
              <Info>
                  <NBSID><%= keywordName.QUAVOVEXKeywordID %></NBSID>
                  <PrevKeyword>
                    <ID><%= previousItem.KeywordId.ToString %></ID>
                    <SO><%= previousItem.SortOrder %></SO>
                    <PK><%= If(targetParentKeyword Is Nothing, Guid.Empty.ToString, keywordName.ParentKeywordID.ToString) %></PK>
                  </PrevKeyword>
                </Info>

            End If

            ' Uses the first RestructureSortOrder action on this keyword; when none exists, the
            ' built info is not stored.
            Dim restructureAction = (From v In keywordName.ParentSpec.CacheAccessor.Read(Of ValidateAction)() Where v.ValidateGuidanceLink.ValidateFlagType = ValidateGuidance.ValidateGuidanceFlagType.RestructureSortOrder AndAlso v.ItemID = keywordName.KeywordID Select v).FirstOrDefault()

            If Not restructureAction Is Nothing Then
              restructureAction.AdditionalInfo = allValidates.ToString
              restructureAction.Update(_editorIDs, saveType)
            End If

          End If

          ' Update the keyword
          ' -------------------
          If restructureKeyword.Actions.Contains(RestructureKeyword.RestructureKeywordActions.Added) Then
            ' Added keywords are added, NewTempItem clones first get guidance and an action and
            ' are then added, and every other keyword is updated.
            keywordName.Add(False, _editorIDs, saveType)
          ElseIf restructureKeyword.Actions.Contains(RestructureKeyword.RestructureKeywordActions.NewTempItem) Then
            Me.CreateDeletedFlags(keywordName, _editorIDs, saveType)
            keywordName.Add(False, _editorIDs, saveType)
          Else
            keywordName.Update(_editorIDs, False, saveType)
          End If

        End If

      Next

    End If

  End Sub


  ''' <summary>
  ''' This function returns the full structure in an unpopulated XElement.  Calling function can update this
  ''' document with EDXs.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RestructurePreviewXML() As XElement
    Dim xmlDocumentEBdy As XElement

    ' Before Transform there is nothing to preview, and Nothing is returned.
    If _transformCompleted Then

      xmlDocumentEBdy = <EBdy></EBdy>

      ' Builds an EBdy element holding the top-level payloads in list order, with children and
      ' grandchildren nested under PrV elements; every entry is cast to XMLRestructureKeyword.
      For Each aKeyword As XMLRestructureKeyword In Me.ToArray().Cast(Of XMLRestructureKeyword)().Select(Function(kw) kw).Where(Function(kw) kw.ParentKeywordID = Guid.Empty)

        '' Update the keywords payload
        aKeyword.UpdatePayload()

        Dim xPayload As XElement = aKeyword.Payload

        For Each aKeywordChild As XMLRestructureKeyword In Me.ToArray().Cast(Of XMLRestructureKeyword)().Select(Function(kw) kw).Where(Function(kw) kw.ParentKeywordID = aKeyword.KeywordId)

          aKeywordChild.UpdatePayload()
          Dim xChildPayload As XElement = aKeywordChild.Payload

          For Each akGrandChild As XMLRestructureKeyword In Me.ToArray().Cast(Of XMLRestructureKeyword)().Select(Function(kw) kw).Where(Function(kw) kw.ParentKeywordID = aKeywordChild.KeywordId)

            akGrandChild.UpdatePayload()
            Dim xGrandChildPayload As XElement = akGrandChild.Payload

            ' A PrV element is created only when a child exists, so leaf payloads get none.
            If xChildPayload.Elements(XName.Get("PrV", "")).FirstOrDefault Is Nothing Then
              xChildPayload.Add(New XElement("PrV"))
            End If
            xChildPayload.Elements(XName.Get("PrV", "")).FirstOrDefault.Add(xGrandChildPayload)
          Next


          If xPayload.Elements(XName.Get("PrV", "")).FirstOrDefault Is Nothing Then
            xPayload.Add(New XElement("PrV"))
          End If
          xPayload.Elements(XName.Get("PrV", "")).FirstOrDefault.Add(xChildPayload)
        Next

        ' Each top-level payload is appended only after its whole subtree has been attached.
        xmlDocumentEBdy.Add(xPayload)
      Next


      Return xmlDocumentEBdy

    Else
      Return Nothing
    End If


  End Function


  ''' <summary>
  ''' Handles a clone being saved. It clears IsTemporaryValidate under accept-all or for an office
  ''' master editor. Without accept-all, it also creates a CreateNewItemRestructure guidance and
  ''' then an active action on the keyword linked to it. The guidance is added first because the
  ''' action carries its id.
  ''' </summary>
  Private Sub CreateDeletedFlags(targetKeyword As Keyword, ByVal editorIds As List(Of Guid), ByVal saveType As SaveListItemType)
    If Me._isAcceptAll = True OrElse targetKeyword.ParentSpec.IsOfficeMasterEditor Then
      targetKeyword.IsTemporaryValidate = False
    End If

    If Me._isAcceptAll = False Then
      Dim newGuidance As ValidateGuidance = ValidateGuidance.CreateNewValidateGuidance(targetKeyword.ParentSpec)
      With newGuidance
        .AuthorID = "jalriVik"
        .ParentSpec = targetKeyword.ParentSpec
        .DocumentItemID = Guid.NewGuid()
        .EditorID = "restructure"
        ' This is the new id that CloneKeyword wrote as the clone's SourceKeywordID.
        .SourceItemID = targetKeyword.SourceKeywordID.Value
        .TechnicalChangeType = ValidateGuidance.TechnicalChangeTypes.NotTechnical
        .UpdateID = Guid.NewGuid()
        .ValidateFlagType = ValidateGuidance.ValidateGuidanceFlagType.CreateNewItemRestructure
        .LastModifiedDate = DateTime.Now
        .ValidatePollingID = Guid.NewGuid()
        ' Office master restructures are tagged OfficeMaster; all others are tagged
        ' ModelRestructure.
        .SourceType = If(_isRestructureFromOfficeMaster, ValidateGuidanceLink.SourceTypes.OfficeMaster, ValidateGuidanceLink.SourceTypes.ModelRestructure)
      End With

      newGuidance.Add(False, editorIds, saveType)

      Dim editorEntityNotate As String = ""
      ' The notation comes from the first editor's primary classification item; without editors it
      ' stays an empty string.
      If editorIds.Any Then
        editorEntityNotate = targetKeyword.ParentSpec.GetEntityByID(editorIds.First).PrimaryClassificationItem.Notation
      End If

      Dim newAction As ValidateAction = ValidateAction.CreateNewValidateAction(targetKeyword.ParentSpec, newGuidance)
      With newAction
        .ItemID = targetKeyword.KeywordID
        .ParentSpec = targetKeyword.ParentSpec
        .ValidateGuidanceID = newGuidance.ValidateGuidanceID
        .ParentEntityID = targetKeyword.ParentEntityID
        .ParentKeywordID = targetKeyword.ParentKeywordID
        .DateCreated = Date.Now
        .DateLastModified = Date.Now
        .ActionStatus = ValidateAction.ActionStatuses.Active
        .IsParked = False
        .AdditionalInfo = Nothing
        If editorIds.Any Then
          ' The first editor id becomes the system or prelim id; with no editors this is left
          ' unset.
          .ParentSystemOrPrelimID = editorIds.First
        End If
        .ParentSystemOrPrelimNotation = editorEntityNotate
      End With
      newAction.Add(False, editorIds, saveType)
    End If
  End Sub


End Class
