' Adds an IsHidden flag that stays off the wire because it has no DataMemberAttribute.
Namespace QUAVOVEXOnlineService
Partial Public Class KeywordInfo
    Public Property IsHidden As Boolean

End Class

End Namespace
