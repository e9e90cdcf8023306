' Keeps the open update-report panes and the ribbon's list of open windows in step with the
' specification and the dock tabs. The report methods find the report's dock tab by an ID made of
' a prefix and the report ID. They then update or drop clause rows in the ucSummaryReport inside
' it, or close the tab and tell the user the job is current. The collection-changed handler
' mirrors m_objOpenDocumentTabs as sub-buttons of one ribbon button, which all share one command
' whose handler selects the tab passed as its parameter. OpenSpecification and CloseSpecification
' attach or detach the specification and hide or restore the start page, and Dispose releases the
' commands set up by InitialiseCommands.
Imports PriraVio
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Enums
Imports LorneRen
Imports JalriVik.Events
Imports QUAVOVEXLogging.Logging
Imports JalriVik.Managers
Imports DevComponents.DotNetBar
Imports NorleZo
Imports QuataLix.ucGenericEditor
Imports SyvoNo
Imports System.Collections.ObjectModel
Imports System.Linq
Imports JalriVik.Controls
Imports QUAVOVEXFatClient
Imports SyvoNo.ucOfficeMasterEditor
Imports System.Windows.Forms.Integration
Imports QuataLix
Imports EntityType = JalriVik.Interfaces.EntityType
Imports QuadaTix

Partial Public Class DocumentTabManager
    Implements INBSUIManager
    Implements IDisposable

    ''' <summary>
    ''' The ID must match the one the report tab was opened under; if no such tab is open, the call
    ''' does nothing.
    ''' </summary>
    Public Sub UpdateEntityInValidateReport(objEntity As Entity)
        Dim strReportId = "UpdateReport_" & m_objSpecification.UpdateReportId.ToString()
        Dim objSummaryReportControl As ucSummaryReport = GetOpenValidateReportControl(strReportId)
        If objSummaryReportControl Is Nothing Then
            Return
        End If

        ' A parked clause leaves the report whatever actions it still has pending.
        If objEntity.IsParked Then
            objSummaryReportControl.RemoveClause(objEntity.EntityID)
            Return
        End If

        If objEntity.HasOutstandingValidateActions(True) Then
            Dim changedClausesCount = 0
            Dim addedClausesCount = 0

            ' The clause's pending actions, its own and its items', as the updates report takes them.
            Dim outstandingActions = m_objSpecification.GetOutstandingValidateActions(-1).Where(Function(a) a.ItemID = objEntity.EntityID OrElse a.ParentEntityID.GetValueOrDefault() = objEntity.EntityID).ToList()

            ' Actions are grouped by parent system or prelim ID, with a missing ID counting as 0,
            ' and only the first group found is counted. For example, first-group actions on items
            ' 5, 5 and 7 give intChanges = 2.
            Dim entityGroups = outstandingActions.ToLookup(Function(a) a.ParentSystemOrPrelimID.GetValueOrDefault())
            Dim entityGroup = entityGroups.FirstOrDefault()

            If entityGroup IsNot Nothing Then
                ' An item with several outstanding actions counts once, because item IDs are
                ' made distinct. The clause stays under Changes while a technical (type-1) change
                ' is pending and under New changes while a type-0 one is, with all its changes.
                Dim intChanges = entityGroup.Select(Function(a) a.ItemID).Distinct().Count()
                ' The nullable comparison yields Nothing when the type is missing, which If treats
                ' as false, so an untyped action never makes the clause count as technical. When
                ' both kinds are pending, both counts get the same intChanges.
                changedClausesCount = If(outstandingActions.Any(Function(a) a.ValidateGuidanceLink.TechnicalChangeType = ValidateUtil.TechnicalChangeType.Technical), intChanges, 0)
                addedClausesCount = If(outstandingActions.Any(Function(a) a.ValidateGuidanceLink.TechnicalChangeType.GetValueOrDefault() = ValidateUtil.TechnicalChangeType.Presentation), intChanges, 0)
            End If

            ' With no group, both counts stay 0 and the row is still updated rather than removed.
            objSummaryReportControl.UpdateChangeCount(objEntity.EntityID, changedClausesCount, addedClausesCount)
        Else
            ' Once nothing is outstanding, the clause row goes away.
            objSummaryReportControl.RemoveClause(objEntity.EntityID)
        End If
    End Sub

    ''' <summary>
    ''' Drops a clause row by its notation rather than its entity ID, and does nothing when the
    ''' update report isn't open.
    ''' </summary>
    Public Sub ClearPendingAddedClauseInValidateReport(strClauseNotation As String)
        Dim strReportId = "UpdateReport_" & m_objSpecification.UpdateReportId.ToString()
        Dim objSummaryReportControl As ucSummaryReport = GetOpenValidateReportControl(strReportId)
        If objSummaryReportControl IsNot Nothing Then
            objSummaryReportControl.RemoveClauseByNotation(strClauseNotation)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the bar lists a tab with this name and the dock manager also returns
    ''' it. The tab's control is DirectCast, so it must be a ucSummaryReport.
    ''' </summary>
    Private Function GetOpenValidateReportControl(strReportID As String) As ucSummaryReport
        Dim objSummaryReportControl As ucSummaryReport = Nothing

        ' Check if open validate report
        Dim objBar = GetBarWithRevisionReport(strReportID)
        Dim intItem = objBar.Items.IndexOf(strReportID)
        If intItem <> -1 Then
            Dim objDockContainerItem = DirectCast(m_objDockManager.GetItem(strReportID), DockContainerItem)
            If Not objDockContainerItem Is Nothing Then
                objSummaryReportControl = DirectCast(objDockContainerItem.Control, ucSummaryReport)
            End If
        End If

        Return objSummaryReportControl
    End Function

    Public Sub ValidateReport_CloseReport(objReportType As ucSummaryReport.ReportTypes)
        Dim strReportID As String = ""
        Dim strMessage As String = ""

        ' Any other report type leaves strReportID empty, so the method then does nothing.
        Select Case objReportType
            Case ucSummaryReport.ReportTypes.SpecificationUpdate
                strReportID = "UpdateReport_" & m_objSpecification.UpdateReportId.ToString()
                ' Remove from Collection so no updates will occur.
                ActiveEditors.GetInstance.UpdateReportEditors.Remove(m_objSpecification.UpdateReportId)
                strMessage = "Your job is up to date with QUAVOVEX"
                ' For example, with Office Master items loaded, the message reads "Your job is up
                ' to date with QUAVOVEX and the Office Master."
                If OfficeMasterCache.SharedManager.OfficeMasterItemCount > 0 Then
                    strMessage &= " and the Office Master."
                Else
                    strMessage &= "."
                End If
            Case ucSummaryReport.ReportTypes.OfficeMasterUpdate
                strReportID = OFFICE_MASTER_UPDATE_REPORT_PREFIX & m_officeMasterUpdateReportId.ToString()
                ' Remove from Collection so no updates will occur.
                ActiveEditors.GetInstance.UpdateReportEditors.Remove(m_officeMasterUpdateReportId)
                strMessage = "Your job is up to date with QUAVOVEX."
        End Select

        ' The editor is already unregistered at this point. The tab is closed and the message
        ' shown only if the report tab is actually open.
        If strReportID <> "" Then
            ' Check if open validate report
            Dim objBar = GetBarWithRevisionReport(strReportID)
            Dim intItem = objBar.Items.IndexOf(strReportID)
            If intItem <> -1 Then
                Dim objDockContainerItem = DirectCast(m_objDockManager.GetItem(strReportID), DockContainerItem)
                If Not objDockContainerItem Is Nothing Then
                    objBar.CloseDockTab(objDockContainerItem)
                    MessageBox.Show(strMessage, "Job up to date", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepting changes is left to subscribers of these events; this class only forwards the
    ''' request.
    ''' </summary>
    Private Sub ValidateReport_AcceptAllChanges()
        RaiseEvent OnValidateAcceptAll(Me)
    End Sub

    Private Sub ValidateReport_AcceptAllRefDocChanges()
        RaiseEvent OnValidateAcceptAllRefDocChanges(Me)
    End Sub

    ' RibbonShowDocumentListCommand and RibbonShowDocumentCommand are the WithEvents fields of
    ' DocumentTabManager.vb.

    Private Sub m_objOpenDocumentTabs_CollectionChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs) Handles m_objOpenDocumentTabs.CollectionChanged
        ' Each sub-button sits at the same index as its tab in m_objOpenDocumentTabs, because the
        ' indices from the event are applied directly to SubItems. Any failure is logged and
        ' swallowed, so the ribbon list can drift from the collection.
        Try
            Dim objButton As ButtonItem = QUAVOVEXFatController.SharedController.OwningForm.biHomeViewWindowsOpenDocumentTabs
            Select Case e.Action
                Case Specialized.NotifyCollectionChangedAction.Reset
                    objButton.SubItems.Clear()
                    RibbonShowDocumentListCommand.Enabled = False
                    RaiseEvent TabClosed()
                Case Specialized.NotifyCollectionChangedAction.Remove
                    objButton.SubItems.RemoveAt(e.OldStartingIndex)
                    ' Fewer than two windows leaves nothing to switch between, so the list button
                    ' is disabled. The Add branch applies the same rule using the collection's
                    ' count.
                    If objButton.SubItems.Count < 2 Then
                        RibbonShowDocumentListCommand.Enabled = False
                    End If
                    RaiseEvent TabClosed()
                Case Specialized.NotifyCollectionChangedAction.Add
                    ' Only the first new item is mirrored, so each Add must insert a single tab.
                    Dim objDockContainerItem = TryCast(e.NewItems(0), DockContainerItem)
                    Dim objItem = New ButtonItem(objDockContainerItem.Name, objDockContainerItem.Text)
                    objItem.Command = RibbonShowDocumentCommand
                    ' HandleShowEditor reads the dock item back from this parameter.
                    objItem.CommandParameter = e.NewItems(0)
                    objItem.AutoCheckOnClick = True
                    ' Sub-buttons in the same DotNetBar option group act like radio buttons, so
                    ' only one window shows as checked.
                    objItem.OptionGroup = "Windows"
                    objButton.SubItems.Add(objItem, e.NewStartingIndex)
                    If m_objOpenDocumentTabs.Count > 1 Then
                        RibbonShowDocumentListCommand.Enabled = True
                    Else
                        RibbonShowDocumentListCommand.Enabled = False
                    End If
            End Select
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Errors, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' All window sub-buttons share this single document command and its one handler. The list
    ''' command is bound to the ribbon button here, so this must run before tabs are added.
    ''' </summary>
    Private Sub InitialiseCommands()
        RibbonShowDocumentListCommand = New Command()
        RibbonShowDocumentListCommand.Enabled = True
        RibbonShowDocumentCommand = New Command()
        RibbonShowDocumentCommand.Enabled = True
        AddHandler RibbonShowDocumentCommand.Executed, AddressOf HandleShowEditor
        QUAVOVEXFatController.SharedController.OwningForm.biHomeViewWindowsOpenDocumentTabs.Command = RibbonShowDocumentListCommand
    End Sub

    Private Sub DisposeCommands()
        RibbonShowDocumentListCommand.Dispose()
        RibbonShowDocumentListCommand = Nothing
        ' The handler is detached before its command is disposed, mirroring InitialiseCommands.
        RemoveHandler RibbonShowDocumentCommand.Executed, AddressOf HandleShowEditor
        RibbonShowDocumentCommand.Dispose()
        RibbonShowDocumentCommand = Nothing
    End Sub

    ''' <summary>
    ''' The sender is the clicked window sub-button. Setting Selected on its dock item brings that
    ''' tab to the front, and senders without a DockContainerItem parameter are ignored.
    ''' </summary>
    Private Sub HandleShowEditor(sender As Object, e As EventArgs)
        Try
            Dim objButton As ICommandSource = TryCast(sender, ICommandSource)
            If Not objButton Is Nothing AndAlso Not objButton.CommandParameter Is Nothing Then
                Dim objDockContainerItem As DockContainerItem = TryCast(objButton.CommandParameter, DockContainerItem)
                If Not objDockContainerItem Is Nothing Then
                    objDockContainerItem.Selected = True
                End If
            End If
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Errors, ex.Message)
        End Try
    End Sub

    Private Sub Editor_ShowUpdateTab()
        ' Switches the ribbon to its Update tab.
        QUAVOVEXFatController.SharedController.OwningForm.RibbonControl1.SelectedRibbonTabItem = QUAVOVEXFatController.SharedController.OwningForm.RibbonTabItemUpdate
    End Sub

