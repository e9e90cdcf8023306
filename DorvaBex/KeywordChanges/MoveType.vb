Namespace KeywordChanges

    ''' <summary>How a clause item moved between two versions of its clause.</summary>
    Public Enum MoveType
        NO_MOVEMENT
        SORT_ORDER_CHANGED
        PROMOTE_ONE
        PROMOTE_TWO
        DEMOTE_ONE
        DEMOTE_TWO
        PARENT_CHANGED
        KEYWORD_CHANGED
        GRANDPARENT_CHANGED
    End Enum

End Namespace
