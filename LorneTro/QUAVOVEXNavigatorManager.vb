Imports DorvaBex
Imports ElteNex
Imports ElteNex.QUAVOVEXOnlineService
Imports FenneTro
Imports NorleZo

''' <summary>
''' Manages the resources (QUAVOVEX) navigator: passes its selections and requests on to the
''' controller as this manager's events, gives the ribbon its add commands, and keeps the
''' navigator in step with the licence and the open job.
''' </summary>
Public Class QUAVOVEXNavigatorManager
    Implements INBSUIManager, IDisposable

#Region "Events"

    Public Event ItemSelected(ByVal sender As Object, ByVal objClassificationItem As QUAVOVEXNavigatorNodeTag)
    Public Event DownloadSystemClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Event DownloadSectionClause(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Event LostConnection()
    Public Event AddClauseToOfficeMaster(ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag)
    Public Event RemoveOfficeMaster(ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag)
    Public Event OpenOfficeMaster(ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag)
    Public Event AddChildClause(ByVal objChildClause As EntityClassificationItem, ByVal objSystemId As Guid, ByVal strQUAVOVEXKeywordID As String)
    ''' <summary>
    ''' Asks the controller for the open job and licence; it answers by calling
    ''' DoSelectAddToJobWithSystems.
    ''' </summary>
    Public Event GetSpecForAddToJobWith(ByVal objTag As Object, ByVal strNotation As String)
    Public Event AddToJobCancelled()

#End Region

    Private WithEvents m_objNavigator As ucQUAVOVEXNavigator
    Private m_objSpecification As Specification
    Private m_objLicenceInfo As LicenceInfo
    Private disposedValue As Boolean

    Public Sub New(ByVal objNavigator As ucQUAVOVEXNavigator)
        m_objNavigator = objNavigator
    End Sub

#Region "Commands"

    ''' <summary>The ribbon's Add to Job for a work section selected in the navigator.</summary>
    Public ReadOnly Property AddSectionToJobCommand As DevComponents.DotNetBar.Command
        Get
            Return m_objNavigator.RibbonAddSectionToSpecCommand
        End Get
    End Property

    ''' <summary>The ribbon's Add to Job for a system selected in the navigator.</summary>
    Public ReadOnly Property AddSystemToJobCommand As DevComponents.DotNetBar.Command
        Get
            Return m_objNavigator.RibbonAddToSpecCommand
        End Get
    End Property

    ''' <summary>The ribbon's Add to Job for a clause, added with a system it belongs to.</summary>
    Public ReadOnly Property AddToJobWithCommand As DevComponents.DotNetBar.Command
        Get
            Return m_objNavigator.RibbonAddToJobWithCommand
        End Get
    End Property

    ''' <summary>
    ''' The navigator's own clause-type menu runs the controller's clause-type commands, so it and
    ''' the View ribbon tab show and change the same settings (the buttons share their names).
    ''' </summary>
    Public Sub HookUpClauseTypesCommands()
        Dim objController As QUAVOVEXFatController = QUAVOVEXFatController.SharedController
        With m_objNavigator
            .biViewCTSystemOut.Command = objController.ViewResourcesSystemOutlineCommand
            .biViewCTManuProd.Command = objController.ViewResourcesProductCommand
            .biViewCTExecution.Command = objController.ViewResourcesExecutionCommand
            .biViewCTPerformance.Command = objController.ViewResourcesPerformanceCommand
            .biViewCTCustProd.Command = objController.ViewResourcesCustomMadeCommand
            .biViewCTCompletion.Command = objController.ViewResourcesCompletionCommand
            .biViewCTContractComm.Command = objController.ViewResourcesContractCommonCommand
            .biViewCTContractSpec.Command = objController.ViewResourcesContractSpecificCommand
            .biViewCTFacM.Command = objController.ViewResourcesFacilityManagementCommand
        End With
    End Sub

#End Region

