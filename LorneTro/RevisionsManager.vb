Imports System.Xml.Linq
Imports DorvaBex
Imports ElteNex
Imports FenviTo
Imports NorleZo

''' <summary>
''' Milestones (revision labels) of the open job: creating one, listing them all, backing the job
''' up, and comparing milestones (of the whole job, a system or a preliminaries section) with each
''' other or with today. A comparison's result is handed to the controller through
''' ShowSummaryReport (the job) or ShowComparisonReport (a system or prelim), which open it as a tab.
''' </summary>
Public Class RevisionsManager
    Implements INBSUIManager, IDisposable

    ''' <summary>The report ID of a comparison's second side when that side is today.</summary>
    Private Const CURRENT_LABEL_ID_TEXT As String = "CURRENT"

    Public Event ShowComparisonReport(ByVal xComparison As XElement, ByVal strReportID As String, ByVal bIsSystem As Boolean)
    Public Event ShowSummaryReport(ByVal xComparison As XElement, ByVal strReportID As String)

    Private ReadOnly m_objOwner As frmMain
    Private ReadOnly m_objSaveAll As ISaveAll
    Private m_objSpecification As Specification
    Private m_objLicenceInfo As LicenceInfo
    Private disposedValue As Boolean

    Public Sub New(ByVal objOwner As frmMain, ByVal objSaveAll As ISaveAll)
        m_objOwner = objOwner
        m_objSaveAll = objSaveAll
    End Sub

#Region "Milestones"

    ''' <summary>
    ''' The new-milestone form: it saves the job's changes first (through ISaveAll), builds the
    ''' milestone and its optional backup, and lists the milestones made so far.
    ''' </summary>
    Public Sub CreateRevisionLabel()
        If m_objSpecification Is Nothing OrElse m_objLicenceInfo Is Nothing Then Return

        Dim objPerform As IPerformCreateMilestone = New PerformCreateMilestone(New CreateNewMilestone(m_objSpecification, m_objLicenceInfo.CurrentUser.DID),
                                                                               New BackupCreator(m_objSpecification))
        Dim objSaveAll As ISaveAll = m_objSaveAll
        Dim objProgressFactory As IMilestoneCacheProgressFactory = New MilestoneCacheProgressFactory(m_objOwner)
        Using frm As New frmCreateRevisionLabel(m_objSpecification, objPerform, GetEditMilestone(), GetDeleteMilestone(), objSaveAll, objProgressFactory)
            frm.ShowDialog(m_objOwner)
        End Using
    End Sub

    ''' <summary>
    ''' All milestones of the job; from there the user makes a new one, compares the ones picked
    ''' (one is compared with today), or backs the job up.
    ''' </summary>
    Public Sub ViewAllRevisionLabels()
        If m_objSpecification Is Nothing Then Return

        Dim colLabels As List(Of Label) = Nothing
        Dim bNew, bCompare, bBackup As Boolean
        Using frm As New frmAllRevisions(m_objSpecification, GetEditMilestone(), GetDeleteMilestone())
            If frm.ShowDialog(m_objOwner) <> DialogResult.OK Then Return
            bNew = frm.NewRevisionLabel
            bCompare = frm.CompareLabels
            bBackup = frm.BackupLabel
            If bCompare Then colLabels = frm.SelectedLabels
        End Using

        If bNew Then
            CreateRevisionLabel()
        ElseIf bCompare AndAlso colLabels IsNot Nothing AndAlso colLabels.Count > 0 Then
            Compare(PerformMilestoneComparisonRequest.ForJob(colLabels(0), If(colLabels.Count > 1, colLabels(1), Nothing)))
        ElseIf bBackup Then
            CreateBackup()
        End If
    End Sub

    ''' <summary>
    ''' Copies the job's file to a file the user names (by default beside the job, dated).
    ''' </summary>
    Public Sub CreateBackup()
        If m_objSpecification Is Nothing Then Return

        Dim strLocation As String
        Using dlgSave As New SaveFileDialog()
            dlgSave.Title = "Back up the job"
            dlgSave.Filter = "QUAVOVEX Specifications (*.spex)|*.spex"
            dlgSave.DefaultExt = "spex"
            dlgSave.AddExtension = True
            dlgSave.OverwritePrompt = False
            dlgSave.InitialDirectory = IO.Path.GetDirectoryName(m_objSpecification.URL)
            dlgSave.FileName = String.Format("{0} {1}.spex", IO.Path.GetFileNameWithoutExtension(m_objSpecification.URL), DateTime.Now.ToString("yyyyMMdd-HHmmss"))
            If dlgSave.ShowDialog(m_objOwner) <> DialogResult.OK Then Return
            strLocation = dlgSave.FileName
        End Using

        If IO.File.Exists(strLocation) Then
            MessageBox.Show(m_objOwner, "A file of that name already exists. Please choose another name.", "Back up the job", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim objBackup As ICreateBackup = New BackupCreator(m_objSpecification)
        If objBackup.CreateBackup(strLocation) Then
            MessageBox.Show(m_objOwner, "The job was backed up to " & strLocation & ".", "Back up the job", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(m_objOwner, "There was an error backing up the job.", "Back up the job", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

#End Region

#Region "Histories (comparisons)"

    ''' <summary>The user picks the milestones of a system to compare.</summary>
    Public Sub ViewSystemRevisionHistory(ByVal objSystem As SystemEntity)
        If objSystem Is Nothing Then Return
        Dim colLabels As List(Of Label) = PickLabels(objSystem.Title)
        If colLabels Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForSystem(colLabels(0), If(colLabels.Count > 1, colLabels(1), Nothing), objSystem))
    End Sub

    ''' <summary>
    ''' From a comparison report's ID ("system|first label|second label or CURRENT"): the same
    ''' comparison again (a refresh); from a bare system ID, the user picks the milestones.
    ''' </summary>
    Public Sub ViewSystemRevisionHistory(ByVal strReportID As String)
        Dim arrParts() As String = strReportID.Split("|"c)
        If arrParts.Length >= 3 Then
            ViewSystemRevisionHistory(arrParts(0), arrParts(1), arrParts(2))
        Else
            ViewSystemRevisionHistory(GetSystem(arrParts(0)))
        End If
    End Sub

    Public Sub ViewSystemRevisionHistory(ByVal strSystemID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)
        Dim objSystem As SystemEntity = GetSystem(strSystemID)
        Dim objFirst As Label = GetLabel(strFirstLabelID)
        If objSystem Is Nothing OrElse objFirst Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForSystem(objFirst, GetLabel(strSecondLabelID), objSystem))
    End Sub

    ''' <summary>The user picks the milestones of a preliminaries section to compare.</summary>
    Public Sub ViewPrelimRevisionHistory(ByVal objPrelim As ClassificationItem)
        If objPrelim Is Nothing Then Return
        Dim colLabels As List(Of Label) = PickLabels(objPrelim.Title)
        If colLabels Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForPrelim(colLabels(0), If(colLabels.Count > 1, colLabels(1), Nothing), objPrelim))
    End Sub

    Public Sub ViewPrelimRevisionHistory(ByVal strReportID As String)
        Dim arrParts() As String = strReportID.Split("|"c)
        If arrParts.Length >= 3 Then
            ViewPrelimRevisionHistory(arrParts(0), arrParts(1), arrParts(2))
        Else
            ViewPrelimRevisionHistory(GetPrelim(arrParts(0)))
        End If
    End Sub

    Public Sub ViewPrelimRevisionHistory(ByVal strPrelimID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)
        Dim objPrelim As ClassificationItem = GetPrelim(strPrelimID)
        Dim objFirst As Label = GetLabel(strFirstLabelID)
        If objPrelim Is Nothing OrElse objFirst Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForPrelim(objFirst, GetLabel(strSecondLabelID), objPrelim))
    End Sub

    ''' <summary>The user picks the milestones of the whole job to compare.</summary>
    Public Sub ViewProjectRevisionHistory()
        Dim colLabels As List(Of Label) = PickLabels("")
        If colLabels Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForJob(colLabels(0), If(colLabels.Count > 1, colLabels(1), Nothing)))
    End Sub

    ''' <summary>A job summary report's refresh: its ID is "first label|second label or CURRENT".</summary>
    Public Sub ViewProjectRevisionHistory(ByVal strReportID As String)
        Dim arrParts() As String = strReportID.Split("|"c)
        Dim objFirst As Label = GetLabel(arrParts(0))
        If objFirst Is Nothing Then Return
        Compare(PerformMilestoneComparisonRequest.ForJob(objFirst, If(arrParts.Length > 1, GetLabel(arrParts(1)), Nothing)))
    End Sub

    ''' <summary>
    ''' Forwards the progress of a milestone being made ("Index", "Total" and "Title" of the
    ''' notification) to the progress form, when one is open.
    ''' </summary>
    Public Sub UpdateCreateRevisionProgress(ByVal objUserInfo As Hashtable)
        If objUserInfo Is Nothing Then Return
        Dim frmProgress As frmCreateRevisionProgress = Application.OpenForms.OfType(Of frmCreateRevisionProgress)().FirstOrDefault()
        If frmProgress Is Nothing Then Return
        frmProgress.UpdateProgress(CInt(objUserInfo("Index")), CInt(objUserInfo("Total")), CStr(objUserInfo("Title")))
    End Sub

    ''' <summary>
    ''' The milestones chosen in the history form (one, compared with today, or two), or Nothing
    ''' when the user cancels or the job has none.
    ''' </summary>
    Private Function PickLabels(ByVal strTitle As String) As List(Of Label)
        If m_objSpecification Is Nothing Then Return Nothing
        Dim arrLabels As Label() = m_objSpecification.GetAllRevisionLabels()
        If arrLabels Is Nothing OrElse arrLabels.Length = 0 Then
            MessageBox.Show(m_objOwner, "There are no milestones in this job to compare.", "Compare Milestones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End If

        Using frm As New frmViewRevisionHistory(arrLabels, m_objSpecification, arrLabels(0), Nothing, strTitle)
            If frm.ShowDialog(m_objOwner) <> DialogResult.OK Then Return Nothing
            Dim colLabels As List(Of Label) = frm.SelectedLabels
            If colLabels Is Nothing OrElse colLabels.Count = 0 Then Return Nothing
            Return colLabels
        End Using
    End Function

    ''' <summary>
    ''' Runs the comparison with a progress form (after asking about unsaved or others' changes
    ''' when today is compared); the result comes back in OnComparisonComplete.
    ''' </summary>
    Private Sub Compare(ByVal objRequest As PerformMilestoneComparisonRequest)
        If m_objSpecification Is Nothing Then Return
        Dim objCompare As New CompareMilestones(m_objSpecification, m_objOwner, New PerformMilestoneComparison(m_objSpecification))
        objCompare.StartComparison(objRequest, AddressOf OnComparisonComplete)
    End Sub

    Private Sub OnComparisonComplete(ByVal objResult As ComparisonResult)
        If objResult Is Nothing OrElse objResult.Cancelled Then Return
        If Not String.IsNullOrEmpty(objResult.ErrorMessage) Then
            MessageBox.Show(m_objOwner, objResult.ErrorMessage, "Compare Milestones", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Select Case objResult.ComparisonType
            Case PerformMilestoneComparisonRequestType.System
                RaiseEvent ShowComparisonReport(objResult.ComparisonResultXML, objResult.ReportID, True)
            Case PerformMilestoneComparisonRequestType.Prelim
                RaiseEvent ShowComparisonReport(objResult.ComparisonResultXML, objResult.ReportID, False)
            Case Else
                RaiseEvent ShowSummaryReport(objResult.ComparisonResultXML, objResult.ReportID)
        End Select
    End Sub

    Private Function GetLabel(ByVal strLabelID As String) As Label
        Dim objID As Guid
        If m_objSpecification Is Nothing OrElse String.Equals(strLabelID, CURRENT_LABEL_ID_TEXT, StringComparison.OrdinalIgnoreCase) OrElse Not Guid.TryParse(strLabelID, objID) Then Return Nothing
        Return m_objSpecification.GetLabelByID(objID)
    End Function

    Private Function GetSystem(ByVal strSystemID As String) As SystemEntity
        Dim objID As Guid
        If m_objSpecification Is Nothing OrElse Not Guid.TryParse(strSystemID, objID) Then Return Nothing
        Return TryCast(m_objSpecification.GetEntityByID(objID), SystemEntity)
    End Function

    Private Function GetPrelim(ByVal strPrelimID As String) As ClassificationItem
        Dim objID As Guid
        If m_objSpecification Is Nothing OrElse Not Guid.TryParse(strPrelimID, objID) Then Return Nothing
        Return m_objSpecification.GetClassificationItemByID(objID)
    End Function

    Private Function GetEditMilestone() As IEditMilestone
        Return New EditMilestone(m_objSpecification, New IsMilestoneDeleted(m_objSpecification))
    End Function

    Private Function GetDeleteMilestone() As IDeleteMilestone
        Return New DeleteMilestone(m_objSpecification, New IsMilestoneDeleted(m_objSpecification))
    End Function

#End Region

#Region "INBSUIManager"

    Public Sub OpenSpecification(ByVal objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        m_objSpecification = objSpecification
    End Sub

    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objSpecification = Nothing
    End Sub

    Public Sub LoginComplete(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo
    End Sub

    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
    End Sub

#End Region

#Region "IDisposable"

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue AndAlso disposing Then
            m_objSpecification = Nothing
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
