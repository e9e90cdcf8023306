' Builds the row lists for a save/delete dialog from the GUID array and Specification given to the
' constructor. Each public function walks its input separately and returns a new list of
' SaveDeleteDlgItems. The fields are set only in the constructor, so the functions can be called
' in any order. IDs are resolved against the specification's entities, classification items,
' editor IDs and cache. Rows are kept or dropped according to parent relationships or pending save
' items.
Imports DorvaBex

Public Class SaveDeleteDlgDTO
    ''' <summary>
    ''' Holds the array reference passed to the constructor; if it is Nothing, the For Each loops in
    ''' the first three functions throw.
    ''' </summary>
    Private _idsToRemove() As Guid
    Private _spec As Specification

    Sub New(clausesToRemove As Guid(), spec As Specification)
        _idsToRemove = clausesToRemove
        _spec = spec
    End Sub

    Public Function GetSectionsToRemove() As List(Of SaveDeleteDlgItems)
        Dim l As New List(Of SaveDeleteDlgItems)

        For Each i In _idsToRemove
            ' IDs that do not resolve to a classification item are skipped silently, so the result
            ' can be shorter than the ID array.
            Dim ci As ClassificationItem = _spec.GetClassificationItemByID(i)
            If ci IsNot Nothing Then
                l.Add(New SaveDeleteDlgItems(ci))
            End If
        Next

        Return l
    End Function

    Public Function GetClausesToRemove(Optional getChildrenViaLinkTable As Boolean = False) As List(Of SaveDeleteDlgItems) 
        Dim l As New List(Of SaveDeleteDlgItems)

        ' Step 1: Build up the list of all child entities by looking at each parent element and collecting the children nested within as
        Dim possibleChildrenAndParents As New List(Of Entity)

        For Each i In _idsToRemove
            Dim e As Entity = _spec.GetEntityByID(i)

            If e IsNot Nothing Then
                
                ' The two branches differ only in how children are gathered; either way, each
                ' child lands in the same candidate list used as the deletion set in step 2.
                If getChildrenViaLinkTable Then
                    'This branch is executed when we need to consider child scope items which wiill display lines through the link table i.e. need to consider the item strings which display in grey through the [si]
                    '                In this scenario we want to avoid nesting in the child scope items for each of the item strings as we may lose p an item string which is actually the child of another parent in the link table
                    possibleChildrenAndParents.AddRange(e.GetChildEntitiesViaLinkTable)
                Else
                    possibleChildrenAndParents.AddRange(e.GetChildEntities(bSpiderChildren:=True))

                End If
                ' The parent goes to the front after its children are appended. For IDs A then B
                ' with children a1 and b1, the list becomes [A, a1], then [A, a1, b1], then [B, A,
                ' a1, b1].
                possibleChildrenAndParents.Insert(0, e)
            End If
        Next

        ' Step 2: If any relationships have at their parent an entity which has already been marked for deletion, add the child to the deleted list.
        For Each i As Entity In possibleChildrenAndParents.Distinct.ToList
            ' Entities with more than one parent system ID are never listed, whichever parent
            ' branch would otherwise apply.
            If i.GetParentSystemIDs.Count <= 1 Then
                Dim allParents As IEnumerable(Of Entity) = i.GetParentEntities.Distinct()

                ' Only a SystemEntity can be listed without parents, as a root row; other
                ' parentless entities are dropped.
                If TypeOf i Is SystemEntity AndAlso allParents.Count = 0 Then
                    Dim newListItem As SaveDeleteDlgItems

                    newListItem = New SaveDeleteDlgItems(i)
                    l.Add(newListItem)

                ElseIf allParents.Count = 1 Then
                    ' A distinct count of one means the parent list is non-empty and every entry
                    ' is that parent, so index 0 is safe to use.
                    Dim parent As Entity = i.GetParentEntities(0)
                    Dim newListItem As SaveDeleteDlgItems

                    newListItem = New SaveDeleteDlgItems(i, parent)

                    l.Add(newListItem)
                
                ElseIf allParents.Count > 1 Then
                    Dim allParentsToBeDeleted As Boolean = True

                    For Each a In allParents
                        ' A shared entity qualifies only if every distinct parent is also in the
                        ' candidate list. With parents P and Q where only P is listed, the entity
                        ' is excluded.
                        If possibleChildrenAndParents.Any(Function(e) e.EntityID = a.EntityID) = False Then
                            allParentsToBeDeleted = False
                            Exit For
                        End If
                    Next

                    If allParentsToBeDeleted Then
                        Dim newListItem As SaveDeleteDlgItems

                        ' When all parents qualify, the row is attached to the first distinct
                        ' parent only.
                        newListItem = New SaveDeleteDlgItems(i, allParents(0))
                        l.Add(newListItem)
                    End If

                End If
            End If
        Next

        Return l
    End Function

    Public Function GetAllSaveItems() As List(Of SaveDeleteDlgItems)
        Dim l As New List(Of SaveDeleteDlgItems)

        ' Only IDs that the save list manager reports as having save items produce rows; each
        ' produces at most one.
        For Each I In _idsToRemove
            If _spec.SaveListManager.HasSaveItems(I) Then
                Dim e As Entity
                Dim s As Schedule
                Dim ci As ClassificationItem

                ' The four editor IDs are checked before any cache lookup, so an ID equal to one
                ' of them never reaches the entity, schedule or classification item branches.
                If _spec.JobDetailsEditorId = i Then
                    Dim listItem As New SaveDeleteDlgItems("General", GetType(JobDetails))
                    ' Each row kind gets its own ChildNumber: 0 and 4 to 6 for editors, 2 for
                    ' entities, 3 for schedules and 1 for classification items.
                    listItem.ChildNumber = 4

                    l.Add(listItem)
                ElseIf _spec.DocumentsEditorId = i Then
                    Dim listItem As New SaveDeleteDlgItems("Documents", GetType(DrawingAndDocumentViewModel))
                    listItem.ChildNumber = 5

                    l.Add(listItem)
                ElseIf _spec.SpaceEditorId = i Then
                    Dim listItem As New SaveDeleteDlgItems("Spaces", GetType(SpaceViewModel))
                    listItem.ChildNumber = 6

                    l.Add(listItem)
                ElseIf _spec.ScopeEditorID = i Then
                    Dim listItem As New SaveDeleteDlgItems("Outline specification", GetType(Specification))
                    listItem.ChildNumber = 0

                    l.Add(listItem)
                Else
                    ' The cache is searched in a fixed order: entities, then schedules, then
                    ' classification items. The first match wins, and an ID found in none of them
                    ' adds nothing.
                    e = _spec.CacheAccessor.Read(Of Entity)().Where(Function(x) x.EntityID = I).FirstOrDefault

                    If e IsNot Nothing Then
                        Dim listItem As New SaveDeleteDlgItems(e.Title, GetType(SystemEntity))
                        listItem.ChildID = e.EntityID
                        listItem.ChildNumber = 2
                        listItem.ChildNotation = e.Notation
                        listItem.ChildSuffix = e.DisplaySuffix

                        l.Add(listItem)
                    Else
                        s = _spec.CacheAccessor.Read(Of Schedule)().Where(Function(x) x.ScheduleID = I).FirstOrDefault

                        If s IsNot Nothing Then
                            Dim listItem As New SaveDeleteDlgItems(s.Title, GetType(Schedule))
                            listItem.ChildNumber = 3
                            ' Schedule rows set no ChildID, unlike entity and classification item
                            ' rows.
                            listItem.ChildNotation = s.CAWSNotation

                            l.Add(listItem)
                        Else
                            ci = _spec.CacheAccessor.Read(Of ClassificationItem)().Where(Function(x) x.ClassificationItemID = I).FirstOrDefault

                            If ci IsNot Nothing Then
                                Dim listItem As New SaveDeleteDlgItems(ci)
                                listItem.ChildID = ci.ClassificationItemID
                                listItem.ChildNumber = 1
                                listItem.ChildNotation = ci.Notation

                                l.Add(listItem)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Return l
    End Function

    Public Function GetAllClausesWithBrokenLinks(keywords As List(Of Keyword)) As List(Of SaveDeleteDlgItems)
        Dim listOfItemsToDisplay As New List(Of SaveDeleteDlgItems)
        
        ' A Nothing keyword list returns an empty list rather than throwing.
        If keywords IsNot Nothing Then

            'Get list of parents whose keywords have been deleted
            Dim listOfParents As New List(Of Entity)
            'Map keywords to a list of parent entity that has no system ids
            Dim mapOfNoSystemIdEntityToChildKeywords As New Dictionary(Of Entity, List(Of Entity))

            For Each k In keywords
                Dim currentParent As Entity = k.ParentEntity

                ' Collects each keyword's parent once and ignores keywords without a parent.
                If listOfParents.Contains(currentParent) = False AndAlso currentParent IsNot Nothing Then
                    listOfParents.Add(currentParent)
                End If
            Next

            For Each k In listOfParents.Where(Function(x) x IsNot Nothing)
                ' An OutputSentence parent becomes a group key itself, with no child rows under
                ' it.
                If k.Type = Entity.enumEntityType.OutputSentence Then
                    If Not mapOfNoSystemIdEntityToChildKeywords.ContainsKey(k) Then
                        mapOfNoSystemIdEntityToChildKeywords.Add(k, New List(Of Entity))
                    End If
                Else
                    ' Other parents are grouped under the entity of their first parent system ID.
                    ' If that lookup yields Nothing, the parent contributes no row.
                    Dim parentSystemID As Guid = k.GetParentSystemIDs.FirstOrDefault 
                    Dim parentSystemEntity As Entity = k.ParentSpec.GetEntityByID(parentSystemID)

                    If parentSystemEntity IsNot Nothing Then
                        ' Parents sharing a system entity are appended to one group, so that
                        ' system row appears once.
                        If mapOfNoSystemIdEntityToChildKeywords.ContainsKey(parentSystemEntity) Then
                            mapOfNoSystemIdEntityToChildKeywords(parentSystemEntity).Add(k)
                        Else
                            Dim childEntities As New List(Of Entity)
                            childEntities.Add(k)
                            mapOfNoSystemIdEntityToChildKeywords.Add(parentSystemEntity, childEntities)
                        End If
                    End If
                End If
            Next

            ' Each group emits its key row followed by one row per child paired with that key. For
            ' example, a system S with children c1 and c2 yields S, (c1,S), (c2,S).
            For Each o In mapOfNoSystemIdEntityToChildKeywords
                Dim keySystem As Entity = o.Key
                Dim values As List(Of Entity) = o.Value

                'Add parent to list of items to display
                listOfItemsToDisplay.Add(New SaveDeleteDlgItems(keySystem))

                For Each v In values
                    listOfItemsToDisplay.Add(New SaveDeleteDlgItems(v, keySystem))
                Next
            Next

        End If
        
        Return listOfItemsToDisplay
    End Function

End Class
