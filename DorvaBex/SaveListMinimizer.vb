''' <summary>
''' Removes redundant save-list entries for one entity key. Minimize gathers the entries whose item
''' has that key and does nothing unless there are two or more. When there are, it chooses a helper
''' by the action of the latest entry. Each helper looks at the earliest entry's action and returns
''' the entries to drop, which Minimize then removes from the caller's list. Any pairing of earliest
''' and latest actions that a helper does not handle throws.
''' </summary>
Public Module SaveListMinimizer


    ''' <summary>
    ''' Module-level, so it holds the list from the most recent Minimize call, shared across all
    ''' callers.
    ''' </summary>
    Private _saveList As List(Of SaveListItem)

    Public Sub Minimize(ByRef saveList As List(Of SaveListItem), ByVal entityKey As Integer)

        Dim existingSaveListItems As List(Of SaveListItem)
        Dim minimizedList As List(Of SaveListItem)

        _saveList = saveList

        ' Keeps the save-list order, so First and Last below are the earliest and latest actions
        ' for this entity.
        existingSaveListItems = (From sli In _saveList Where sli.Item.EntityKey = entityKey).ToList

        If existingSaveListItems.Count > 1 Then

            '---- Nothing to do unless there are more than 1 actions on the save list
            '---- Look at latest entry to see what the user wants to do with the instance

            Select Case existingSaveListItems.Last.Action
                Case SaveListManager.ActionTypes.Create
                    minimizedList = MinimizeCreateAction(existingSaveListItems)
                Case SaveListManager.ActionTypes.Update
                    minimizedList = MinimzeUpdateAction(existingSaveListItems)
                Case SaveListManager.ActionTypes.SoftDelete
                    minimizedList = MinimizeSoftDeleteAction(existingSaveListItems)
                Case SaveListManager.ActionTypes.Delete
                    minimizedList = MinimizeHardDeleteAction(existingSaveListItems)
                Case Else
                    ' Any action outside the four known types is rejected here.
                    Throw New NullReferenceException("SaveListMinimizer.Minimize - Cant accept an action type of Nothing")
            End Select

            ' Removes entries from the caller's list in place; for Create, Update, Update, the
            ' Update helper returns both Updates and only the Create is left.
            For Each sli In minimizedList
                saveList.Remove(sli)
            Next

        End If

    End Sub

    ''' <summary>
    ''' The latest action is Create, which is accepted only after a SoftDelete or a Delete; in both
    ''' cases every entry for the entity is dropped.
    ''' </summary>
    Private Function MinimizeCreateAction(ByVal existingSaveListItems As List(Of SaveListItem)) As List(Of SaveListItem)

        Dim minimizedList As New List(Of SaveListItem)

        '---- Does nothing with Create actions, then:
        Select Case existingSaveListItems.First.Action

            Case SaveListManager.ActionTypes.SoftDelete
                minimizedList.AddRange(existingSaveListItems)

            Case SaveListManager.ActionTypes.Delete

                minimizedList.AddRange(existingSaveListItems)
                '---- mark the create as persisted, otherwise the create/hard-delete
                '---- action will not filter down to the calling method
                existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.Create).Item.IsPersisted = True

            Case Else
                ' For example, Create followed by Create, or Update followed by Create, ends here.
                Throw New Exception("SaveListMinimizer.MinimizeCreateAction - Invalid save list sequence")

        End Select

        Return minimizedList

    End Function

    ''' <summary>
    ''' Latest action is Update. After a Create, all Updates go and the Create stays. After an
    ''' Update, only the first Update goes, so Update, Update keeps the second. After a
    ''' SoftDelete, an Update that leaves the item excluded goes; one that includes it again
    ''' replaces the SoftDelete.
    ''' </summary>
    Private Function MinimzeUpdateAction(ByVal existingSaveListItems As List(Of SaveListItem)) As List(Of SaveListItem)

        Dim minimizedList As New List(Of SaveListItem)

        Select Case existingSaveListItems.First.Action
            Case SaveListManager.ActionTypes.Create
                minimizedList.AddRange(From sli In existingSaveListItems Where sli.Action = SaveListManager.ActionTypes.Update)
            Case SaveListManager.ActionTypes.Update
                ' The earliest Update is the first entry, so Update, Create, Update drops only
                ' that first Update.
                minimizedList.Add(existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.Update))
            Case SaveListManager.ActionTypes.SoftDelete
                ' Only the latest entry's item is checked; SoftDelete, Update, Update with the
                ' item still excluded drops just the first Update.
                If existingSaveListItems.Last.Item.IsExcluded Then
                    minimizedList.Add(existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.Update))
                Else
                    minimizedList.Add(existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.SoftDelete))
                End If
            Case Else
                Throw New Exception("SaveListMinimizer.MinimzeUpdateAction - Invalid save list sequence")
        End Select

        Return minimizedList

    End Function

    ''' <summary>
    ''' The latest action is SoftDelete: after a Create, every entry goes; after an Update, only the
    ''' Updates go, so Update, Update, SoftDelete leaves just the SoftDelete.
    ''' </summary>
    Private Function MinimizeSoftDeleteAction(ByVal existingSaveListItems As List(Of SaveListItem)) As List(Of SaveListItem)

        Dim minimizedList As New List(Of SaveListItem)

        Select Case existingSaveListItems.First.Action
            Case SaveListManager.ActionTypes.Create
                minimizedList.AddRange(existingSaveListItems)
            Case SaveListManager.ActionTypes.Update
                minimizedList.AddRange(From sli In existingSaveListItems Where sli.Action = SaveListManager.ActionTypes.Update)
            Case Else
                Throw New Exception("SaveListMinimizer.MinimizeSoftDeleteAction - Invalid save list sequence")
        End Select

        Return minimizedList

    End Function

    ''' <summary>
    ''' The latest action is Delete: after a Create, every entry goes; otherwise only the earliest
    ''' Update or SoftDelete goes, so Update, Update, Delete leaves Update, Delete; a leading Delete
    ''' throws.
    ''' </summary>
    Private Function MinimizeHardDeleteAction(ByVal existingSaveListItems As List(Of SaveListItem)) As List(Of SaveListItem)

        Dim minimizedList As New List(Of SaveListItem)

        '---- Does nothing with delete actions, then:
        Select Case existingSaveListItems.First.Action

            Case SaveListManager.ActionTypes.Create
                minimizedList.AddRange(existingSaveListItems)

            Case SaveListManager.ActionTypes.Update
                minimizedList.Add(existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.Update))

            Case SaveListManager.ActionTypes.SoftDelete
                minimizedList.Add(existingSaveListItems.FirstOrDefault(Function(sli) sli.Action = SaveListManager.ActionTypes.SoftDelete))

            Case Else
                Throw New Exception("SaveListMinimizer.MinimizeHardDeleteAction - Invalid save list sequence")

        End Select

        Return minimizedList

    End Function

End Module
