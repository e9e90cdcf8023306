' Gathers every lock held in a specification into one list of LockedItemWrapper entries, from
' items checked out through MultiplayerManager and from flag items. Each checked-out item starts
' as a default wrapper. It is then passed through the configuration functions in constructor order
' until one recognises it and fills in its title and types. Flag items become entries whose type
' and title come from the flag type. Once both sources are read, entries for entities linked to a
' listed schedule are dropped, so the schedule entry stands for them.
Imports SelmeLia

Public Class BuildListOfLockedItems

    ''' <summary>
    ''' Tried in the order added, and the first function that returns True ends the search, so an ID
    ''' known both as an entity and as a schedule is listed as an entity.
    ''' </summary>
    Private configurations As List(Of ConfigurationFunction)

    Private _specification As Specification

    Public Sub New(specification As Specification)
        _specification = specification

        configurations = New List(Of ConfigurationFunction)()
        configurations.Add(AddressOf TryConfigureAsSpecification)
        configurations.Add(AddressOf TryConfigureAsEntity)
        configurations.Add(AddressOf TryConfigureAsClassificationItem)
        configurations.Add(AddressOf TryConfigureAsSchedule)
    End Sub

    ''' <summary>
    ''' Both builders are iterators, so the multiplayer queries run only when AddRange enumerates
    ''' them here.
    ''' </summary>
    Public Function GetAllLockedItems() As List(Of LockedItemWrapper)
        Dim allLockedItems = New List(Of LockedItemWrapper)

        allLockedItems.AddRange(BuildListOfCheckedOutItems())
        allLockedItems.AddRange(BuildListOfLockedFlags())

        ' Must run after both sources are added, since it looks for schedule entries in the
        ' finished list.
        RemoveScheduledClauses(allLockedItems)

        Return allLockedItems
    End Function

    Private Sub RemoveScheduledClauses(itemList As List(Of LockedItemWrapper))
        ' Both loops iterate over ToList snapshots because removing from a List while enumerating
        ' it throws InvalidOperationException. For a schedule whose LinkedEntities holds IDs A and
        ' B, every entry with ItemID A or B is removed, whatever its own type.
        For Each _scheduleItem In itemList.Where(Function(x) x.ListItemType.Equals(LockedItemWrapper.ListItemTypes.Schedule)).ToList()
            For Each _entityItems In itemList.Where(Function(x) _scheduleItem.LinkedEntities.Contains(x.ItemID)).ToList()
                itemList.Remove(_entityItems)
            Next
        Next
    End Sub

    Private Function GetDefaultListItem(CheckoutItem As ICheckoutItem) As LockedItemWrapper
        ' These values stand when no configuration function matches: the item's own title, an
        ' Entity item type, a SystemOutline entity type and an Unknown list type. Dashes and
        ' slashes in the notation become underscores, so "A-1/2" is stored as "A_1_2". A missing
        ' LastModified gives DateTime.MinValue, which TryConfigureAsEntity may later replace.
        Dim defaultLockedItem = New LockedItemWrapper() With {.ItemID = CheckoutItem.ID,
                                                              .Title = CheckoutItem.Title,
                                                              .CheckedOutBy = CheckoutItem.User,
                                                              .CheckedOutOnMachine = CheckoutItem.MachineName,
                                                              .Notation = CheckoutItem.Notation.Replace("-", "_").Replace("/", "_"),
                                                              .CheckedOutDate = CheckoutItem.LastModified.GetValueOrDefault(),
                                                              .ItemType = LockedItemWrapper.ItemTypes.Entity,
                                                              .EntityType = Entity.enumEntityType.SystemOutline,
                                                              .ListItemType = LockedItemWrapper.ListItemTypes.Unknown}

        Return defaultLockedItem
    End Function

    ''' <summary>
    ''' Each function reports whether it recognised the checkout item; when it returns True it has
    ''' already written its fields into the shared wrapper, which is changed in place.
    ''' </summary>
    Private Delegate Function ConfigurationFunction(checkoutItem As ICheckoutItem, listItem As LockedItemWrapper) As Boolean

    Private Function TryConfigureAsSpecification(CheckoutItem As ICheckoutItem, listItem As LockedItemWrapper) As Boolean
        ' Recognised by notation, not by ID; the notation is cleared and a fixed title is shown
        ' instead.
        If (CheckoutItem.Notation = "Specification") Then
            listItem.Title = "SPECIFICATION"
            listItem.ListItemType = LockedItemWrapper.ListItemTypes.Specification
            listItem.Notation = String.Empty

            Return True
        End If

        Return False
    End Function

    Private Function TryConfigureAsEntity(CheckoutItem As ICheckoutItem, listItem As LockedItemWrapper) As Boolean
        ' ItemType stays Entity from the default; only title, entity type and list type change.
        Dim entityClause = _specification.GetEntityByID(CheckoutItem.ID)
        If (entityClause IsNot Nothing) Then
            listItem.Title = entityClause.ClauseTitleFull
            listItem.EntityType = entityClause.Type
            listItem.ListItemType = GetListItemTypeForEntityType(entityClause.Type)

            ' Falls back to the creation date. An empty CreatedDate gives DateTime.MinValue.
            If CheckoutItem.LastModified Is Nothing Then
                listItem.CheckedOutDate = entityClause.CreatedDate.GetValueOrDefault()
            End If

            Return True
        End If

        Return False
    End Function

    Private Function GetListItemTypeForEntityType(entityType As Entity.enumEntityType)
        Select Case entityType
            Case Entity.enumEntityType.SystemOutline
                Return LockedItemWrapper.ListItemTypes.System
            Case Entity.enumEntityType.ManufacturerProduct
                Return LockedItemWrapper.ListItemTypes.Product
            Case Entity.enumEntityType.Execution
                Return LockedItemWrapper.ListItemTypes.Execution
            Case Entity.enumEntityType.Fabrication
                Return LockedItemWrapper.ListItemTypes.Fabrication
            Case Entity.enumEntityType.FacilitiesManagement
                Return LockedItemWrapper.ListItemTypes.FacilitiesManagement
            Case Entity.enumEntityType.Preliminary
                Return LockedItemWrapper.ListItemTypes.Preliminary
            Case Entity.enumEntityType.SystemCompletion
                Return LockedItemWrapper.ListItemTypes.SystemCompletion
            Case Entity.enumEntityType.SystemPerformance
                Return LockedItemWrapper.ListItemTypes.SystemPerformance
        End Select

        ' Any entity type without a case above ends here as Unknown.
        Return LockedItemWrapper.ListItemTypes.Unknown
    End Function

    Private Function TryConfigureAsClassificationItem(CheckoutItem As ICheckoutItem, listItem As LockedItemWrapper) As Boolean
        Dim classificationItem = _specification.GetClassificationItemByID(CheckoutItem.ID)
        If (classificationItem IsNot Nothing) Then
            listItem.Title = classificationItem.Title
            listItem.ListItemType = LockedItemWrapper.ListItemTypes.ClassificationItem
            ' EntityType keeps the SystemOutline default for classification items.
            listItem.ItemType = LockedItemWrapper.ItemTypes.PrelimWorksection

            Return True
        End If

        Return False
    End Function

    Private Function TryConfigureAsSchedule(CheckoutItem As ICheckoutItem, listItem As LockedItemWrapper) As Boolean
        Dim scheduleItem = _specification.GetScheduleByID(CheckoutItem.ID)
        If (scheduleItem IsNot Nothing) Then
            listItem.Title = scheduleItem.Title
            listItem.ListItemType = LockedItemWrapper.ListItemTypes.Schedule
            listItem.ItemType = LockedItemWrapper.ItemTypes.Schedule
            ' Kept so RemoveScheduledClauses can later drop the separate entries for these
            ' entities.
            listItem.LinkedEntities = scheduleItem.GetScheduleEntities().Select(Function(x) x.EntityID).ToList()

            Return True
        End If

        Return False
    End Function

    Private Iterator Function BuildListOfCheckedOutItems() As IEnumerable(Of LockedItemWrapper)
        Dim lockedItems As IQueryable(Of ICheckoutItem) = _specification.MultiplayerManager.GetCheckedOutItems()

        For Each checkoutItem In lockedItems
            Dim listItem = GetDefaultListItem(checkoutItem)

            For Each configuration As ConfigurationFunction In configurations
                ' If no function returns True the default wrapper is still yielded, so no
                ' checked-out item is dropped here.
                If (configuration.Invoke(checkoutItem, listItem)) Then
                    Exit For
                End If
            Next

            Yield listItem
        Next
    End Function

    Private Iterator Function BuildListOfLockedFlags() As IEnumerable(Of LockedItemWrapper)
        Dim flags As IQueryable(Of IFlagItem) = _specification.MultiplayerManager.GetFlagItems()

        ' The four flag types named here are skipped and never listed.
        For Each flag In flags.Where(Function(f) f.FlagType <> BinaryFlagType.ValidateHidden AndAlso f.FlagType <> BinaryFlagType.ValidateSuppressed AndAlso f.FlagType <> BinaryFlagType.MustCopyOutlineToRooms AndAlso f.FlagType <> BinaryFlagType.Validate)
            ' The list type is chosen by flag type and also supplies the entry's title.
            Dim itemType = LockedItemWrapper.ListItemTypes.ByFlagType(flag.FlagType)

            ' The flag's own user, machine and time stamp are used; every flag entry gets
            ' Guid.Empty as its ItemID and an empty notation.
            Dim listItem = New LockedItemWrapper() With {.ItemID = Guid.Empty,
                                                         .Title = itemType.Title,
                                                         .CheckedOutBy = flag.User,
                                                         .CheckedOutOnMachine = flag.MachineName,
                                                         .Notation = "",
                                                         .CheckedOutDate = flag.TimeStamp,
                                                         .ListItemType = itemType}

            Yield listItem
        Next
    End Function

End Class
