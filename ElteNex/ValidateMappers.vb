''' <summary>
''' Converts validation results received from the online service into the application's wrapper
''' types. Each result becomes one wrapper holding its item ID and source type, and every guidance
''' entry in its history is copied field by field into a guidance wrapper, in the same order. A
''' guidance's added keyword is converted by MapOnlineAddedKeywordToWrapper, which passes a missing
''' keyword through as Nothing. The class is MustInherit and holds only Shared methods, so it is
''' used as a holder of mapping functions rather than instantiated.
''' </summary>
Public MustInherit Class ValidateMappers

#Region "Methods"

    ''' <summary>
    ''' The output has one wrapper per input result, in input order; an empty input list gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function MapOnlineValidateResultsToWrapper(lstOnlineResults As List(Of QUAVOVEXOnlineService.ValidateResult)) As List(Of DorvaBex.ValidateResultWrapper)

        Dim lstResults As New List(Of DorvaBex.ValidateResultWrapper)()

        For Each onlineResult As QUAVOVEXOnlineService.ValidateResult In lstOnlineResults

            ' Only ItemID and ItemSourceType are copied at the result level; everything else
            ' travels in the guidance history below.
            Dim result As New DorvaBex.ValidateResultWrapper()
            result.ItemID = onlineResult.ItemID
            result.ItemSourceType = onlineResult.ItemSourceType

            ' Guidance entries are appended to the wrapper's existing ValidateGuidanceHistory
            ' collection rather than assigned as a new list.
            For Each onlineGuidance As QUAVOVEXOnlineService.ValidateGuidance In onlineResult.ValidateGuidanceHistory
                ' Values are copied one to one without conversion; the nested keyword goes through
                ' its own mapper so that a guidance without a keyword keeps AddedKeyword as
                ' Nothing.
                result.ValidateGuidanceHistory.Add(New DorvaBex.ValidateGuidanceWrapper() With {
                                                   .ValidateGuidanceID = onlineGuidance.ValidateGuidanceID,
                                                   .ItemID = onlineGuidance.ItemID,
                                                   .DocumentItemID = onlineGuidance.DocumentItemID,
                                                   .ValidateFlagType = onlineGuidance.ValidateFlagType,
                                                   .TechnicalChangeType = onlineGuidance.TechnicalChangeType,
                                                   .Title = onlineGuidance.Title,
                                                   .GuidanceXML = onlineGuidance.GuidanceXML,
                                                   .AuthorID = onlineGuidance.AuthorID,
                                                   .EditorID = onlineGuidance.EditorID,
                                                   .LastModifiedDate = onlineGuidance.LastModifiedDate,
                                                   .ParentKeywordID = onlineGuidance.ParentKeywordID,
                                                   .ParentEntityID = onlineGuidance.ParentEntityID,
                                                   .AdditionalInfo = onlineGuidance.AdditionalInfo,
                                                   .UpdateID = onlineGuidance.UpdateID,
                                                   .AddedKeyword = MapOnlineAddedKeywordToWrapper(onlineGuidance.AddedKeyword)
                                               })
            Next
            lstResults.Add(result)
        Next
        Return lstResults
    End Function

    Public Shared Function MapOnlineAddedKeywordToWrapper(objOnlineKeyword As QUAVOVEXOnlineService.KeywordInfo) As DorvaBex.ValidateAddedKeywordWrapper
        ' A guidance may carry no added keyword, so Nothing maps to Nothing rather than to an
        ' empty wrapper.
        If (objOnlineKeyword Is Nothing) Then
            Return Nothing
        End If

        ' Each field is copied directly, including the parent and last-modified identifiers, so
        ' the wrapper mirrors the service object.
        Return New DorvaBex.ValidateAddedKeywordWrapper() With {
            .KeywordID = objOnlineKeyword.KeywordID,
            .QUAVOVEXKeywordID = objOnlineKeyword.QUAVOVEXKeywordID,
            .KeywordName = objOnlineKeyword.KeywordName,
            .KeywordValue = objOnlineKeyword.KeywordValue,
            .SortOrder = objOnlineKeyword.SortOrder,
            .SelectionMode = objOnlineKeyword.SelectionMode,
            .IsEditableByDefault = objOnlineKeyword.IsEditableByDefault,
            .GuidanceID = objOnlineKeyword.GuidanceID,
            .Constraint = objOnlineKeyword.Constraint,
            .HasSVals = objOnlineKeyword.HasSVals,
            .ParentQUAVOVEXKeywordID = objOnlineKeyword.ParentQUAVOVEXKeywordID,
            .ParentEntityNotation = objOnlineKeyword.ParentEntityNotation,
            .KeywordType = objOnlineKeyword.KeywordType,
            .LastModifiedQUAVOVEXAuthorID = objOnlineKeyword.LastModifiedQUAVOVEXAuthorID,
            .LastModifiedQUAVOVEXEditorID = objOnlineKeyword.LastModifiedQUAVOVEXEditorID,
            .LastModifiedDate = objOnlineKeyword.LastModifiedDate,
            .IsComponent = objOnlineKeyword.IsComponent,
            .IsAppearsWith = objOnlineKeyword.IsAppearsWith,
            .AuthEnvID = objOnlineKeyword.AuthEnvID,
            .OfficeMasterID = objOnlineKeyword.OfficeMasterID
        }
    End Function

#End Region

End Class
