''' <summary>Flag types of validate actions that no content change sets: a TOC bullet toggled in a user note (014).</summary>
Public Enum ValidateFlagType
    ''' <summary>
    ''' Numbered 45, one above ActionType's highest value of 44, so its number differs from every
    ''' ActionType value.
    ''' </summary>
    TOCBullet = 45
End Enum

''' <summary>
''' Only groups nested enums and a constant, and NotInheritable means no class can derive from it.
''' </summary>
Public NotInheritable Class ValidateUtil

    ''' <summary>
    ''' Values are explicit and not contiguous: 0 to 3, 7, 9 and 18 to 23 are unused, and NONE is -1
    ''' so it differs from every real action.
    ''' </summary>
    Public Enum ActionType
        NONE = -1
        UPDATE_CLS_REMOVED = 4
        UPDATE_CLS_RENAMED = 5
        UPDATE_CLS_RENUMBERED = 6
        UPDATE_CI_REMOVED = 8
        UPDATE_CI_ADDED = 10
        UPDATE_CI_RENAMED_OM = 11
        UPDATE_CI_MOVED = 12
        UPDATE_DVAL_ADDED = 13
        UPDATE_DVAL_UPDATED = 14
        UPDATE_DVAL_REMOVED = 15
        UPDATE_SVAL_MODIFIED = 16
        UPDATE_GUID_CHANGE = 17

        UPDATE_CLS_NEW = 24
        UPDATE_CLS_RECLASSIFIED_OLD = 25
        UPDATE_CLS_RECLASSIFIED_NEW = 26
        UPDATE_CLS_RESTRUCTURED = 27
        UPDATE_CI_REINTRODUCED = 28
        UPDATE_CI_TEMP_DELETED = 29
        UPDATE_CI_RENAMED_QUAVOVEX = 30

        ' Flag types that the code raises or reads under these names and that had no number.
        UPDATE_SUBCLAUSE_RENUMBERED = 31
        UPDATE_RENUMBERED_AS_SUBCLAUSE = 32
        UPDATE_AREA_CATEGORY_RENUMBERED = 33
        SPLIT_CONTRACT_RESPONSIBILITY_CHANGE = 34
        ENTRY_ADDED = 35
        ENTRY_UPDATED = 36
        ENTRY_REMOVED = 37
        ENTRY_EXCLUDED = 38
        ENTRY_UNEXCLUDED = 39
        EXEMPT_KEYWORD = 40
        ADD_SYSTEM = 41
        UPDATE_SYSTEM = 42
        ADD_KEYWORD = 43
        ADD_ADVANCED_KEYWORD = 44
    End Enum

    ''' <summary>Whether a content change alters the technical content or only its presentation.</summary>
    Public Enum TechnicalChangeType
        ''' <summary>
        ''' Explicit values keep each member's number fixed even if the members are reordered.
        ''' </summary>
        Presentation = 0
        Technical = 1
    End Enum

    ''' <summary>
    ''' NBS is 1 here, the same number that ValidateItemWrapper.SourceType gives QUAVOVEX; the two
    ''' enums are distinct types, and OfficeMaster is 2 in both.
    ''' </summary>
    Public Enum SourceType
        NotSet = 0
        NBS = 1
        OfficeMaster = 2
    End Enum
    ''' <summary>
    ''' A Const, so its text is copied into callers when they compile.
    ''' </summary>
    Public Const NBS_SERVER_ID As String = "NBS"
End Class

Public Class ValidateAddedClauseWrapper

    Public Property SourceID As Guid

    Public Property Notation As String

    Public Property Title As String

    Public Property ParentSystemOrPrelimID As Guid

    ''' <summary>
    ''' Typed with ValidateResultWrapper's SourceType, a distinct enum from the two SourceType enums
    ''' declared here.
    ''' </summary>
    Public Property Source As ValidateResultWrapper.SourceType

    ''' <summary>
    ''' Starts as an empty list, so a new instance can be added to at once, though the setter can
    ''' still replace it with Nothing.
    ''' </summary>
    Public Property ContractNumbers As List(Of Integer) = New List(Of Integer)

End Class

''' <summary>
''' Nullable properties read Nothing until set, so an unset sort order or flag differs from 0 or
''' False; IsAppearsWith is a plain Boolean and reads False.
''' </summary>
Public Class ValidateAddedKeywordWrapper

    Public Property KeywordID As Guid
    Public Property QUAVOVEXKeywordID As String
    Public Property KeywordName As String
    Public Property KeywordValue As String
    Public Property SortOrder As Nullable(Of Integer)
    Public Property SelectionMode As Nullable(Of Integer)
    Public Property IsEditableByDefault As Nullable(Of Boolean)
    Public Property GuidanceID As String
    Public Property Constraint As Nullable(Of Integer)
    Public Property HasSVals As Nullable(Of Boolean)
    Public Property ParentQUAVOVEXKeywordID As String
    Public Property ParentEntityNotation As String
    Public Property KeywordType As Nullable(Of Short)
    Public Property LastModifiedQUAVOVEXAuthorID As String
    Public Property LastModifiedQUAVOVEXEditorID As String
    Public Property LastModifiedDate As Nullable(Of DateTime)
    Public Property IsComponent As Nullable(Of Boolean)
    Public Property IsAppearsWith As Boolean
    Public Property AuthEnvID As String
    Public Property OfficeMasterID As Nullable(Of Guid)

End Class

''' <summary>
''' Public fields rather than properties; ValidateFlagType and TechnicalChangeType hold plain
''' nullable integers, not the enum types of the same names.
''' </summary>
Public Class ValidateGuidanceWrapper
    Public ValidateGuidanceID As Guid
    Public ItemID As Guid
    Public DocumentItemID As Nullable(Of Guid)
    Public ValidateFlagType As Nullable(Of Integer)
    Public TechnicalChangeType As Nullable(Of Integer)
    Public Title As String
    Public GuidanceXML As String
    Public AuthorID As String
    Public EditorID As String
    Public LastModifiedDate As Nullable(Of DateTime)
    Public ParentKeywordID As Nullable(Of Guid)
    Public ParentEntityID As Nullable(Of Guid)
    Public AdditionalInfo As String
    Public UpdateID As Nullable(Of Guid)
    Public AddedKeyword As ValidateAddedKeywordWrapper
End Class

Public Class ValidateItemWrapper

    ''' <summary>
    ''' NotSet is 0, so an ItemType that is never assigned reads NotSet.
    ''' </summary>
    Public Enum ItemWrapperType
        NotSet = 0
        ClassificationItem = 1
        System = 2
        PrelimWorksection = 3
        Entity = 4
        PrelimEntity = 5
        Keyword = 6
        Written = 7
    End Enum

    ''' <summary>
    ''' As with ItemWrapperType, NotSet is 0 and is what an unassigned ItemSourceType holds.
    ''' </summary>
    Public Enum SourceType
        NotSet = 0
        QUAVOVEX = 1
        OfficeMaster = 2
    End Enum

    Public ItemID As Guid
    Public SourceItemID As Guid
    Public OfficeMasterItemID As Guid
    Public ParentEntityID As Nullable(Of Guid)
    Public ParentSystemOrPrelimID As Nullable(Of Guid)
    Public ParentSystemOrPrelimNotation As String
    Public ItemType As ItemWrapperType
    Public ItemSourceType As SourceType
    Public LastValidatedDate As Nullable(Of DateTime)
    ''' <summary>
    ''' Not nullable, so an unset value is DateTime.MinValue, while LastValidatedDate reads Nothing.
    ''' </summary>
    Public CreatedDate As DateTime
    Public IsParked As Nullable(Of Boolean)
    Public IsExcluded As Nullable(Of Boolean)
    Public ContractCode As String
    Public IsEntitySetAsQUAVOVEXPlus As Boolean

End Class
