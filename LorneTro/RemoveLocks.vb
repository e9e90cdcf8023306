' Releases locks by turning locked items into check-ins and flag removals and passing both to the
' multiplayer manager as batches. The request is refused with a warning while any editor window is
' open. An exception during removal is logged, shown to the user and turned into a False result,
' and the cursor is reset to default either way.
Imports SelmeLia
Imports DorvaBex
Imports FenviTo

Public Class RemoveLocks
    Private _multiplayerManager As IMultiplayerManager
    Private _documentTabManager As DocumentTabManager

    Public Sub New(multiplayerManager As IMultiplayerManager, documentTabManager As DocumentTabManager)
        _multiplayerManager = multiplayerManager
        _documentTabManager = documentTabManager
    End Sub

    ''' <summary>
    ''' Returns True only when the check-in and flag-removal calls complete without throwing. The
    ''' open-editor refusal returns False before the cursor is changed.
    ''' </summary>
    Public Function Remove(lockedItems As List(Of LockedItemWrapper)) As Boolean
        Dim removedLocksSuccessfully As Boolean = False

        If _documentTabManager.AreEditorsOpen Then
            MessageBox.Show("Please close all editor windows before continuing to unlock.",
                            "Unlock unavailable", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return removedLocksSuccessfully
        End If

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            RemoveLockedItems(lockedItems)
            removedLocksSuccessfully = True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)

            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("There was an error unlocking the clauses. Please try again later." _
                            , "Unlock error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

        Return removedLocksSuccessfully
    End Function

    ''' <summary>
    ''' Each locked item takes exactly one path: flag types become flag removals, schedules become
    ''' several check-ins, and every other item becomes a single check-in. Check-ins are sent before
    ''' flags are removed, so if DoCheckin throws, RemoveFlags is never reached.
    ''' </summary>
    Private Sub RemoveLockedItems(lockedItems As List(Of LockedItemWrapper))
        Dim itemsToCheckin As New List(Of ICheckoutItem)
        Dim flagsToRemove As New List(Of IFlagItem)
        For Each lockedItem In lockedItems
            If lockedItem.ListItemType.IsFlag Then
                AddFlagToRemove(flagsToRemove, lockedItem)
            ElseIf lockedItem.ListItemType.Equals(LockedItemWrapper.ListItemTypes.Schedule) Then
                AddScheduleToCheckIn(itemsToCheckin, lockedItem)
            Else
                AddItemToCheckIn(itemsToCheckin, lockedItem)
            End If
        Next
        _multiplayerManager.DoCheckin(itemsToCheckin, True)
        _multiplayerManager.RemoveFlags(flagsToRemove)
    End Sub

    ''' <summary>
    ''' A flag removal carries only the flag type, the user and the machine, with no item ID or
    ''' notation.
    ''' </summary>
    Private Sub AddFlagToRemove(ByRef flagsToRemove As List(Of IFlagItem), lockedItem As LockedItemWrapper)
        flagsToRemove.Add(New FlagItem(lockedItem.ListItemType.FlagType, lockedItem.CheckedOutBy,
                                       lockedItem.CheckedOutOnMachine))
    End Sub

    Private Sub AddItemToCheckIn(ByRef itemsToCheckIn As List(Of ICheckoutItem), lockedItem As LockedItemWrapper)
        itemsToCheckIn.Add(New CheckoutItem(lockedItem.ItemID, lockedItem.Notation, lockedItem.CheckedOutBy,
                                            lockedItem.CheckedOutOnMachine))
    End Sub

    ''' <summary>
    ''' A schedule expands to one check-in per linked entity, followed by one for the schedule
    ''' itself, all sharing its notation, user and machine. For example, two linked entities give
    ''' three check-in items.
    ''' </summary>
    Private Sub AddScheduleToCheckIn(ByRef itemsToCheckIn As List(Of ICheckoutItem), lockedItem As LockedItemWrapper)
        For Each entityId In lockedItem.LinkedEntities
            itemsToCheckIn.Add(New CheckoutItem(entityId, lockedItem.Notation, lockedItem.CheckedOutBy,
                                               lockedItem.CheckedOutOnMachine))
        Next

        itemsToCheckIn.Add(New CheckoutItem(lockedItem.ItemID, lockedItem.Notation, lockedItem.CheckedOutBy,
                                            lockedItem.CheckedOutOnMachine))
    End Sub
End Class
