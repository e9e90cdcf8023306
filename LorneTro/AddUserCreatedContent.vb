Imports DorvaBex
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro
Imports NorleZo

''' <summary>
''' Adds content the user writes (a system, performance, product, execution, completion or project
''' management clause) to a job or an office master: the new-clause dialog asks for its place,
''' number, title and clause items, and the clause is then added through CreateNewClause.
''' </summary>
Public Class AddUserCreatedContent

    Private ReadOnly _specification As Specification
    Private ReadOnly _licenceInfo As LicenceInfo
    Private ReadOnly _createNewClause As CreateNewClause

    Public Sub New(specification As Specification, licenceInfo As LicenceInfo, createNewClause As CreateNewClause)
        _specification = specification
        _licenceInfo = licenceInfo
        _createNewClause = createNewClause
    End Sub

    ''' <summary>
    ''' Shows the dialog and, unless it is cancelled, adds the clause in a progress dialog of its own.
    ''' </summary>
    Public Sub CreateNewClause(ByVal enmEntityType As Entity.enumEntityType, ByVal objSelectedEntity As Entity, ByVal objSelectedKeyword As Keyword,
                               ByVal objWorkSection As ClassificationItem, ByVal objSuggestedClauses() As EntityClassificationItem,
                               ByVal bCheckoutClause As Boolean, ByVal bIsStructural As Boolean, ByVal objParentSystemID As Guid)
        Dim objNewClause As INewClause = ShowNewClausePopup(enmEntityType, objSelectedEntity, objWorkSection, objSuggestedClauses)
        If objNewClause Is Nothing Then Exit Sub

        Dim objProgress As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.DownloadNewClause))
        objProgress.RunWork(Sub(sender, e)
                                CreateNewClause(objNewClause, objProgress, objSelectedKeyword, bCheckoutClause, bIsStructural, objParentSystemID, Nothing)
                            End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' The new-clause dialog for the type, placed in the work section when one is given (with neither
    ''' a work section nor a clause, the user chooses the place in it); Nothing when the user cancels.
    ''' </summary>
    Public Function ShowNewClausePopup(ByVal enmEntityType As Entity.enumEntityType, ByVal objSelectedEntity As Entity,
                                       ByVal objWorkSection As ClassificationItem, ByVal objSuggestedClauses() As EntityClassificationItem) As INewClause
        Dim frmNewClause As frmNewOMPMClause
        If objWorkSection IsNot Nothing OrElse objSelectedEntity Is Nothing Then
            frmNewClause = New frmNewOMPMClause(_specification, enmEntityType, objWorkSection, _licenceInfo)
        Else
            frmNewClause = New frmNewOMPMClause(_specification, enmEntityType, objSelectedEntity, objSuggestedClauses, _licenceInfo)
        End If

        If frmNewClause.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) <> DialogResult.OK OrElse frmNewClause.SelectedItem Is Nothing Then
            Return Nothing
        End If
        Return frmNewClause
    End Function

    ''' <summary>
    ''' Adds the clause the dialog described, under the progress dialog that runs the work.
    ''' strContractXml, when given, becomes the clause's contract body.
    ''' </summary>
    Public Sub CreateNewClause(ByVal objNewClause As INewClause, ByVal objListener As ICacheProgress, ByVal objParentKeyword As Keyword,
                               ByVal bCheckoutClause As Boolean, ByVal bIsStructural As Boolean, ByVal objParentSystemID As Guid,
                               ByVal strContractXml As String)
        Dim objNodeTag As QUAVOVEXNavigatorNodeTag = CType(objNewClause.SelectedItem.Clone(), QUAVOVEXNavigatorNodeTag)
        With objNodeTag
            .ClauseNumber = objNewClause.ClauseNumber
            .ClauseName = objNewClause.ClauseTitle
            .ClauseGuidanceID = String.Format("{0}_{1}_{2}_{3}", .Group, .SubGroup, .WorkSection, objNewClause.ClauseNumber)
        End With

        Dim objEntityInfo As New EntityInfo With {
            .Title = objNewClause.ClauseTitle,
            .Type = CInt(objNewClause.ClauseType),
            .Notation = objNodeTag.ClauseGuidanceID,
            .GuidanceID = objNodeTag.ClauseGuidanceID,
            .IsClassificationVisible = True,
            .Keywords = objNewClause.Keywords.Concat(objNewClause.UniversalKeywords.Select(Function(k) k.ToKeywordInfo())).ToArray(),
            .BodyXml = strContractXml}

        _createNewClause.WithExistingProgressBar(objListener, objEntityInfo, objNodeTag, Nothing, objParentKeyword, Nothing,
                                                 bCheckoutClause, False, False, bIsStructural, objParentSystemID)
    End Sub

End Class
