' Turns an EntityClassificationItem suggested by the online service into a clause tag.
' CreateItemTag copies the item's classification, sort and status fields, keeps the item itself in
' SuggestedEntity and stores its ClauseID as OfficeMasterID. QUAVOVEXPageXML wraps that ID and the
' display title in an RlEnt element for the page.
Imports ElteNex.QUAVOVEXOnlineService

Public Class SuggestedClauseItemTag
    Inherits QUAVOVEXSuperBoxItemTag

    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.SuggestedClause
        End Get
    End Property

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            Dim strGuid As String

            ' Both branches assign OfficeMasterID, so the emitted id is the same whether
            ' IsOfficeMaster is True or False.
            If IsOfficeMaster = False Then
                strGuid = OfficeMasterID
            Else
                strGuid = OfficeMasterID
            End If

            ' DisplayTitle is escaped by the XML literal, so characters such as < appear as
            ' entities in the serialized output.
            Dim xelGen As XElement =
                <Txt>
                        <RlEnt id=<%= strGuid %>>
                            <Txt>
                                <%= DisplayTitle %>
                            </Txt>
                        </RlEnt>
                    </Txt>

            Return xelGen
        End Get
    End Property

    Public Overloads Overrides Property DisplayTitle As String

    Public Property Group As String

    Public Property SubGroup As String

    Public Property WorkSection As String

    Public Property Clause As String

    Public Property Notation As String

    Public Property FriendlyNotation As String

    Public Property GuidanceID As String

    Public Property IsClassificationVisible As System.Nullable(Of Boolean)

    Public Property LastModifiedDate As System.Nullable(Of Date)

    Public Property QUAVOVEXPlusID As String

    Public Property ClauseSortOrder As Integer

    Public Property LinkSortOrder As Integer

    Public Property SourceID As System.Nullable(Of Integer)

    Public Property Title As String

    Public Property ClauseType As System.Nullable(Of Integer)

    ''' <summary>
    ''' Keeps the source item, including fields the tag does not copy, such as LinkTitle.
    ''' </summary>
    Public Property SuggestedEntity As EntityClassificationItem

    Public Property Suffix As String

    Public Property OfficeMasterID As String

    Public Property IsOfficeMaster As Boolean


    Public Shared Function CreateItemTag(ByVal objSuggestedClause As EntityClassificationItem) As SuggestedClauseItemTag

        Dim objNewTag As SuggestedClauseItemTag

        ' ClauseSortOrder comes from EntitySortOrder, and a missing IsOfficeMaster value becomes
        ' False through GetValueOrDefault.
        objNewTag = New SuggestedClauseItemTag With {
            .Clause = objSuggestedClause.ClauseNumber,
            .ClauseType = objSuggestedClause.Type,
            .FriendlyNotation = objSuggestedClause.FriendlyNotation,
            .Group = objSuggestedClause.Group,
            .GuidanceID = objSuggestedClause.GuidanceID,
            .IsClassificationVisible = objSuggestedClause.IsClassificationVisible,
            .LastModifiedDate = objSuggestedClause.LastModifiedDate,
            .QUAVOVEXPlusID = objSuggestedClause.QUAVOVEXPlusID,
            .Notation = objSuggestedClause.Notation,
            .ClauseSortOrder = objSuggestedClause.EntitySortOrder,
            .LinkSortOrder = objSuggestedClause.LinkSortOrder,
            .SourceID = objSuggestedClause.SourceID,
            .SubGroup = objSuggestedClause.SubGroup,
            .Title = objSuggestedClause.Title,
            .WorkSection = objSuggestedClause.WorkSection,
            .SuggestedEntity = objSuggestedClause,
            .OfficeMasterID = objSuggestedClause.ClauseID.ToString(),
            .IsOfficeMaster = objSuggestedClause.IsOfficeMaster.GetValueOrDefault
        }

        ' Only Nothing falls back to Title. An empty LinkTitle still becomes the display title, so
        ' LinkTitle "" shows an empty entry rather than the clause title.
        If objSuggestedClause.LinkTitle IsNot Nothing Then
            objNewTag.DisplayTitle = objSuggestedClause.LinkTitle
        Else
            objNewTag.DisplayTitle = objSuggestedClause.Title
        End If

        Return objNewTag
    End Function

End Class
