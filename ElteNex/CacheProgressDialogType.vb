''' <summary>
''' Tells the progress dialog (frmCacheProgress) which piece of work it is showing progress for.
''' </summary>
Public Class CacheProgressDialogType

    ''' <summary>
    ''' Members have no explicit values, so they number from 0 in declaration order; inserting or
    ''' reordering one changes the number of every later member.
    ''' </summary>
    Public Enum Type
        CheckLocal
        cOpenSpec
        AddChildClauseToKeyword
        AddToOfficeMaster
        AddingSection
        CacheSchedule
        CreateNewSpecification
        DeleteClassificationItemWithClauses
        DeleteClause
        DeleteNodeProgress
        DownloadNewClause
        DownloadSystem
        DuplicateSystem
        Export
        ExportDocumentList
        FetchOfficeMasterClauseForEditMessage
        GetOMModelProgress
        ImportQUAVOVEXPlusProduct
        ImportSmo
        MilestoneCache
        OfficeMasterWork
        OpenSection
        OpenSpecification
        OutlineEditor
        PerformingFullSpecComparison
        PerformingSpecificComparison
        PreliminEntitiesCache
        Preview
        Print
        PublishToPDF
        RefresProjectNavigator
        RemoveClause
        Save
        SaveEditorAll
        SaveSpecification
        SystemEditor
        UpdateClause
    End Enum

    ''' <summary>The check of the local cache, which several callers show.</summary>
    Public Shared ReadOnly CheckLocal As New CacheProgressDialogType(Type.CheckLocal)

    ''' <summary>
    ''' Set only by the constructor and read-only afterwards, so an instance names the same piece of
    ''' work for its whole life.
    ''' </summary>
    Private ReadOnly _dialogType As Type

    ''' <summary>
    ''' The value is stored as given; two instances made with the same Type hold equal values but
    ''' stay separate objects.
    ''' </summary>
    Public Sub New(ByVal dialogType As Type)
        _dialogType = dialogType
    End Sub

    Public ReadOnly Property DialogType As Type
        Get
            Return _dialogType
        End Get
    End Property
End Class
