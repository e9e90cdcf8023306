' Defines the numbers stored for keyword types, selection modes and statuses, and two operations
' on a keyword: inserting a new user-authored keyword just after it, and deep-copying it. For
' insertion, InsertNewKeywordAfter supplies a factory, and InsertKeywordAfter chooses the anchor
' keyword and sort order, runs the factory, shifts later keywords down, adds the keyword, commits
' and posts a notification. Sort orders are shifted before the new keyword is added, so the new
' keyword never shares a slot with an existing one. Clone copies the fields, then the drawing,
' entity and parent-system links, and then recurses through child keywords.
Imports System.Linq
Imports System.Web
Imports System.Data.SqlClient
Imports QUAVOVEXLogging.Logging


Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance
    ''' <summary>
    ''' Only 1 to 5 are stored types. Every other name is either an alias of one of those five or
    ''' one of the extra kinds numbered from 6. Because aliases share a number, a test such as
    ''' KeywordType = UserKeyword matches a keyword stored as UserAuthored, and turning a value back
    ''' into its name may give any of its aliases.
    ''' </summary>
    Public Enum KeywordTypes
        Universal = 1
        QUAVOVEXAuthored = 2
        Relational = 3
        QUAVOVEXPlus = 4
        UserAuthored = 5
        ' Other parts' names for the five stored types.
        UniversalKeyword = Universal : NamedUniversal = Universal
        Normal = QUAVOVEXAuthored : Standard = QUAVOVEXAuthored : ManualKeyword = QUAVOVEXAuthored
        ForeignReference = Relational : LocalReference = Relational
        QUAVOVEXPlusManufacturerReference = QUAVOVEXPlus : QUAVOVEXPlusManufacturerSystemReference = QUAVOVEXPlus
        UserCreated = UserAuthored : UserKeyword = UserAuthored : kwUserDefined = UserAuthored
        ' Kinds the callers test for or create that no stored type names; numbered on from 6.
        kwParent = 6 : kwGuidanceNote = 7 : GuidanceNote = kwGuidanceNote : kwRichTextNote = 8
        NoteToSpecifier = 9 : BulletedList = 10 : InternalKeyword = 11 : Identifier = 12
        ClauseIdentifier = 13 : TypicalCaption = 14 : DefaultSpecialVariable = 15 : Text = 16
        ScopeLevel = 17 : Substitutions = 18 : Hidden = 19 : Component = 20 : LicenceManagement = 21
        AppearsWith = 22 : Print = 23 : Clause = 24 : Heading = 25 : Tpe = 26
        ' The super box's names for the five stored types: the location item (U_Loc), which
        ' the repository and the clause importer store as type 1, is its VisibleOptionToSystemAddClause.
        VisibleOptionToSystemAddClause = Universal : OptionToSystemAddClause = QUAVOVEXAuthored
        MustIncludeClause = Relational : OptionToDeleteClause = QUAVOVEXPlus : VisibleOptionFixedNoDefinedAnswer = UserAuthored
    End Enum


    ''' <summary>
    ''' The special value chosen for a clause item, as SelectionMode stores it: the numbers the
    ''' superbox writes (ElteNex's QUAVOVEXSpecialTagTypes).
    ''' </summary>
    Public Enum enumSelectionMode
        ''' <summary>
        ''' Each value is a separate bit, so a sum such as ContractorChoice plus Existing (2 + 8 =
        ''' 10) equals no single mode.
        ''' </summary>
        SubmitProposals = 1
        ContractorChoice = 2
        ContractorDesign = 4
        Existing = 8
        Manufacturer = 16
    End Enum

    ''' <summary>
    ''' Aliases share numbers, so a status test can match more than its name suggests. For example,
    ''' a check for Visible is also true for None, Unknown and Accepted, and a check for All is true
    ''' only for Excluded (-1).
    ''' </summary>
    Public Enum KeywordStatuses
        Excluded = -1
        Visible = 0
        Parked = 1
        OverridenByQUAVOVEXPlus = 2
        ' Other parts' names for the stored statuses.
        Active = Visible : Activated = Visible : None = Visible : Normal = Visible : NoStatus = Visible
        Unspecified = Visible : Unknown = Visible : Accepted = Visible : eApplied = Visible : KeywordExists = Visible
        Potential = Parked : Added = Parked
        Deleted = Excluded : DeletedSuppressed = Excluded : Hidden = Excluded : All = Excluded : AllStatuses = Excluded
        ''' <summary>
        ''' Draft is the only status here that none of the other names aliases.
        ''' </summary>
        Draft = 3
    End Enum


#Region "METHODS"

    ''' <summary>
    ''' The new keyword's name is made unique under this keyword's parent keyword, and its parent
    ''' keyword is this keyword's parent. Its entity and spec, however, come from whichever keyword
    ''' InsertKeywordAfter passes to the factory, and that may be a child of this one. The SortOrder
    ''' set inside the factory is overwritten afterwards by the caller.
    ''' </summary>
    Public Function InsertNewKeywordAfter(editorIds As List(Of Guid), isStructural As Boolean) As Keyword
        Dim factoryKeyword As Func(Of Keyword, DorvaBex.Keyword) = Function(currentKeyword As Keyword) As Keyword
                                                                                   Dim retKeyword = CreateKeyword(currentKeyword.ParentSpec)
                                                                                   With retKeyword
                                                                                       .HasSVals = True
                                                                                       .IsComponent = False
                                                                                       .IsEditableByDefault = True
                                                                                       .KeywordName = GetUniqueNewKeywordName(Me.ParentKeyword, currentKeyword.ParentEntity)
                                                                                       .KeywordValue = "<Txt />"
                                                                                       .KeywordType = KeywordTypes.UserAuthored
                                                                                       .LastModifiedDate = Date.Now
                                                                                       .LastModifiedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID
                                                                                       .SortOrder = Me.SortOrder
                                                                                       ' Both IDs combine the entity notation, the
                                                                                       ' keyword's own ID and the user suffix. For notation
                                                                                       ' "A10" this gives "A10_" followed by the ID and the
                                                                                       ' suffix.
                                                                                       .QUAVOVEXKeywordID = $"{currentKeyword.ParentEntity.Notation}_{retKeyword.KeywordID}{UserGeneratedSuffix}"
                                                                                       .GuidanceID = $"{currentKeyword.ParentEntity.Notation}_{retKeyword.KeywordID}{UserGeneratedSuffix}"
                                                                                       .ParentEntityID = currentKeyword.ParentEntityID
                                                                                       If Me.ParentKeyword IsNot Nothing Then .ParentKeywordID = Me.ParentKeyword.KeywordID
                                                                                   End With
                                                                                   Return retKeyword
                                                                               End Function
        Return InsertKeywordAfter(factoryKeyword, editorIds, isStructural)
    End Function

    ''' <summary>
    ''' The declaration gives no return type, so the result comes back as Object and the public
    ''' caller returns it as a Keyword. Any failure is logged and rethrown wrapped in "Error
    ''' inserting keyword.", and nothing is returned in that case.
    ''' </summary>
    Private Function InsertKeywordAfter(keywordFactory As Func(Of Keyword, Keyword), editorIds As List(Of Guid), isStructural As Boolean)
        Dim currentKeyword = Me
        Dim retKeyword As Keyword
        Dim SortOrder As Integer
        Dim currentEntity As Entity = Nothing
        Dim previousSiblingID As Guid

        Dim saveListType As SaveListItemType = If(isStructural, SaveListItemType.Structural, SaveListItemType.Editor)

        Try
            ' The sibling ID is captured before currentKeyword may be replaced, so the
            ' notification always reports this keyword as the previous sibling.
            previousSiblingID = currentKeyword.KeywordID

            WriteLogEntry(Logging.enumItemSeverity.None, "Creating new keyword " & KeywordID.ToString() & " from data store " & Me.ParentSpec.URL)

            ' A keyword with no sort order counts as 0, so the new keyword goes at 1.
            SortOrder = Me.SortOrder.GetValueOrDefault + 1
            currentEntity = currentKeyword.ParentEntity

            ' For Universal or Relational keywords, the anchor becomes the last child of those two
            ' types with a sort order below 1. If that child is at 0 the new keyword goes at 1,
            ' otherwise at 0; a child at -1, for example, gives 0. If no such child exists, Last
            ' throws, and the error is wrapped below.
            If currentKeyword.KeywordType = KeywordTypes.Universal OrElse currentKeyword.KeywordType = KeywordTypes.Relational Then
                currentKeyword = currentKeyword.GetChildKeywords(False).Where(Function(f) f.SortOrder < 1 And (f.KeywordType = KeywordTypes.Universal Or f.KeywordType = KeywordTypes.Relational)).Last
                If currentKeyword.SortOrder = 0 Then SortOrder = 1 Else SortOrder = 0
            Else
                If (Not currentKeyword.GetChildKeywords(False).Any()) Then
                    Dim parentOfCurrent = currentKeyword.ParentKeyword
                End If
            End If

            retKeyword = keywordFactory(currentKeyword)

            ' Move existing keywords down
            retKeyword.SortOrder = SortOrder
            ' The flag passed on is False only when the new keyword takes slot 0.
            UpdateSortOrders(If(SortOrder = 0, False, True), editorIds, retKeyword, currentEntity, saveListType)

            If Me.ParentSpec.IsOfficeMasterEditor Then
                Dim strPKW = Nothing
                ' When the new keyword has no parent keyword, the guidance call receives Nothing
                ' instead of the "|PKW| id" text.
                If retKeyword.ParentKeyword IsNot Nothing Then strPKW = $"|PKW| {retKeyword.ParentKeyword.KeywordID.ToString()}"
                ValidateActionHelper.CurrentActionHelper.AddKeywordOMValidateGuidance(retKeyword, strPKW)
            End If

            ' The keyword is added only after the siblings have been shifted. Commit then writes
            ' the cache, and an office master editor also saves the structure.
            retKeyword.Add(False, editorIds, saveListType)
            ParentSpec.CacheAccessor.Commit()
            If Me.ParentSpec.IsOfficeMasterEditor Then ParentSpec.SaveListManager.SaveStructure()

            Dim ht As New Hashtable
            ht.Add("Specification", Me.ParentSpec)
            ht.Add("NewKeyword", retKeyword)
            ht.Add("PreviousSiblingID", previousSiblingID)
            ' Listeners receive the spec, the new keyword and the previous sibling's ID, keyed by
            ' the names added to the table.
            NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Add", retKeyword, ht)

        Catch ex As Exception
            WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Throw New Exception("Error inserting keyword.", ex)
        End Try

        Return retKeyword
    End Function

    ''' <summary>
    ''' Every keyword in the entity whose sort order is at or above the new one moves down by one
    ''' and is saved. With the new keyword at 3, keywords at 3 and 4 become 4 and 5. The ID check
    ''' stops the new keyword from shifting itself.
    ''' </summary>
    Private Sub UpdateSortOrders(updateSortOrder As Boolean, editorIds As List(Of Guid), newKeyword As Keyword, targetEntity As Entity, saveListType As SaveListItemType)
        Dim retKeywords = targetEntity.GetAllKeywords()
        Dim sortedKeywords As Keyword() = retKeywords.OrderBy(Function(k) k.SortOrder).ToArray()

        For i As Integer = 0 To sortedKeywords.Length - 1
            Dim modKeyword = sortedKeywords(i)
            If modKeyword.SortOrder >= newKeyword.SortOrder AndAlso modKeyword.KeywordID <> newKeyword.KeywordID Then
                modKeyword.SortOrder += 1
                modKeyword.Update(updateSortOrder, False, False, editorIds, saveListType)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' When there is no parent keyword, Nothing is passed for a Guid, which arrives as Guid.Empty;
    ''' the other overload reads that as no parent keyword. The cloned keyword is discarded and
    ''' children are always included.
    ''' </summary>
    Public Overloads Sub Clone(objParentEntity As Entity, objParentKeyword As Keyword, Optional editorIds As List(Of Guid) = Nothing)
        If Not objParentKeyword Is Nothing Then
            Call Clone(objParentEntity.EntityID, objParentKeyword.KeywordID, editorIds, True)
        Else
            Call Clone(objParentEntity.EntityID, Nothing, editorIds, True)
        End If
    End Sub

    ''' <summary>
    ''' Passing editorIds switches every save below from the Structural list to the Editor list.
    ''' suppressAdd skips only the Add of this clone: its links are still added and its children are
    ''' still cloned and added.
    ''' </summary>
    Public Overloads Function Clone(parentEntityID As Guid, parentKeywordID As Guid, Optional editorIds As List(Of Guid) = Nothing, Optional includeChildren As Boolean = True, Optional suppressAdd As Boolean = False) As Keyword
        Dim saveListType As SaveListItemType = SaveListItemType.Structural
        If editorIds IsNot Nothing Then saveListType = SaveListItemType.Editor
        Dim retKW As New Keyword
        With retKW
            ' The clone gets a fresh KeywordID but keeps the source's QUAVOVEXKeywordID and
            ' GuidanceID.
            .KeywordID = Guid.NewGuid()
            .Constraint = Me.Constraint
            .DateValue = Me.DateValue
            .GuidanceID = Me.GuidanceID
            .HasSVals = Me.HasSVals
            .IsEditableByDefault = Me.IsEditableByDefault
            .Status01 = Me.Status01
            .Status02 = Me.Status02
            .Status03 = Me.Status03
            .Status04 = Me.Status04
            .Status05 = Me.Status05
            .Excluded = Me.Excluded
            .KeywordName = Me.KeywordName
            .KeywordType = Me.KeywordType
            .AuthEnvID = Me.AuthEnvID
            ' A Universal clone keeps whatever KeywordValue a new Keyword starts with, rather than
            ' the source's value.
            If Me.KeywordType <> KeywordTypes.Universal Then .KeywordValue = Me.KeywordValue
            .CreatedDate = Me.CreatedDate
            .LastModifiedDate = Me.LastModifiedDate
            .LastModifiedQUAVOVEXAuthorID = Me.LastModifiedQUAVOVEXAuthorID
            .LastModifiedQUAVOVEXEditorID = Me.LastModifiedQUAVOVEXEditorID
            .LastModifiedUserID = Me.LastModifiedUserID
            .QUAVOVEXKeywordID = Me.QUAVOVEXKeywordID
            .NumericValue = Me.NumericValue
            .SelectionMode = Me.SelectionMode
            .SortOrder = Me.SortOrder
            .IsComponent = Me.IsComponent
            .SourceKeywordID = Me.SourceKeywordID
            .OfficeMasterID = Me.OfficeMasterID
            .ParentEntityID = parentEntityID
            If Not parentKeywordID.Equals(Guid.Empty) Then .ParentKeywordID = parentKeywordID
            .ParentSpec = Me.ParentSpec
        End With
        If suppressAdd = False Then
            retKW.Add(False, editorIds, saveListType)
        End If

        ' Only links that still have a drawing or document are copied, each pointing the clone at
        ' the same item.
        Dim vdls = GetDrawingsAndDocumentsLinks()
        For Each vdl In vdls.Where(Function(link) link.DrawingAndDocument IsNot Nothing)
            DrawingAndDocumentLinkInfo.CreateDrawingAndDocumentLinkInfo(retKW, vdl.DrawingAndDocument).Add(False, editorIds, saveListType)
        Next

        Dim kls As KeywordLinkInfo() = GetChildEntityLinks()

        For i As Integer = 0 To kls.Length - 1
            Dim kl = kls(i)
            ' The new link points at the same child entity and keeps the original title and sort
            ' order.
            Dim kli = KeywordLinkInfo.CreateKeywordLinkInfo(retKW, kl.ChildEntity, kl.LinkTitle)
            kli.SortOrder = kl.SortOrder
            kli.Add(False, editorIds, saveListType)

            ' Library entities get no parent-system links. The linked clause joins the systems of
            ' the copy that it is not under yet.
            If retKW.ParentEntity.Type <> Entity.enumEntityType.Preliminary Then
                ' Systems that already parent the linked entity are left out. If the clone's
                ' entity sits under S1 and S2 and the linked entity is already under S2, only a
                ' link to S1 is added.
                For Each parentSystemID In (retKW.ParentEntity.GetParentSystemIDs.Except(kl.ChildEntity.GetParentSystemIDs.ToList).ToList())
                    Dim currentSystem = DirectCast(ParentSpec.GetEntityByID(parentSystemID), SystemEntity)
                    If currentSystem IsNot Nothing Then
                        EntityParentSystemLinkInfo.CreateEntityParentSystemLinkInfo(kli.ChildEntity, currentSystem).Add(False, editorIds, saveListType)
                    End If
                Next
            End If

        Next

        If includeChildren = True Then
            Dim keyws = GetChildKeywords(False)
            For i As Integer = 0 To keyws.Length - 1
                ' Children go into the same target entity under the clone's new ID, always with
                ' includeChildren True and suppressAdd False, so the whole subtree is copied and
                ' added whatever flags the top-level call was given.
                keyws(i).Clone(parentEntityID, retKW.KeywordID, editorIds, True, False)
            Next
        End If

        Return retKW
    End Function

#End Region

#Region "IMPLEMENTED BY OTHER PARTIAL MODULES"

    Private Enum XMLTypes
        Full
        Scope
        Schedule
    End Enum

#End Region
End Class
