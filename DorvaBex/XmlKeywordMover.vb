' Rewrites a keyword tree held as LINQ to XML after a moved or renamed flag arrives. Pr elements
' are keywords, and a keyword's children sit in its first PrV element. An iscomp attribute is set
' when a keyword takes child keywords and cleared when its only child leaves. SetKeyword,
' SetEntityXml and SetFlag must run before ProcessMovement, because the fields they fill are
' shared by every private step. ProcessMovement compares the starting NBSID with the flagged one
' and picks a handler. Each handler recomputes descendant NBSIDs, moves elements through
' SetValidateParent or ReparentKeyword, and writes identifiers back through
' ChangeQUAVOVEXKeywordID.
Imports Microsoft.ApplicationInsights

<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)>
Public Class XmlKeywordMover
    ''' <summary>
    ''' Identifier read from the keyword when SetKeyword runs; it is the "from" side of
    ''' CalculateMovementType and is not updated after the move.
    ''' </summary>
    Private m_idStartingID As KeywordChanges.NBSID
    ''' <summary>
    ''' Stays Nothing when SetFlag gets an action outside ValidActions, which makes ProcessMovement
    ''' do nothing.
    ''' </summary>
    Private m_kwCurrentValData As KeywordChanges.KeywordValidateData
    ''' <summary>
    ''' Captured before any move, so ProcessPromoted can pick the siblings that came after the
    ''' keyword in its original position.
    ''' </summary>
    Private m_intOldSortOrder As Integer
    Private m_xKeyword As XElement
    ''' <summary>
    ''' Root whose Pr descendants are searched by source ID and renumbered by FixEntitySortOrder;
    ''' when it is Nothing, those lookups find nothing.
    ''' </summary>
    Private m_xEntity As XElement
    Private Shared ReadOnly ValidActions As New HashSet(Of ValidateUtil.ActionType) From {
        ValidateUtil.ActionType.UPDATE_CI_MOVED, ValidateUtil.ActionType.UPDATE_CI_RENAMED_QUAVOVEX
    }

    Public Sub SetKeyword(xKeyword As XElement)
        ' Integer.Parse below throws if sortOrder is missing or not numeric, so the keyword must
        ' carry a valid sortOrder.
        If xKeyword Is Nothing Then Throw New KeywordUpdateException("Cannot use a null keyword.") 'Cannot process a null keyword

        m_idStartingID = New KeywordChanges.NBSID(ExtractQUAVOVEXKeywordID(xKeyword))
        m_intOldSortOrder = Integer.Parse(xKeyword.Elements("sortOrder").Value)
        m_xKeyword = xKeyword
    End Sub

    Public Sub SetEntityXml(xEntity As XElement)
        m_xEntity = xEntity
    End Sub

    Public Sub SetFlag(xFlagData As XElement, enmFlagType As ValidateUtil.ActionType)
        Dim kwValData As KeywordChanges.KeywordValidateData = Nothing

        If ValidActions.Contains(enmFlagType) Then
            kwValData = New KeywordChanges.KeywordValidateData
            kwValData.FlagType = enmFlagType
            ' Elements(...).Value reads the first matching element and gives Nothing when there is
            ' none.
            kwValData.NewID = xFlagData.Elements("NBSID").Value()

            Dim guidParentID As Guid
            kwValData.NewParentID = Guid.Empty
            ' A missing or unparsable NewParent leaves the parent empty, so SetValidateParent then
            ' positions by the previous keyword alone.
            If xFlagData.Elements("NewParent").Any() AndAlso Guid.TryParse(xFlagData.Elements("NewParent").Elements("ID").Value, guidParentID) Then kwValData.NewParentID = guidParentID

            If (xFlagData.Elements("PrevKeyword").Any()) Then
                kwValData.PreviousID = Guid.Parse(xFlagData.Elements("PrevKeyword").Elements("ID").Value())
                ' The moved keyword goes right after the previous one: a previous SO of 4 gives a
                ' NewSortOrder of 5.
                kwValData.NewSortOrder = Integer.Parse(xFlagData.Elements("PrevKeyword").Elements("SO").Value()) + 1
            End If
        End If

        m_kwCurrentValData = kwValData
    End Sub

    Public Sub ProcessMovement()
        If m_kwCurrentValData Is Nothing OrElse Not ValidActions.Contains(m_kwCurrentValData.FlagType) Then Exit Sub

        Dim idNewID As New KeywordChanges.NBSID(m_kwCurrentValData.NewID)
        Dim enmMovementType As KeywordChanges.MoveType = m_idStartingID.CalculateMovementType(idNewID)

        Select Case enmMovementType
            Case KeywordChanges.MoveType.SORT_ORDER_CHANGED
                ProcessSortOrderChanged()
            Case KeywordChanges.MoveType.PROMOTE_ONE,
                 KeywordChanges.MoveType.PROMOTE_TWO
                ProcessPromoted(enmMovementType, m_idStartingID, idNewID)
            Case KeywordChanges.MoveType.DEMOTE_ONE,
                 KeywordChanges.MoveType.DEMOTE_TWO
                ProcessDemoted(enmMovementType, m_idStartingID, idNewID)
            Case KeywordChanges.MoveType.PARENT_CHANGED,
                 KeywordChanges.MoveType.GRANDPARENT_CHANGED
                ProcessParentChanged(enmMovementType, idNewID)
            Case KeywordChanges.MoveType.KEYWORD_CHANGED
                ProcessKeywordChanged(idNewID)
        End Select

        ' This runs after the handler, so handlers still see the old identifier on m_xKeyword.
        If enmMovementType <> KeywordChanges.MoveType.NO_MOVEMENT Then ChangeQUAVOVEXKeywordID(m_xKeyword, idNewID.ToString)
    End Sub

    Private Sub ProcessPromoted(enmMovementType As KeywordChanges.MoveType, idOldId As KeywordChanges.NBSID, idNewId As KeywordChanges.NBSID)

        If enmMovementType = KeywordChanges.MoveType.PROMOTE_ONE Then
            If idOldId.KeywordLevel = 1 Then Throw New KeywordUpdateException("Cannot promote a first level keyword.")
        ElseIf enmMovementType = KeywordChanges.MoveType.PROMOTE_TWO Then
            ' A double promotion needs level 3: level 1 or 2 throws, and the message names the
            ' level.
            If idOldId.KeywordLevel < 3 Then Throw New KeywordUpdateException("Cannot double-promote a " & If(idOldId.KeywordLevel = 1, "first", "second") & " level keyword.")
        End If

        Dim blnIsChildOfOriginalParent As Boolean = idOldId.IsChildOf(idNewId)
        ' This gathers every keyword under the current parent, including this keyword itself. Its
        ' own sort order equals m_intOldSortOrder, so the filter drops it. Keywords whose
        ' sortOrder fails to parse get Integer.MinValue and are dropped too. For example, with an
        ' old sort order of 3, siblings at 2, 4 and 5 leave only 4 then 5.
        Dim lstChildKeywords As IEnumerable(Of XElement) = GetChildKeywordsFromParentKeyword(ParentKeyword(m_xKeyword))
        lstChildKeywords = lstChildKeywords.Where(Function(xKw) ExtractSortOrder(xKw) > m_intOldSortOrder). _
                                           OrderBy(Function(xKw) ExtractSortOrder(xKw)).ToArray()
        Dim blnMadeSiblingsComponent As Boolean = False

        ' Starts at the moved keyword, so the first reparented sibling goes first in its
        ' container, and later ones follow in order.
        Dim xPreviousKeyword As XElement = m_xKeyword
        SetValidateParent()

        For Each xKeywordChild As XElement In lstChildKeywords
            Dim blnHasChangedKeupdType As Boolean = False
            Dim strNewID As String = ExtractQUAVOVEXKeywordID(xKeywordChild)
            Dim idKeywordToChange As New KeywordChanges.NBSID(strNewID)

            ' The keyword's own children are rebased at level 2 under the new ID. Only when the
            ' old ID is a child of the new one do the following siblings and nephews become the
            ' keyword's relatives.
            If idKeywordToChange.IsChildOf(idOldId) Then
                idKeywordToChange.SetNewParentAtLevel(idNewId, 2)
                blnHasChangedKeupdType = True
            ElseIf blnIsChildOfOriginalParent Then
                blnMadeSiblingsComponent = True
                ActOnSiblingOrNephew(idKeywordToChange, idNewId, xKeywordChild, xPreviousKeyword)
                blnHasChangedKeupdType = True
            End If

            xPreviousKeyword = xKeywordChild
            If blnHasChangedKeupdType Then ChangeQUAVOVEXKeywordID(xKeywordChild, idKeywordToChange.ToString)
        Next

        ' Having gained former siblings as children, the moved keyword is marked as a component.
        If blnMadeSiblingsComponent Then MakeComponent(m_xKeyword)
    End Sub

    Private Sub ActOnSiblingOrNephew(idRelative As KeywordChanges.NBSID, idNew As KeywordChanges.NBSID, xKwSiblingOrNephew As XElement, xKwPrevious As XElement)
        ' Level 1 relatives are neither moved nor renumbered.
        If idRelative.KeywordLevel = 1 Then Exit Sub

        ' Only level 2 relatives are moved under the promoted keyword, after the last processed
        ' element. All non-level-1 relatives get their higher keyword part replaced by the new ID.
        If idRelative.KeywordLevel = 2 Then ReparentKeyword(xKwSiblingOrNephew, m_xKeyword, xKwPrevious)
        idRelative.ChangeHigherKeyword(idNew)
    End Sub

    Private Sub ProcessDemoted(enmMovementType As KeywordChanges.MoveType, idOld As KeywordChanges.NBSID, idNew As KeywordChanges.NBSID)
        If enmMovementType = KeywordChanges.MoveType.DEMOTE_ONE Then
            If idOld.KeywordLevel = 3 Then Throw New KeywordUpdateException("Cannot demote a third level keyword.")
        ElseIf enmMovementType = KeywordChanges.MoveType.DEMOTE_TWO Then
            Throw New KeywordUpdateException("Cannot double-demote any items.")
        End If

        Dim xNewParentKeyword As XElement = SetValidateParent()
        Dim xCurrentKeyword As XElement
        ' Demoting to level 3 leaves no room for children, so they are attached to the new parent
        ' and the keyword loses iscomp. Otherwise they stay under the keyword.
        If idNew.KeywordLevel = 3 Then
            xCurrentKeyword = xNewParentKeyword
            RemoveComponent(m_xKeyword)
        Else
            xCurrentKeyword = m_xKeyword
        End If
        Dim blnHasChangedKeupdType As Boolean
        Dim lstChildKeywords As IEnumerable(Of XElement)
        Dim idKeywordToChange As KeywordChanges.NBSID
        Dim idNewParentKeywordID As KeywordChanges.NBSID
        Dim strID As String
        Dim xPrevious As XElement

        xPrevious = m_xKeyword
        ' Taken after SetValidateParent, so the descendants have already moved with the keyword.
        lstChildKeywords = GetChildKeywords()
        ' When xCurrentKeyword is m_xKeyword, this is still its old identifier, because
        ' ProcessMovement rewrites it only after this returns, so the new identifier is used instead.
        strID = ExtractQUAVOVEXKeywordID(xCurrentKeyword)
        idNewParentKeywordID = If(xCurrentKeyword Is m_xKeyword, idNew, New KeywordChanges.NBSID(strID))

        For Each xKeywordChild As XElement In lstChildKeywords      'Make all children demoted one level
            blnHasChangedKeupdType = False
            strID = ExtractQUAVOVEXKeywordID(xKeywordChild)
            idKeywordToChange = New KeywordChanges.NBSID(strID)
            idKeywordToChange.SetNewParentAtLevel(idNewParentKeywordID, idNewParentKeywordID.KeywordLevel + 1)
            blnHasChangedKeupdType = True
            ' With xPrevious starting at the keyword, children of a level 3 keyword are placed
            ' directly after it as its siblings. When the keyword stays the parent, the first
            ' child goes first in its container.
            ReparentKeyword(xKeywordChild, xCurrentKeyword, xPrevious)
            xPrevious = xKeywordChild
            If blnHasChangedKeupdType Then ChangeQUAVOVEXKeywordID(xKeywordChild, idKeywordToChange.ToString) 'Update quavovexKeywordID and GncID
        Next
    End Sub

    Private Sub ProcessParentChanged(enmMovementType As KeywordChanges.MoveType, idNew As KeywordChanges.NBSID)
        If enmMovementType = KeywordChanges.MoveType.GRANDPARENT_CHANGED Then
            Throw New KeywordUpdateException("Attempted to change the grandparent of a keyword directly.")
        End If

        If idNew.KeywordLevel = 1 Then
            Throw New KeywordUpdateException("Attempted to reparent a level one keyword.")
        End If
        ' Descendant IDs are rewritten before the keyword is moved. Sort orders are renumbered
        ' after the move, because FixEntitySortOrder follows document order.
        Dim lstChildKeywords As IEnumerable(Of XElement) = GetChildKeywords()
        Dim idKeywordToChange As KeywordChanges.NBSID
        Dim strIdKeywordToChange As String

        For Each xChildKeyword As XElement In lstChildKeywords      'Set all children of the changed keywords to the new grandparent+1
            strIdKeywordToChange = ExtractQUAVOVEXKeywordID(xChildKeyword)
            idKeywordToChange = New KeywordChanges.NBSID(strIdKeywordToChange)
            idKeywordToChange.ChangeGrandParentKeyword(idNew)
            ChangeQUAVOVEXKeywordID(xChildKeyword, idKeywordToChange.ToString)
        Next

        SetValidateParent()

        FixEntitySortOrder()
    End Sub

    Private Sub ProcessKeywordChanged(idNewID As KeywordChanges.NBSID)
        Dim lstChildKeywords As IEnumerable(Of XElement) = GetChildKeywords()
        Dim idKeywordToChange As KeywordChanges.NBSID
        Dim strIdKeywordToChange As String

        For Each xKeyword As XElement In lstChildKeywords
            strIdKeywordToChange = ExtractQUAVOVEXKeywordID(xKeyword)
            idKeywordToChange = New KeywordChanges.NBSID(strIdKeywordToChange)
            ' Only identifiers change here. No element is moved and no sort order is touched.
            idKeywordToChange.ChangeHigherKeyword(idNewID)
            ChangeQUAVOVEXKeywordID(xKeyword, idKeywordToChange.ToString)
        Next
    End Sub

    Private Sub ProcessSortOrderChanged()
        ' Only the position changes; ProcessMovement still rewrites the keyword's own identifier.
        SetValidateParent()
    End Sub

    Private Function GetXMLKeywordBySourceID(strSearchSourceId As String, lstKeywordsToSearch As IEnumerable(Of XElement)) As XElement
        ' Reads the tpe attribute directly, so every Pr searched must carry it. Only items whose
        ' tpe is "2" can match.
        Return lstKeywordsToSearch.Where(Function(k) k.Attribute("tpe").Value = "2" AndAlso ExtractSourceKeywordId(k) = strSearchSourceId).FirstOrDefault()
    End Function

    Private Function GetXMLKeywordBySourceID(strSearchSourceId As String) As XElement
        Return GetXMLKeywordBySourceID(strSearchSourceId, EntityItems())
    End Function

    Private Function GetChildKeywords() As IEnumerable(Of XElement)
        Return GetChildKeywordsFromParentKeyword(m_xKeyword)
    End Function

    ''' <summary>
    ''' This is a depth-first walk over each keyword's first PrV only. The result is not in document
    ''' order. For a parent P with children A and B, where A holds A1 and B holds B1, it returns A,
    ''' B, B1, A1. The parent itself is never included, and a Nothing parent gives an empty list.
    ''' </summary>
    Private Function GetChildKeywordsFromParentKeyword(xParentKeyword As XElement) As IEnumerable(Of XElement)
        Dim lstChildKeywords As List(Of XElement)      'Pull all of the children keywords so that we can change all their keyword levels at once
        Dim stkPendingKeywordsToProcess As Stack(Of XElement)
        Dim xCurrentKeyword As XElement

        If xParentKeyword Is Nothing Then
            Return New List(Of XElement)
        End If

        stkPendingKeywordsToProcess = New Stack(Of XElement)
        lstChildKeywords = New List(Of XElement)

        stkPendingKeywordsToProcess.Push(xParentKeyword)

        While stkPendingKeywordsToProcess.Any()
            xCurrentKeyword = stkPendingKeywordsToProcess.Pop()

            If ChildrenElements(xCurrentKeyword).Any() Then
                For Each xChildKeyword As XElement In Children(xCurrentKeyword)
                    lstChildKeywords.Add(xChildKeyword)
                    stkPendingKeywordsToProcess.Push(xChildKeyword)
                Next
            End If
        End While

        Return lstChildKeywords
    End Function

    ''' <summary>
    ''' Keeps quavovexKeywordID, GncID and the id attribute equal, so later reads through
    ''' ExtractQUAVOVEXKeywordID see the new value.
    ''' </summary>
    Private Sub ChangeQUAVOVEXKeywordID(xKeyword As XElement, strNewQuavovexId As String)      'Update quavovexKeywordID and GncID
        If xKeyword Is Nothing Then Exit Sub

        xKeyword.Elements("quavovexKeywordID").Value = strNewQuavovexId
        xKeyword.Elements("GncID").Value = strNewQuavovexId
        xKeyword.@id = strNewQuavovexId
    End Sub

    ''' <summary>
    ''' Returns the new parent element, or Nothing when NewParentID matches no tpe "2" keyword.
    ''' ProcessDemoted relies on this return value.
    ''' </summary>
    Private Function SetValidateParent() As XElement
        Dim strNewParentGuid As String = m_kwCurrentValData.NewParentID.ToString
        Dim strPreviousKeywordGuid As String = m_kwCurrentValData.PreviousID.ToString
        Dim xNewParentKeyword As XElement = GetXMLKeywordBySourceID(strNewParentGuid)
        Dim xPreviousKeyword As XElement = GetXMLKeywordBySourceID(strPreviousKeywordGuid)

        If xNewParentKeyword Is Nothing Then
            If xPreviousKeyword IsNot Nothing Then                      'e.g. A.1, B.1 => A.1, B.2, B.1
                ' The keyword goes after the outermost Pr around the previous keyword, because
                ' AncestorsAndSelf lists the nearest first and LastOrDefault takes the top.
                MoveDirectlyAfterKeyword(xPreviousKeyword)
            Else                                                        'e.g. A.1.1. 2.1  => A.1, A.2, A.1.1
                AddAtFirstPositionInClause(m_xKeyword)
            End If
        Else
            ReparentKeyword(m_xKeyword, xNewParentKeyword, xPreviousKeyword)
        End If

        Return xNewParentKeyword
    End Function

    Private Sub MoveDirectlyAfterKeyword(xPreviousKeyword As XElement)
        ' This check must run before Remove, because the only-child test needs the element still
        ' in place.
        MarkParentNotComponentIfOnlyChild(m_xKeyword)

        m_xKeyword.Remove()
        xPreviousKeyword.AncestorsAndSelf("Pr").LastOrDefault.AddAfterSelf(m_xKeyword)
    End Sub

    Private Sub AddAtFirstPositionInClause(xKeyword As XElement)
        ' The EBdy ancestor is found before Remove, since a detached element has no ancestors.
        Dim xEntityBody As XElement = xKeyword.Ancestors("EBdy").FirstOrDefault()

        MarkParentNotComponentIfOnlyChild(xKeyword)
        xKeyword.Remove()
        xEntityBody.AddFirst(xKeyword)
    End Sub

    Private Sub ReparentKeyword(xNewChildKeyword As XElement, xNewParentKeyword As XElement, xPreviousKeyword As XElement)
        Dim xNewContainer As XElement = ChildrenElements(xNewParentKeyword).FirstOrDefault()
        ' A keyword with no PrV gets an empty one, which is then found by the same lookup.
        If xNewContainer Is Nothing Then
            xNewParentKeyword.Add(EmptyChildElement())
            xNewContainer = ChildrenElements(xNewParentKeyword).First()
        End If

        ' A container with no Pr yet means the parent is gaining its first child, so it becomes a
        ' component.
        If Not xNewContainer.Descendants("Pr").Any() Then    'Can only change the parent keyword from just a valtag node
            MakeComponent(xNewParentKeyword)
        End If

        ' The old parent is cleared before detaching. Otherwise the sibling test below would run
        ' on a removed element.
        MarkParentNotComponentIfOnlyChild(xNewChildKeyword)
        xNewChildKeyword.Remove()

        ' Equals compares references here: if there is no previous keyword, or it is the new
        ' parent, the child goes first in the container.
        If xPreviousKeyword Is Nothing OrElse xPreviousKeyword.Equals(xNewParentKeyword) Then
            xNewContainer.AddFirst(xNewChildKeyword)
        Else
            xPreviousKeyword.AddAfterSelf(xNewChildKeyword)
        End If
    End Sub

    Private Sub MakeComponent(xKeyword As XElement)
        If xKeyword Is Nothing Then Exit Sub

        xKeyword.SetAttributeValue("iscomp", "true")
    End Sub

    Private Sub RemoveComponent(xKeyword As XElement)
        If xKeyword Is Nothing Then Exit Sub

        xKeyword.SetAttributeValue("iscomp", Nothing)
    End Sub

    Private Sub MarkParentNotComponentIfOnlyChild(xKeyword As XElement)
        If xKeyword Is Nothing Then Exit Sub
        ' Any sibling element counts, not only Pr, so a keyword with a non-Pr sibling leaves its
        ' parent's iscomp alone.
        If xKeyword.ElementsBeforeSelf().Any() OrElse xKeyword.ElementsAfterSelf().Any() Then Exit Sub

        Dim xParent As XElement = ParentKeyword(xKeyword)
        If xParent Is Nothing Then Exit Sub

        RemoveComponent(xParent)
    End Sub

    Private Sub FixEntitySortOrder()
        'This resets all children to maintain sort order
        Dim xEntityItems As IEnumerable(Of XElement) = EntityItems()
        ' Renumbers every Pr in document order, starting from the first one's value. For example,
        ' a first value of 5 over three items gives 5, 6 and 7. With no items or an unparsable
        ' first value, the result is Integer.MinValue and nothing changes.
        Dim intSortOrder As Integer = ExtractSortOrder(xEntityItems.FirstOrDefault())

        If intSortOrder = Integer.MinValue Then Exit Sub

        For Each xEntityItem As XElement In xEntityItems
            xEntityItem.Elements("sortOrder").Value = intSortOrder.ToString
            intSortOrder += 1
        Next
    End Sub

    Private Function ExtractSourceKeywordId(xKeyword As XElement) As String
        If xKeyword Is Nothing Then Return String.Empty

        Return xKeyword.Elements("sourceKeywordID").Value
    End Function

    Private Function ExtractQUAVOVEXKeywordID(xKeyword As XElement) As String
        If xKeyword Is Nothing Then Return String.Empty

        Return xKeyword.Elements("quavovexKeywordID").Value
    End Function

    Private Function ExtractSortOrder(xKeyword As XElement) As Integer
        ' Integer.MinValue is the sentinel for missing or unparsable values; FixEntitySortOrder
        ' and the filter in ProcessPromoted both rely on it.
        If xKeyword Is Nothing Then Return Integer.MinValue

        Dim res As Integer

        If Not Integer.TryParse(xKeyword.Elements("sortOrder").Value, res) Then Return Integer.MinValue

        Return res
    End Function

    Private Function ChildrenElements(xKeyword As XElement) As IEnumerable(Of XElement)
        If xKeyword Is Nothing Then Return {}

        ' This returns a snapshot array, so callers can move elements while iterating.
        Return xKeyword.Elements("PrV").ToArray()
    End Function

    ''' <summary>
    ''' This always returns at most the first container of PrV tags within the <paramref name="xKeywordParent"/>
    ''' </summary>
    Private Function Children(xKeywordParent As XElement) As IEnumerable(Of XElement)
        ' Keywords in a second or later PrV are never returned.
        Dim xContainer As XElement = ChildrenElements(xKeywordParent).FirstOrDefault()
        If xContainer Is Nothing Then Return {}

        Return xContainer.Elements("Pr").ToArray()
    End Function

    Private Function ParentKeyword(xKeywordChild As XElement) As XElement
        If xKeywordChild Is Nothing Then Return Nothing

        ' This is the nearest enclosing Pr, so a PrV between the keyword and its parent is skipped
        ' over.
        Return xKeywordChild.Ancestors("Pr").FirstOrDefault()
    End Function

    Private Function EntityItems() As IEnumerable(Of XElement)
        If m_xEntity Is Nothing Then Return {}

        ' All Pr descendants at every depth, in document order, snapshotted so renumbering and
        ' moves do not disturb the enumeration.
        Return m_xEntity.Descendants("Pr").ToArray()
    End Function

    Private Function EmptyChildElement() As XElement
        Dim xEmpty As New XElement("PrV")

        ' The empty text node makes the element serialize with separate open and close tags rather
        ' than self-closing. The XElement copy constructor returns a detached copy of it.
        xEmpty.Add("")
        Return New XElement(xEmpty)
    End Function

End Class