#Region "Project Creation"

    Public Sub OpenSpecification(objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        ' The handlers subscribed here fire for every later change to this specification's dirty
        ' state or title.
        m_objSpecification = objSpecification
        AddHandler m_objSpecification.IsDirtyChanged, AddressOf Editor_IsDirtyChanged
        AddHandler m_objSpecification.TitleOrSuffixChanged, AddressOf Editor_TitleOrSuffixChangd

        ' The start page is closed only if it asks to hide when a document opens and is present in
        ' m_objDockTabs.
        If m_objStartPage Is Nothing = False Then
            If m_objStartPage.HideOnDocOpen Then
                If m_objDockTabs.Items.Count > 0 Then
                    If m_objDockTabs.Items.Contains(START_PAGE_DOCK_TAB_NAME) Then
                        Dim objStartPageTab As DockContainerItem = DirectCast(m_objDockTabs.Items(START_PAGE_DOCK_TAB_NAME), DockContainerItem)
                        If objStartPageTab Is Nothing = False Then
                            m_objDockTabs.CloseDockTab(objStartPageTab)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        ' Every fill-docked bar is walked, and each tab is closed through CloseDockTabs with the
        ' code as event source. The start page and tabs whose name starts with "OM_" stay open.
        For Each objBar As DevComponents.DotNetBar.Bar In m_objDockManager.FillDockSite.Controls
            ' Counts down because closing a tab removes it from the same Items collection.
            For intItem As Integer = objBar.Items.Count - 1 To 0 Step -1
                Dim objDockContainerItem As DockContainerItem = DirectCast(objBar.Items(intItem), DockContainerItem)
                If objDockContainerItem.Name = START_PAGE_DOCK_TAB_NAME OrElse
                    objDockContainerItem.Name.StartsWith("OM_") Then
                    Continue For
                End If
                CloseDockTabs({objDockContainerItem}.ToList, eEventSource.Code)
            Next
        Next

        If m_objStartPage Is Nothing = False Then
            If m_objStartPage.ShowOnDocClose Then
                Dim intStartPageIndex As Integer

                ' Check for start page on home or factory view
                Dim objBar = GetBarWithEditor(START_PAGE_DOCK_TAB_NAME)
                intStartPageIndex = objBar.Items.IndexOf(START_PAGE_DOCK_TAB_NAME)

                ' If the start page isn't docked, a new tab is built around the existing control.
                ' Adding it to m_objOpenDocumentTabs fires the collection handler, which creates
                ' its ribbon sub-button before SelectDocumentButtonItem runs.
                If intStartPageIndex = -1 Then
                    Dim objStartPageItem As New DockContainerItem(START_PAGE_DOCK_TAB_NAME, "Start Page")
                    objStartPageItem.Control = m_objStartPage
                    m_objDockTabs.Items.Add(objStartPageItem)
                    If m_objDockTabs.Visible = False Then
                        m_objDockTabs.Visible = True
                    End If
                    m_objOpenDocumentTabs.Add(objStartPageItem)
                    SelectDocumentButtonItem(objStartPageItem.Name)
                End If

                ' The start page's index is looked up again because the tab may have just been
                ' added.
                objBar.SelectedDockTab = objBar.Items.IndexOf(START_PAGE_DOCK_TAB_NAME)
                objBar.RecalcLayout()
            End If
        End If

        ' The dialog result is reset and the specification released after all tabs are closed, so
        ' no editor sees a stale specification.
        SaveDialogResult = modEnum.SaveDialogResult.Unspecified
        m_objSpecification = Nothing
    End Sub

    Public Sub LoginComplete(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        m_objLicenceInfo = objLicenceInfo
        If Not m_objStartPage Is Nothing Then
            m_objStartPage.LoginComplete(objLicenceInfo)
        End If
    End Sub

    ''' <summary>
    ''' A library change reuses the login path so that the start page is refreshed with the new
    ''' licence.
    ''' </summary>
    Public Sub LibrariesChanged(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        m_objLicenceInfo = objLicenceInfo
        If Not m_objStartPage Is Nothing Then
            m_objStartPage.LoginComplete(objLicenceInfo)
        End If
    End Sub

    Public Sub LogOutComplete()
        If Not m_objStartPage Is Nothing Then
            m_objStartPage.LogOutComplete()
        End If
    End Sub

#End Region

    Public Function GetNumberOfOpenTabs() As Integer
        ' The count includes the start page whenever it is registered in the collection.
        Return m_objOpenDocumentTabs.Count
    End Function

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeat calls do nothing. Commands are released only on an explicit
        ' Dispose, not from a finalizer.
        If Not Me.disposedValue Then
            If disposing Then
                DisposeCommands()
                m_objDockTabs = Nothing
                m_objSpecification = Nothing
                m_objOpenDocumentTabs = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
