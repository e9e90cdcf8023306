Imports DorvaBex
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro
Imports NorleZo

''' <summary>
''' Adds a new clause (one the user made, or an imported preliminaries clause) to the job through
''' the clause importer, in a progress dialog of its own or in one already running. The clause is
''' added under its work section (or system) objParentSystemID, whose open editor is refreshed.
''' </summary>
Public Class CreateNewClause

    Private ReadOnly _specification As Specification
    Private ReadOnly _licenceInfo As LicenceInfo

    Public Sub New(specification As Specification, licenceInfo As LicenceInfo)
        _specification = specification
        _licenceInfo = licenceInfo
    End Sub

    ''' <summary>
    ''' Shows a progress dialog and adds the clause while it is shown.
    ''' </summary>
    Public Sub WithNewProgressBar(ByVal objClause As EntityInfo, ByVal objNodeTagInfo As QUAVOVEXNavigatorNodeTag, ByVal objClausesToRemove() As String,
                                  ByVal objParentKeyword As Keyword, ByVal objPageXML As XElement, ByVal bCheckoutClause As Boolean,
                                  ByVal bIsNewPrelimClause As Boolean, ByVal bIsImportedPrelimClause As Boolean, ByVal isStructural As Boolean,
                                  ByVal objParentSystemID As Guid)
        Dim objProgress As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.DownloadNewClause))
        objProgress.RunWork(Sub(sender, e)
                                WithExistingProgressBar(objProgress, objClause, objNodeTagInfo, objClausesToRemove, objParentKeyword, objPageXML,
                                                        bCheckoutClause, bIsNewPrelimClause, bIsImportedPrelimClause, isStructural, objParentSystemID)
                            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Adds the clause, reporting to a progress dialog that is already running the work.
    ''' </summary>
    Public Sub WithExistingProgressBar(ByVal objListener As ICacheProgress, ByVal objClause As EntityInfo, ByRef objNodeTagInfo As QUAVOVEXNavigatorNodeTag,
                                       ByVal objClausesToRemove() As String, ByVal objParentKeyword As Keyword, ByVal objPageXML As XElement,
                                       ByVal bCheckoutClause As Boolean, ByVal bIsNewPrelimClause As Boolean, ByVal bIsImportedPrelimClause As Boolean,
                                       ByVal isStructural As Boolean, ByVal objParentSystemID As Guid)
        Dim colEditorIds As New List(Of Guid)
        If objParentSystemID <> Guid.Empty Then colEditorIds.Add(objParentSystemID)

        Dim objImporter As New clsClauseImporter(_specification, objListener, _licenceInfo)
        objImporter.AddNewClause(objClause, objNodeTagInfo, New ClauseImportLookup(), objParentKeyword, False, bCheckoutClause,
                                 bIsNewPrelimClause, bIsImportedPrelimClause, isStructural, objParentSystemID, colEditorIds)
    End Sub

End Class
