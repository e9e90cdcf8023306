' Gathers what other users currently have checked out or flagged in a specification and turns each
' into a SaveDeleteDlgItems row for the save/delete dialog. Three public overloads fetch checkouts
' from the specification's MultiplayerManager: all of them, those for one notation, or those for a
' list of entity IDs. Each overload passes them to a private builder. Only the parameterless
' overload also adds rows built from other users' flags. Each checkout ID is resolved first as an
' entity and then as a classification item, and an ID that matches neither gives no row.
Imports DorvaBex
Imports SelmeLia

Public Class OtherUsersEditingJobHelper
    Public Shared Function GetMultiUserEditors(objSpec As Specification) As List(Of SaveDeleteDlgItems)

        Dim flags As List(Of IFlagItem) = objSpec.MultiplayerManager.GetAllFlagsForOtherUsers().ToList()
        Dim checkouts As List(Of ICheckoutItem) = objSpec.MultiplayerManager.GetAllCheckoutsForOtherUsers().ToList()

        Dim listOfSaveDeleteDlgItems As New List(Of SaveDeleteDlgItems)
        ' Checkout rows are added before flag rows, so that is the order the dialog receives them
        ' in.
        listOfSaveDeleteDlgItems.AddRange(PopulateDeleteDlgItemsListForCheckouts(objSpec, checkouts))
        listOfSaveDeleteDlgItems.AddRange(PopulateDeleteDlgItemsListForFlags(objSpec, flags))

        Return listOfSaveDeleteDlgItems

    End Function

    ''' <summary>
    ''' Passes includeChildEntities as False, so only Section entities and classification items
    ''' produce rows for this notation.
    ''' </summary>
    Public Shared Function GetMultiUserEditors(objSpec As Specification, notation As String) As List(Of SaveDeleteDlgItems)
        Dim multiPlayerManager As IMultiplayerManager = objSpec.MultiplayerManager
        Dim checkouts As New List(Of ICheckoutItem)
        checkouts = multiPlayerManager.GetAllCheckoutsForOtherUsers(notation).ToList()
        Return PopulateDeleteDlgItemsListForCheckouts(objSpec, checkouts)
    End Function

    ''' <summary>
    ''' Passes True, so a checkout on an entity of any type produces a row, not just one on a
    ''' Section.
    ''' </summary>
    Public Shared Function GetMultiUserEditors(objSpec As Specification, entityIDs As List(Of Guid)) As List(Of SaveDeleteDlgItems)
        Dim multiPlayerManager As IMultiplayerManager = objSpec.MultiplayerManager
        Dim checkouts As New List(Of ICheckoutItem)
        checkouts = multiPlayerManager.GetAllCheckoutsForOtherUsers(entityIDs).ToList()
        Return PopulateDeleteDlgItemsListForCheckouts(objSpec, checkouts, True)
    End Function

    ''' <summary>
    ''' An ID that resolves to an entity is never retried as a classification item. With
    ''' includeChildEntities False, a non-Section entity is therefore skipped outright. An empty
    ''' list returns an empty list.
    ''' </summary>
    Private Shared Function PopulateDeleteDlgItemsListForCheckouts(objSpec As Specification, checkouts As List(Of ICheckoutItem), Optional includeChildEntities As Boolean = False) As List(Of SaveDeleteDlgItems)
        Dim listOfSaveDeleteDlgItems As New List(Of SaveDeleteDlgItems)
        For Each checkout As ICheckoutItem In checkouts
            Dim ent As Entity = objSpec.GetEntityByID(checkout.ID)
            If ent IsNot Nothing Then
                If includeChildEntities OrElse ent.Type = Entity.enumEntityType.Section Then
                    Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems(ent, checkout.User)
                    listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
                End If
            Else
                ' Reached only when no entity has this ID.
                Dim classItem As ClassificationItem = objSpec.GetClassificationItemByID(checkout.ID)
                If classItem IsNot Nothing Then
                    Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems(classItem, checkout.User)
                    listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
                End If
            End If
        Next

        Return listOfSaveDeleteDlgItems

    End Function

    ''' <summary>
    ''' Gives at most one row per flag type, in the fixed order Job, Space, Section, Classification.
    ''' The first flag of each type supplies the user shown, and flags of any other type are
    ''' ignored. Example: two Space flags and one Job flag give two rows, Drawings and Documents
    ''' then Spaces.
    ''' </summary>
    Private Shared Function PopulateDeleteDlgItemsListForFlags(objSpec As Specification, flags As List(Of IFlagItem)) As List(Of SaveDeleteDlgItems)
        Dim listOfSaveDeleteDlgItems As New List(Of SaveDeleteDlgItems)

        If flags.Any Then

            Dim jobDetailsFlag As IFlagItem = flags.Where(Function(f) f.FlagType = BinaryFlagType.Job).FirstOrDefault
            If jobDetailsFlag IsNot Nothing Then
                Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems("Drawings and Documents", GetType(DrawingAndDocumentViewModel), jobDetailsFlag.User)
                listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
            End If

            Dim spaceFlag As IFlagItem = flags.Where(Function(f) f.FlagType = BinaryFlagType.Space).FirstOrDefault()
            If spaceFlag IsNot Nothing Then
                Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems("Spaces", GetType(SpaceViewModel), spaceFlag.User)
                listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
            End If

            Dim outlineSpecFlag As IFlagItem = flags.Where(Function(f) f.FlagType = BinaryFlagType.Section).FirstOrDefault
            If outlineSpecFlag IsNot Nothing Then
                Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems("Outline Specification", GetType(OutlineSpecViewModel), outlineSpecFlag.User)
                listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
            End If


            ' A Classification flag is listed under the label Job Details with the JobDetails
            ' type.
            Dim classFlag As IFlagItem = flags.Where(Function(f) f.FlagType = BinaryFlagType.Classification).FirstOrDefault()
            If classFlag IsNot Nothing Then
                Dim objSaveDeleteDlgItems As New SaveDeleteDlgItems("Job Details", GetType(JobDetails), classFlag.User)
                listOfSaveDeleteDlgItems.Add(objSaveDeleteDlgItems)
            End If
        End If

        Return listOfSaveDeleteDlgItems
    End Function

End Class
