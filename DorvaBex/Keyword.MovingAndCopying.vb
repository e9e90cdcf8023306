Imports QUAVOVEXLogging
Imports QUAVOVEXLogging.Logging
Imports System.Windows.Forms
Imports JalriVik.Search
Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports QUAVOVEXSpecificationUpdater


Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance


    ''' <summary>
    ''' Check whether Keyword Can Be Moved
    ''' </summary>
    ''' <param name="bCanMoveUp"></param>
    ''' <param name="bCanMoveDown"></param>
    ''' <param name="bCanPromote"></param>
    ''' <param name="bCanDemote"></param>
    ''' <remarks></remarks>
    Public Sub CanMoveKeyword(ByRef bCanMoveUp As Boolean, ByRef bCanMoveDown As Boolean, ByRef bCanPromote As Boolean, ByRef bCanDemote As Boolean)
        Try

            ' Universal and Relational keywords are fixed in place, so every flag is forced False.
            If KeywordType = KeywordTypes.Universal OrElse KeywordType = KeywordTypes.Relational Then
                bCanMoveUp = False
                bCanMoveDown = False
                bCanDemote = False
                bCanPromote = False
                Return
            End If
            ' Get all the keywords in the current entity
            Dim aryAllKeywords = ParentEntity.GetAllKeywords()

            ' objNextKeywordDetails becomes the last non-excluded keyword with a lower SortOrder,
            ' and objPreviousKeywordDetails the first with a higher one. LastOrDefault and
            ' FirstOrDefault follow the order GetAllKeywords returns.
            Dim objNextKeywordDetails As Keyword = Nothing
            Dim objPreviousKeywordDetails As Keyword = Nothing
            ' Get Keyword before and after selected keyword details
            If ParentKeyword Is Nothing Then
                'next keyword details                   
                objNextKeywordDetails = (From k In aryAllKeywords Where Not k.Excluded AndAlso k.SortOrder < SortOrder).LastOrDefault
            Else
                'next keyword details                   
                objNextKeywordDetails = (From k In aryAllKeywords Where Not k.Excluded AndAlso k.SortOrder < SortOrder).LastOrDefault
            End If


            If ParentKeyword Is Nothing Then
                'previous keyword details
                objPreviousKeywordDetails = (From k In aryAllKeywords Where Not k.Excluded AndAlso k.SortOrder > SortOrder).FirstOrDefault
            Else
                'previous keyword details 
                objPreviousKeywordDetails = (From k In aryAllKeywords Where Not k.Excluded AndAlso k.SortOrder > SortOrder).FirstOrDefault
            End If

            'condition for checking move up

            If objNextKeywordDetails IsNot Nothing Then
                If objNextKeywordDetails.KeywordType = KeywordTypes.Universal OrElse objNextKeywordDetails.KeywordType = KeywordTypes.Relational Then
                    bCanMoveUp = False
                Else

                    ' A component keyword may only pass a neighbour whose value is blank. For
                    ' other keywords, if either keyword has a value, the neighbour must not be a
                    ' component.
                    If Me.IsComponent = True Then
                        If IsKeywordValueBlank(objNextKeywordDetails) Then
                            bCanMoveUp = True
                        Else
                            bCanMoveUp = False
                        End If
                    ElseIf IsKeywordValueBlank(Me) = False Or IsKeywordValueBlank(objNextKeywordDetails) = False Then
                        'Check If all the currently selected component's siblings are standalone keywords and that the selected keyword has a value,first then it cannot be moved up 
                        'Same though process for check move down
                        'Also if the one above this is not a component Having 2 checks becasue need to check the component validation if they have value as well
                        If objNextKeywordDetails.IsComponent = True Then
                            bCanMoveUp = False
                        Else
                            bCanMoveUp = True
                        End If
                    Else
                        bCanMoveUp = True
                    End If
                End If
            Else
                bCanMoveUp = False
            End If
            'Check move down
            If objPreviousKeywordDetails IsNot Nothing Then
                If objPreviousKeywordDetails.KeywordType = KeywordTypes.Universal OrElse objPreviousKeywordDetails.KeywordType = KeywordTypes.Relational Then
                    bCanMoveDown = False
                Else
                    ' The same rules as for moving up, applied to the keyword with the higher
                    ' SortOrder.
                    If Me.IsComponent = True Then
                        If IsKeywordValueBlank(objPreviousKeywordDetails) Then
                            bCanMoveDown = True
                        Else
                            bCanMoveDown = False
                        End If
                    ElseIf IsKeywordValueBlank(Me) = False Or IsKeywordValueBlank(objPreviousKeywordDetails) = False Then
                        If objPreviousKeywordDetails.IsComponent = True Then
                            bCanMoveDown = False
                        Else
                            bCanMoveDown = True
                        End If
                    Else
                        bCanMoveDown = True
                    End If
                End If
            Else
                bCanMoveDown = False
            End If
            'check promote
            If ParentKeyword IsNot Nothing Then
                If ParentKeyword.ParentKeyword IsNot Nothing Then
                    ' Promotion under the grandparent is refused when a sibling there already has
                    ' this name, so names stay unique within one parent.
                    bCanPromote = Not KeywordCollectionContainsName(ParentKeyword.ParentKeyword.GetChildKeywords(False).ToList, KeywordName)
                Else
                    If (Me.ParentKeyword IsNot Nothing AndAlso (objPreviousKeywordDetails Is Nothing OrElse objPreviousKeywordDetails.ParentKeyword Is Nothing)) Then
                        If ParentKeyword.ParentKeyword Is Nothing Then
                            ' Promotion to top level is refused when a top-level keyword of the
                            ' entity already has this name.
                            bCanPromote = Not KeywordCollectionContainsName(ParentKeyword.ParentEntity.GetAllKeywords.Where(Function(k) k.ParentKeyword Is Nothing).ToList, KeywordName)
                        Else
                            bCanPromote = Not KeywordCollectionContainsName(ParentKeyword.ParentKeyword.GetChildKeywords(False).ToList, KeywordName)
                        End If
                    ElseIf (IsKeywordValueBlank(Me)) Then
                        bCanPromote = Not KeywordCollectionContainsName(ParentKeyword.ParentEntity.GetAllKeywords.Where(Function(k) k.ParentKeyword Is Nothing).ToList, KeywordName)
                    Else
                        bCanPromote = False
                    End If
                End If
            Else
                bCanPromote = False
            End If

            'Need to check if any other similar keyword names exists in parent   
            If objNextKeywordDetails IsNot Nothing Then
                If objNextKeywordDetails.KeywordType = KeywordTypes.Universal OrElse objNextKeywordDetails.KeywordType = KeywordTypes.Relational Then
                    bCanDemote = False
                Else
                    ' A top-level keyword below another top-level keyword may be demoted only when
                    ' that keyword's value is blank. Otherwise bCanDemote keeps the value passed
                    ' in.
                    If ParentKeyword Is Nothing AndAlso objNextKeywordDetails.ParentKeyword Is Nothing Then
                        If IsKeywordValueBlank(objNextKeywordDetails) Then
                            If objNextKeywordDetails.KeywordType <> KeywordTypes.Universal Then
                                bCanDemote = True
                            Else
                                bCanDemote = False
                            End If
                        End If
                    ElseIf ParentKeyword IsNot Nothing AndAlso ParentKeyword.ParentKeyword IsNot Nothing Then
                        ' A keyword that already has a grandparent cannot be demoted, so nesting
                        ' stops at that depth.
                        bCanDemote = False
                    ElseIf ParentKeyword IsNot Nothing AndAlso objNextKeywordDetails.ParentKeyword IsNot Nothing Then
                        bCanDemote = Not KeywordCollectionContainsName(Me.GetChildKeywords(False).ToList, KeywordName)
                        If bCanDemote Then
                            ' This takes the first child of the parent of the keyword above. When
                            ' that child is not this keyword's parent, its children must also be
                            ' free of this name.
                            Dim objKeyWordParentSibling = objNextKeywordDetails.ParentKeyword.GetChildKeywords(False).First()
                            If ParentKeyword.KeywordID <> objKeyWordParentSibling.KeywordID Then
                                bCanDemote = Not KeywordCollectionContainsName(objKeyWordParentSibling.GetChildKeywords(False).ToList, KeywordName)
                            End If
                            ' A keyword above that has a value blocks demotion even when no names
                            ' clash.
                            If Not IsKeywordValueBlank(objNextKeywordDetails) Then
                                bCanDemote = False
                            End If
                        End If

                    ElseIf ParentKeyword Is Nothing Then
                        bCanDemote = True
                    Else
                        bCanDemote = False
                    End If
                End If
            Else
                bCanDemote = False
            End If
        Catch ex As Exception
            ' Errors are logged, not thrown. Flags not yet set keep the caller's values.
            WriteLogEntry(enumItemSeverity.ApplicationError, ex.Message)
        End Try
    End Sub
    Private Sub InvertKeywordPostions(ByRef upperKeyword As Keyword, ByRef lowerKeyword As Keyword, ByRef objInfo As Hashtable, parentSystemIDs As List(Of Guid))
        ' SortOrder is nullable, and lowerKeyword must have one or .Value throws. Example: upper 3
        ' and lower 4 become upper 4 and lower 3.
        Dim intSortOrder = lowerKeyword.SortOrder.Value
        lowerKeyword.SortOrder = upperKeyword.SortOrder
        upperKeyword.SortOrder = intSortOrder

        ' An IsComponent of Nothing is treated as False and is stored as False after the swap.
        Dim bIsComponent As Boolean = If(lowerKeyword.IsComponent, False)
        lowerKeyword.IsComponent = If(upperKeyword.IsComponent, False)
        upperKeyword.IsComponent = bIsComponent

        ' Need to store the parent keyword references before changing details in case
        ' one keyword is the parent of the other
        Dim objUpperParentKeyword = upperKeyword.ParentKeyword
        ' If lowerKeyword is a child of upperKeyword, upperKeyword must become the child of
        ' lowerKeyword after the swap. Using the old parent here would make upperKeyword its own
        ' parent.
        Dim objLowerParentKeyword = If(lowerKeyword.ParentKeyword Is upperKeyword, lowerKeyword, lowerKeyword.ParentKeyword)

        If objLowerParentKeyword IsNot Nothing Then
            upperKeyword.ParentKeywordID = objLowerParentKeyword.KeywordID
        Else
            upperKeyword.ParentKeywordID = Nothing
        End If
        If objUpperParentKeyword IsNot Nothing Then
            lowerKeyword.ParentKeywordID = objUpperParentKeyword.KeywordID
        Else
            lowerKeyword.ParentKeywordID = Nothing
        End If

        ' Need to swap child levels as well
        Dim aryUpperChildren = upperKeyword.GetChildKeywords(False).ToArray()
        ' Both arrays are taken before either loop runs, so children moved by the first loop are
        ' not moved back by the second.
        Dim aryLowerChildren = lowerKeyword.GetChildKeywords(False).ToArray()
        For Each objLowerChild In aryLowerChildren
            ' Both child lists are read after the parent IDs have changed, so they can hold the
            ' swapped pair itself. Skipping the pair stops a keyword becoming its own parent and
            ' stops the swap being undone.
            If objLowerChild IsNot upperKeyword AndAlso objLowerChild IsNot lowerKeyword Then
                objLowerChild.ParentKeywordID = upperKeyword.KeywordID
                ' Children are saved here, but the two swapped keywords are not. Callers must
                ' Update both after this returns.
                objLowerChild.Update(False, False, False, parentSystemIDs, SaveListItemType.Editor)
            End If
        Next
        For Each objUpperChild In aryUpperChildren
            If objUpperChild IsNot upperKeyword AndAlso objUpperChild IsNot lowerKeyword Then
                objUpperChild.ParentKeywordID = lowerKeyword.KeywordID
                objUpperChild.Update(False, False, False, parentSystemIDs, SaveListItemType.Editor)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Move a keyword at the same level up one
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveKeywordUp()
        Dim objNotificationData As New Hashtable
        ' Both move keys are always present, even the one left as Nothing.
        objNotificationData.Add("MoveBeforeKeywordID", Nothing)
        objNotificationData.Add("MoveAfterKeywordID", Nothing)
        objNotificationData.Add("KeywordID", KeywordID)

        ' Order By makes LastOrDefault the nearest lower SortOrder, and excluded keywords are
        ' skipped over.
        Dim objAdjacentKeyword As Keyword = (From k As Keyword In ParentEntity.GetAllKeywords() Order By k.SortOrder _
                                                Where Not k.Excluded AndAlso k.SortOrder < SortOrder).LastOrDefault

        If objAdjacentKeyword IsNot Nothing Then

            ' The adjacent keyword passes as the upper one, so this keyword takes its lower
            ' SortOrder.
            InvertKeywordPostions(objAdjacentKeyword, Me, objNotificationData, ParentSystemIDs)
            ' Levels are read after the swap, so listeners get the new levels.
            objNotificationData("BulletLevel") = KeywordLevel
            objNotificationData("AdjacentBulletLevel") = objAdjacentKeyword.KeywordLevel
            objNotificationData("MoveBeforeKeywordID") = objAdjacentKeyword.KeywordID
            objAdjacentKeyword.Update(False, False, False, ParentSystemIDs, SaveListItemType.Editor)

            Me.Update(ParentSystemIDs, SaveListItemType.Editor)
            objNotificationData.Add("Specification", Me.ParentSpec)
            NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.MoveKeywordUpDown", Me, objNotificationData)
        End If

        ' This runs even when no adjacent keyword exists and nothing moved.
        If Me.ParentSpec.IsOfficeMasterEditor Then
            ValidateActionHelper.CurrentActionHelper().UpdateKeywordOMValidateGuidance(Me, True)
        End If
    End Sub

    ''' <summary>
    ''' Move a keyword at the same level down one
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveKeywordDown()
        Dim objNotificationData As New Hashtable
        objNotificationData.Add("MoveBeforeKeywordID", Nothing)
        objNotificationData.Add("MoveAfterKeywordID", Nothing)
        objNotificationData.Add("KeywordID", KeywordID)

        Dim objAdjacentKeyword = (From k As Keyword In ParentEntity.GetAllKeywords() Order By k.SortOrder _
                                               Where Not k.Excluded AndAlso k.SortOrder > SortOrder).FirstOrDefault
        If objAdjacentKeyword IsNot Nothing Then

            ' This keyword passes as the upper one, so the swap gives it the higher SortOrder.
            InvertKeywordPostions(Me, objAdjacentKeyword, objNotificationData, ParentSystemIDs)

            objNotificationData("BulletLevel") = KeywordLevel
            objNotificationData("AdjacentBulletLevel") = objAdjacentKeyword.KeywordLevel
            objNotificationData("MoveAfterKeywordID") = objAdjacentKeyword.KeywordID
            objAdjacentKeyword.Update(False, False, False, ParentSystemIDs, SaveListItemType.Editor)
            Me.Update(ParentSystemIDs, SaveListItemType.Editor)

            objNotificationData.Add("Specification", Me.ParentSpec)
            NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.MoveKeywordUpDown", Me, objNotificationData)
        End If

        If Me.ParentSpec.IsOfficeMasterEditor Then
            ValidateActionHelper.CurrentActionHelper().UpdateKeywordOMValidateGuidance(Me, True)
        End If
    End Sub

    ''' <summary>
    ''' Promote/demote a keyword
    ''' </summary>
    ''' <param name="bDemote">If True, Demote otherwise Promote</param>
    ''' <remarks></remarks>
    Public Sub PromoteDemoteKeyword(ByVal bDemote As Boolean)

        Dim objNotificationData As New Hashtable
        Dim objChildKeywords As New List(Of Hashtable)

        Try
            'We should be getting the keywords from the parent entity not parent spec, this was breaking when moving from
            'one part to the next part. 
            Dim aryAllKeywords = Me.ParentEntity.GetAllKeywords()
            Dim allKeywords As List(Of Keyword) = (From k As Keyword In aryAllKeywords Order By k.SortOrder).ToList()

            If bDemote Then
                'Should be the previous keyword
                Dim theKeyword As Keyword = Nothing
                If Me.ParentKeyword Is Nothing Then
                    ' A top-level keyword's new parent is the last keyword in SortOrder for which
                    ' WasCreatedBefore holds. A child keyword uses WasAfterParent instead.
                    theKeyword = (From k In allKeywords Where WasCreatedBefore(k, Me)).LastOrDefault()
                Else
                    theKeyword = (From k In allKeywords Where WasAfterParent(k, Me)).LastOrDefault()
                End If
                If theKeyword IsNot Nothing Then
                    objNotificationData.Add("PreviousKeywordID", theKeyword.KeywordID)
                End If

                If theKeyword IsNot Nothing Then
                    Me.ParentKeywordID = theKeyword.KeywordID
                    ' The new parent now has a child, so it is marked as a component. The demoted
                    ' keyword hands its children on, so it is not one.
                    theKeyword.IsComponent = True
                    Me.IsComponent = False

                    'Get the children of this keyword. If it has any children then demote them as well. 
                    'Cascade Demote
                    Dim objChildrenKeywords As Keyword() = Me.GetChildKeywords(False).ToArray()
                    If objChildrenKeywords.Any() Then
                        For Each kw As Keyword In objChildrenKeywords.ToArray()
                            'Demote children
                            kw.ParentKeywordID = Me.ParentKeywordID
                            Dim ht As New Hashtable()
                            ht.Add("ChildKeywordID", kw.KeywordID)
                            ht.Add("ChildBulletLevel", kw.KeywordLevel)
                            objChildKeywords.Add(ht)
                            kw.Update(False, False, False, ParentSystemIDs, SaveListItemType.Editor)
                        Next
                    End If

                    theKeyword.Update(ParentSystemIDs, SaveListItemType.Editor)
                    Me.Update(ParentSystemIDs, SaveListItemType.Editor)
                End If
            Else

                'Promote
                Dim theKeyword As Keyword = Nothing
                If Me IsNot Nothing Then
                    'Get all the keywords that were created before the current keyword
                    theKeyword = (From k In allKeywords Where WasCreatedBefore(k, Me)).LastOrDefault
                End If
                If theKeyword IsNot Nothing Then
                    objNotificationData.Add("PreviousKeywordID", theKeyword.KeywordID)
                End If

                'Get all children of parent keyword and set them to be children of current keyword
                Dim objParentKeyword As Keyword = Me.ParentKeyword
                Dim aryFirstLevelKeywords As Keyword() = Me.GetChildKeywords(False).ToArray()

                If objParentKeyword IsNot Nothing Then
                    'Was only demoting children of the next keyword to the selected keyword, this does not make 
                    'sense. It should demote the children below the currently selected keyword. This is assuming the next keyword
                    '(or the first lowest level child next (in the order specific children demote rule) should become the parent of 
                    'the children of the currently selected keyword. 
                    Dim fFoundFirstLevelKeywords = False
                    ' Only siblings sorted after this keyword under the old parent are moved, and
                    ' they become children of the promoted keyword. Example: parent P has children
                    ' A, B and C. Promoting B makes C a child of B and B a sibling of P.
                    For Each objLowerKeyword In objParentKeyword.GetChildKeywords(False).OrderBy(Function(k) k.SortOrder)
                        If Not fFoundFirstLevelKeywords AndAlso objLowerKeyword Is Me Then
                            fFoundFirstLevelKeywords = True
                        End If

                        If fFoundFirstLevelKeywords AndAlso objLowerKeyword IsNot Me Then
                            objLowerKeyword.ParentKeywordID = Me.KeywordID
                            Me.IsComponent = True

                            Dim objChildKeyword As New Hashtable()
                            objChildKeyword.Add("ChildKeywordID", objLowerKeyword.KeywordID)
                            objChildKeyword.Add("ChildBulletLevel", Me.KeywordLevel)
                            objChildKeywords.Add(objChildKeyword)

                            objLowerKeyword.Update(False, False, False, ParentSystemIDs, SaveListItemType.Editor)
                        End If
                    Next
                End If

                ' Kept before ParentKeywordID changes so the old parent can still be checked
                ' below.
                Dim objOriginalKeywordParentKeyword As Keyword = Me.ParentKeyword
                ' A top-level keyword has no ParentKeyword and fails here, and the error is
                ' rethrown below. CanMoveKeyword reports bCanPromote False for such a keyword.
                Me.ParentKeywordID = Me.ParentKeyword.ParentKeywordID

                If objOriginalKeywordParentKeyword IsNot Nothing Then
                    ' The old parent stops being a component once the promotion has left it with
                    ' no children.
                    If objOriginalKeywordParentKeyword.IsComponent = True AndAlso Not objOriginalKeywordParentKeyword.GetChildKeywords(False).Any Then
                        objOriginalKeywordParentKeyword.IsComponent = False
                    End If
                End If

                ' The keyword's own children were read before the later siblings were added. They
                ' keep this keyword as parent and are saved and reported with their current level.
                For Each objKeyword In aryFirstLevelKeywords
                    Dim objChildKeyword As New Hashtable()
                    objChildKeyword.Add("ChildKeywordID", objKeyword.KeywordID)
                    objChildKeyword.Add("ChildBulletLevel", objKeyword.KeywordLevel)
                    objChildKeywords.Add(objChildKeyword)
                    objKeyword.Update(False, False, False, ParentSystemIDs, SaveListItemType.Editor)
                Next


                theKeyword.Update(ParentSystemIDs, SaveListItemType.Editor)
                Me.Update(ParentSystemIDs, SaveListItemType.Editor)
            End If

            If Me.ParentSpec.IsOfficeMasterEditor Then
                ValidateActionHelper.CurrentActionHelper().UpdateKeywordOMValidateGuidance(Me, True)
            End If

            objNotificationData.Add("KeywordID", Me.KeywordID)
            objNotificationData.Add("BulletLevel", Me.KeywordLevel)
            objNotificationData.Add("ChildKeywords", objChildKeywords.ToArray)
            objNotificationData.Add("Specification", Me.ParentSpec)


            NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.PromoteDemoteKeyword", Me, objNotificationData)

        Catch ex As Exception
            ' Nothing here reverts Update calls that ran before the failure.
            Throw New Exception("Error demoting Keyword", ex)
        End Try


    End Sub

    ''' <summary>
    ''' Is a keyword value blank
    ''' </summary>
    ''' <param name="objKeyword"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsKeywordValueBlank(objKeyword As Keyword) As Boolean
        ' Nothing, "" and an empty Txt element in either written form count as blank. "<Txt>
        ' </Txt>" does not count as blank.
        If String.IsNullOrEmpty(objKeyword.KeywordValue) OrElse objKeyword.KeywordValue = "<Txt />" OrElse _
            objKeyword.KeywordValue = "<Txt></Txt>" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Does collection of Keywords contain specific Keyword Name
    ''' </summary>
    ''' <param name="lstKeywords"></param>
    ''' <param name="strKeywordName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function KeywordCollectionContainsName(lstKeywords As List(Of Keyword), strKeywordName As String) As Boolean
        For Each objKeyword In lstKeywords
            If objKeyword.KeywordName = strKeywordName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Get a QUAVOVEX Style sibling keyword name
    ''' </summary>
    ''' <param name="objParentKeyword"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetUniqueNewKeywordName(objParentKeyword As Keyword, objParentEntity As Entity) As String
        Dim strKeywordNameTemplate As String = "New clause item "
        Try

            ' Siblings under the parent keyword are checked, or else the top-level keywords of the
            ' entity. With neither, the template is returned with its trailing space and no
            ' number.
            If objParentKeyword IsNot Nothing Then
                strKeywordNameTemplate &= GetUniqueKeywordNameSuffix(objParentKeyword.GetChildKeywords(False).ToList, strKeywordNameTemplate)

            ElseIf objParentEntity IsNot Nothing Then
                strKeywordNameTemplate &= GetUniqueKeywordNameSuffix(objParentEntity.GetAllKeywords.Where(Function(k) k.ParentKeyword Is Nothing).ToList, strKeywordNameTemplate)
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.ApplicationError, ex.Message)
            ' The fallback suffix "1" is not checked against existing names.
            strKeywordNameTemplate &= "1"
        End Try

        Return strKeywordNameTemplate
    End Function

    ''' <summary>
    ''' Get a QUAVOVEX style name suffix for a keyword
    ''' </summary>
    ''' <param name="lstKeywords"></param>
    ''' <param name="strKeywordNamePrefix"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetUniqueKeywordNameSuffix(lstKeywords As List(Of Keyword), strKeywordNamePrefix As String) As String
        Dim intRequestedSuffix As Integer = 1
        Dim lstUsedSuffix As New List(Of Integer)
        For Each objKeyword In lstKeywords
            Dim strName As String = objKeyword.KeywordName
            ' Only names that start with the template, trailing space included, are counted. The
            ' last space-separated word must parse as an integer, so "New clause item 3a" is
            ' ignored. A KeywordName of Nothing throws here, and the caller then falls back to
            ' "1".
            If strName.StartsWith(strKeywordNamePrefix) Then
                Dim strSuffix As String = strName.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Last
                Dim intSuffix As Integer = 0
                If Integer.TryParse(strSuffix, intSuffix) Then
                    lstUsedSuffix.Add(intSuffix)
                End If
            End If
        Next
        If lstUsedSuffix.Count > 0 Then
            ' Gaps are not refilled: used suffixes 2 and 7 give 8, and no numbered names give 1.
            intRequestedSuffix = lstUsedSuffix.Max + 1
        End If

        Return intRequestedSuffix.ToString
    End Function

    ''' <summary>
    ''' Insert a copy of the specified keyword directly after the current keyword.
    ''' </summary>
    ''' <param name="keywordToCopy">The keyword to copy</param>
    ''' <param name="editorIds">List of the current editor ids.</param>
    ''' <param name="isStructural">If the keyword being copied is a structural keyword we need to copy it's component keywords as well.</param>
    Public Function InsertKeywordCopyAfter(keywordToCopy As Keyword, editorIds As List(Of Guid), Optional isStructural As Boolean = False) As Object
        ' The keyword goes into the job as its caller made it, under its own ID: the caller's suggested
        ' values and child items name that ID, and the caller goes on with the same keyword.
        Return InsertKeywordAfter(Function(parentKeyword) keywordToCopy, editorIds, isStructural)
    End Function
End Class