#Region "Requests from the controller"

    Public Sub AddClauseFromGuidance(ByVal strNotation As String)
        m_objNavigator.AddClauseFromGuidance(strNotation)
    End Sub

    Public Sub ApplyViewFilter()
        m_objNavigator.ApplyViewFilter()
    End Sub

    Public Sub UpdateOfficeMastersInTreeView()
        m_objNavigator.UpdateOfficeMastersInTreeView()
    End Sub

    ''' <summary>
    ''' A clause from the navigator was dropped on the job: it is added as Add to Job With adds the
    ''' selected clause.
    ''' </summary>
    Public Sub HandleClauseDropped()
        m_objNavigator.QUAVOVEXNavigatorAddToJobWithCommand.Execute()
    End Sub

    ''' <summary>
    ''' Adds a clause to the job with a system it belongs to. With systems of that kind already in
    ''' the job, the user picks one of them and the clause is added to it; otherwise the user picks
    ''' a system from the resources, which is added to the job first. Cancelling raises
    ''' AddToJobCancelled. The clause is the selected node's, or, coming from the guidance, the
    ''' one of the notation.
    ''' </summary>
    Public Sub DoSelectAddToJobWithSystems(ByVal objTag As Object, ByVal strNotation As String, ByVal objSpec As Specification, ByVal objLicenceInfo As LicenceInfo)
        Try
            Dim objService As New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Dim objNodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objTag, QUAVOVEXNavigatorNodeTag)
            Dim objChildClauseID As Guid
            If objNodeTag IsNot Nothing Then
                objChildClauseID = objNodeTag.ClauseID
            ElseIf Not String.IsNullOrEmpty(strNotation) Then
                objChildClauseID = objService.GetNBSIDFromNotation(strNotation)
            Else
                Return
            End If

            Dim colParents As Dictionary(Of Guid, EntityClassificationItem) = objService.GetParentsForAddToJobWith(objChildClauseID)
            Dim objChildClause As EntityClassificationItem = If(objNodeTag IsNot Nothing, objNodeTag.ClauseObject, Nothing)

            Dim bSystemsInJob As Boolean = objSpec IsNot Nothing AndAlso
                colParents.Values.Any(Function(objParent) objSpec.GetEntitiesByCawsNotation(objParent.Notation).Any(Function(objEntity) Not objEntity.IsExcluded))

            Dim frmPick As frmAddtoJobWith
            If bSystemsInJob Then
                frmPick = New frmAddtoJobWith(objChildClauseID, objLicenceInfo, objSpec)
            Else
                frmPick = New frmAddtoJobWith(objChildClauseID, objLicenceInfo)
            End If

            Using frmPick
                If frmPick.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm) <> DialogResult.OK OrElse frmPick.Result Is Nothing Then
                    RaiseEvent AddToJobCancelled()
                    Return
                End If

                Dim objPicked As KeywordToSystemWrapper = frmPick.Result
                If objChildClause Is Nothing Then objChildClause = FindChildClause(objService, colParents, objPicked, strNotation)

                If bSystemsInJob Then
                    ' The pick is a system of the job: the clause goes into it.
                    RaiseEvent AddChildClause(objChildClause, objPicked.QUAVOVEXSystemID, JobKeywordID(objSpec, objPicked.QUAVOVEXSystemID, objPicked.KeywordID))
                Else
                    ' The pick is a system of the resources: it is added to the job, then the clause
                    ' into the new system (the download sets the tag's LocalSpecEntityID).
                    Dim objSystem As EntityClassificationItem = colParents.Values.FirstOrDefault(Function(objParent) objParent.ClauseID = objPicked.QUAVOVEXSystemID)
                    If objSystem Is Nothing Then Return
                    Dim objSystemTag As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(objSystem)
                    RaiseEvent DownloadSystemClause(New QUAVOVEXNavigatorNodeTag() {objSystemTag})
                    If objSystemTag.LocalSpecEntityID <> Guid.Empty Then
                        RaiseEvent AddChildClause(objChildClause, objSystemTag.LocalSpecEntityID, JobKeywordID(objSpec, objSystemTag.LocalSpecEntityID, objPicked.KeywordID))
                    End If
                End If
            End Using

        Catch ex As System.ServiceModel.CommunicationException
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            RaiseEvent LostConnection()
        End Try
    End Sub

    ''' <summary>
    ''' The QUAVOVEX ID of the system's clause item that the resources' clause item (the pick's
    ''' KeywordID) became in the job.
    ''' </summary>
    Private Shared Function JobKeywordID(ByVal objSpec As Specification, ByVal objSystemID As Guid, ByVal objKeywordID As Guid) As String
        Return objSpec.GetEntityByID(objSystemID).GetAllKeywords().FirstOrDefault(Function(k) k.SourceKeywordID.Equals(objKeywordID))?.QUAVOVEXKeywordID
    End Function

    ''' <summary>
    ''' The clause to add, looked up in the resources when only its notation is known: it is one
    ''' of the clauses of the picked system's work section.
    ''' </summary>
    Private Function FindChildClause(ByVal objService As CAWSServiceClient, ByVal colParents As Dictionary(Of Guid, EntityClassificationItem),
                                     ByVal objPicked As KeywordToSystemWrapper, ByVal strNotation As String) As EntityClassificationItem
        Dim arrParts() As String = strNotation.Split("_"c)
        If arrParts.Length < 3 Then Return Nothing
        Dim arrClauses As EntityClassificationItem() = objService.GetClauses(arrParts(0), arrParts(1), arrParts(2))
        If arrClauses Is Nothing Then Return Nothing
        Return arrClauses.FirstOrDefault(Function(objClause) objClause.Notation = strNotation)
    End Function

#End Region

#Region "Navigator events"

    Private Sub m_objNavigator_ItemSelected(ByVal sender As Object, ByVal objClassificationItem As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.ItemSelected
        RaiseEvent ItemSelected(sender, objClassificationItem)
    End Sub

    Private Sub m_objNavigator_NoItemSelected(ByVal sender As Object) Handles m_objNavigator.NoItemSelected
        RaiseEvent ItemSelected(sender, Nothing)
    End Sub

    Private Sub m_objNavigator_AddSystemToSpec(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.AddSystemToSpec
        RaiseEvent DownloadSystemClause(objClauseNodeInfo)
    End Sub

    Private Sub m_objNavigator_AddSectionToSpec(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.AddSectionToSpec
        RaiseEvent DownloadSectionClause(objClauseNodeInfo)
    End Sub

    Private Sub m_objNavigator_AddClauseToOfficeMaster(ByVal sender As Object, ByVal objClauseNodeInfo() As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.AddClauseToOfficeMaster
        RaiseEvent AddClauseToOfficeMaster(objClauseNodeInfo)
    End Sub

    Private Sub m_objNavigator_RemoveOfficeMaster(ByVal sender As Object, ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.RemoveOfficeMaster
        RaiseEvent RemoveOfficeMaster(objClauseNodeInfo)
    End Sub

    Private Sub m_objNavigator_OpenOfficeMasterForEdit(ByVal sender As Object, ByVal objClauseNodeInfo As QUAVOVEXNavigatorNodeTag) Handles m_objNavigator.OpenOfficeMasterForEdit
        RaiseEvent OpenOfficeMaster(objClauseNodeInfo)
    End Sub

    Private Sub m_objNavigator_LostConnection() Handles m_objNavigator.LostConnection
        RaiseEvent LostConnection()
    End Sub

    Private Sub m_objNavigator_SelectAddToJobWithSystems(ByVal objSelectedTag As QUAVOVEXNavigatorNodeTag, ByVal strNotation As String) Handles m_objNavigator.SelectAddToJobWithSystems
        RaiseEvent GetSpecForAddToJobWith(objSelectedTag, strNotation)
    End Sub

    Private Sub m_objNavigator_AddChildClauseToKeywordInSpec(ByVal objChildClause As EntityClassificationItem, ByVal objSystemID As Guid, ByVal strQUAVOVEXKeywordID As String) Handles m_objNavigator.AddChildClauseToKeywordInSpec
        RaiseEvent AddChildClause(objChildClause, objSystemID, strQUAVOVEXKeywordID)
    End Sub

    Private Sub m_objNavigator_ForceLicenceTimerPing(ByVal sender As Object, ByVal e As EventArgs) Handles m_objNavigator.ForceLicenceTimerPing
        QUAVOVEXFatController.SharedController.ForceTimedPing()
    End Sub

#End Region

#Region "INBSUIManager"

    Public Sub OpenSpecification(ByVal objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        m_objSpecification = objSpecification
        m_objNavigator.SpecOpen = True
    End Sub

    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objSpecification = Nothing
        m_objNavigator.SpecOpen = False
    End Sub

    Public Sub LoginComplete(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo
        m_objNavigator.InitialiseControl(objLicenceInfo)
    End Sub

    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
        m_objNavigator.LibrariesChanged(objLicenceInfo)
    End Sub

#End Region

#Region "IDisposable"

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                m_objNavigator = Nothing
                m_objSpecification = Nothing
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
