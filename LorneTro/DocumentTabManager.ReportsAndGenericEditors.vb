Partial Public Class DocumentTabManager
    Implements INBSUIManager

#Region "Private Variables"
#End Region

#Region "Window Events"
#End Region

    ''' <summary>
    ''' This method will display a revision report inside the main file window room
    ''' </summary>
    ''' <param name="xComparison">Then xml node holding the comparison report data</param>
    ''' <param name="strReportID">The identifier of the report</param>
    ''' <remarks></remarks>
    Public Sub DisplayRevisionReport(ByVal xComparison As XElement, ByVal strReportID As String, ByVal bIsSystem As Boolean)
        ' Without comparison data, no tab is opened or refreshed.
        If xComparison Is Nothing Then
            Exit Sub
        End If

        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        Dim iIndex As Integer

        ' The tab may have been dragged to a bar in the fill dock site, so that bar is searched
        ' first and a moved tab is reselected where it now sits.
        objTargetBar = GetBarWithRevisionReport(strReportID)
        ' Items are looked up by name, and each tab is created with the report ID as its name. One
        ' report ID therefore maps to at most one tab, and a second call refreshes that tab
        ' instead of adding another.
        iIndex = objTargetBar.Items.IndexOf(strReportID)

        If iIndex = -1 Then
            'neither the item or the control exists
            Dim strText As String = ""

            If bIsSystem = True Then
                ' If the System element or its Title is missing, Value yields Nothing and
                ' String.Format renders it as empty, so the tab title becomes "Compare - ".
                strText = String.Format("Compare - {0}", xComparison.<System>.<Title>.Value)
            Else
                strText = String.Format("Compare - {0}", xComparison.<Prelim>.<Title>.Value)
            End If

            ' Windows tab and menu text treats a single "&" as a mnemonic marker, so each one is
            ' doubled to show literally. A title "Doors & Windows" becomes "Doors && Windows" and
            ' displays as "Doors & Windows".
            strText = strText.Replace("&", "&&") 'insure that we have, at most, a single ampersand in title

            objItem = New DevComponents.DotNetBar.DockContainerItem(strReportID, strText)
            objItem.Image = My.Resources.Compare_16x16
            ' ObservableCollection raises CollectionChanged on this Add, at which point the item
            ' has no Control and is not on any bar yet.
            m_objOpenDocumentTabs.Add(objItem)

            Dim objCompareView As New FenviTo.ucComparisonReport()
            ' The handler is attached before PopulateReport, so a refresh requested while
            ' populating is already forwarded.
            AddHandler objCompareView.RefreshReport, AddressOf RevisionComparison_RefreshReport
            objCompareView.PopulateReport(strReportID, xComparison, bIsSystem)
            objItem.Control = objCompareView

            m_objDockTabs.Items.Add(objItem)

            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            Dim objDockItem As DevComponents.DotNetBar.DockContainerItem = m_objDockManager.GetItem(strReportID)
            If objDockItem IsNot Nothing Then
                'If the control has already been created then just make it visible
                Dim objComparisonView As FenviTo.ucComparisonReport = objDockItem.Control
                objComparisonView.PopulateReport(strReportID, xComparison, bIsSystem)
            End If

            ' The selection is made on the bar that holds the tab, which may be a bar other than
            ' m_objDockTabs.
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strReportID)
            objTargetBar.RecalcLayout()
        End If
    End Sub

    ''' <summary>
    ''' Retrieves the parent bar of the report
    ''' </summary>
    ''' <param name="strKey">Key of the item in the toolbar</param>
    ''' <returns>bar containing the item</returns>
    ''' <remarks></remarks>
    Private Function GetBarWithRevisionReport(ByVal strKey As String) As DevComponents.DotNetBar.Bar
        Dim objBar As DevComponents.DotNetBar.Bar = Nothing
        Dim intIndex As Integer

        'check to see if the document item already exists
        intIndex = (CType(m_objDockManager.FillDockSite, Control).Controls.IndexOfKey(strKey))

        ' ControlCollection.IndexOfKey matches the control's Name without regard to case, so "ABC"
        ' and "abc" find the same bar.
        If intIndex <> -1 Then

            objBar = CType((CType(m_objDockManager.FillDockSite, Control).Controls(strKey)), DevComponents.DotNetBar.Bar)
        Else
            ' This fallback keeps the return value non-Nothing whenever m_objDockTabs is set, so
            ' callers index into it without a check.
            objBar = m_objDockTabs
        End If

        Return objBar

    End Function

    ''' <summary>
    ''' This method handles the requests for a data object from the sub controls through the change bar click
    ''' through to the data object fetch
    ''' </summary>
    ''' <param name="strReportID">The ID of the report that made the request</param>
    ''' <remarks></remarks>
    Private Sub RevisionComparison_RefreshReport(ByVal strReportID As String, ByVal bIsSystem As Boolean)
        ' Only forwards the request. The fresh comparison data comes back through a later call to
        ' DisplayRevisionReport.
        RaiseEvent RefreshComparisonReport(strReportID, bIsSystem)
    End Sub

    ''' <summary>
    ''' This method will display a summary report inside the main file window room
    ''' </summary>
    ''' <param name="xComparison">Then xml node holding the comparison report data</param>
    ''' <param name="strReportID">The identifier of the report</param>
    ''' <remarks></remarks>
    Public Sub DisplaySummaryReport(ByVal xComparison As XElement, ByVal strReportID As String)
        If xComparison Is Nothing = True Then
            Exit Sub
        End If

        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        Dim intIndex As Integer

        objTargetBar = GetBarWithRevisionReport(strReportID)
        intIndex = objTargetBar.Items.IndexOf(strReportID)

        ' Same flow as the revision report, but with a fixed title, so no ampersand escaping is
        ' needed.
        If intIndex = -1 Then
            'neither the item or the control exists
            Dim strText As String = ""

            strText = "Compare whole job"

            objItem = New DevComponents.DotNetBar.DockContainerItem(strReportID, strText)
            objItem.Image = My.Resources.Compare_16x16
            m_objOpenDocumentTabs.Add(objItem)

            Dim objSummaryComparison As New FenviTo.ucSummaryReport()
            ' All three summary-report requests are re-raised as this class's own events. Whoever
            ' handles them fetches the data.
            AddHandler objSummaryComparison.RefreshReport, AddressOf SummaryComparison_RefreshReport
            AddHandler objSummaryComparison.ShowSystemReport, AddressOf SummaryComparison_ShowSystemReport
            AddHandler objSummaryComparison.ShowPrelimReport, AddressOf SummaryComparison_ShowPrelimReport

            objSummaryComparison.PopulateReport(strReportID, xComparison)
            objItem.Control = objSummaryComparison

            m_objDockTabs.Items.Add(objItem)

            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            Dim objDockItem As DevComponents.DotNetBar.DockContainerItem = m_objDockManager.GetItem(strReportID)
            If objDockItem IsNot Nothing Then
                'If the control has already been created then just make it visible
                Dim objSummaryComparison As FenviTo.ucSummaryReport = objDockItem.Control
                ' Same rule as the revision report: an item with this key must hold a
                ' ucSummaryReport.
                objSummaryComparison.PopulateReport(strReportID, xComparison)
            End If

            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strReportID)
            objTargetBar.RecalcLayout()
        End If
    End Sub

    ''' <summary>
    ''' This method handles the requests for a fresh report data for the summary report
    ''' </summary>
    ''' <param name="strReportID">The ID of the report that made the request</param>
    ''' <remarks></remarks>
    Private Sub SummaryComparison_RefreshReport(ByVal strReportID As String)
        RaiseEvent RefreshSummaryReport(strReportID)
    End Sub

    ''' <summary>
    ''' This method handles the request to display a system in the system report
    ''' </summary>
    ''' <param name="strSystemID">The ID of the system in the right package</param>
    ''' <param name="strFirstLabelID">The label on the left hand side</param>
    ''' <param name="strSecondLabelID">The label on the right hand side</param>
    ''' <remarks></remarks>
    Private Sub SummaryComparison_ShowSystemReport(ByVal strSystemID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)
        RaiseEvent ShowSystemReport(strSystemID, strFirstLabelID, strSecondLabelID)
    End Sub

    ''' <summary>
    ''' This method handles the request to display a prelims in the prelims report
    ''' </summary>
    ''' <param name="strPrelimID">The ID of the prelim</param>
    ''' <param name="strFirstLabelID">The label on the left hand side</param>
    ''' <param name="strSecondLabelID">The label on the right hand side</param>
    ''' <remarks></remarks>
    Private Sub SummaryComparison_ShowPrelimReport(ByVal strPrelimID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)
        RaiseEvent ShowPrelimReport(strPrelimID, strFirstLabelID, strSecondLabelID)
    End Sub

#Region "Generic Editor Window Creation"

    ''' <summary>
    ''' Displays the job editor inside the mdi window
    ''' </summary>
    ''' <param name="specification">The specification to load into the job editor</param>
    ''' <remarks></remarks>
    Public Sub DisplayJobDetailsEditor(ByVal specification As DorvaBex.Specification)
        'now get the project details
        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim strText As String
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        ' The key is the prefix plus the editor ID from m_objSpecification, not from the
        ' specification argument. For example, "ProjectDetails_" is followed by the 36-character
        ' hyphenated Guid. Each generic editor has its own prefix ("Spaces_", "Documents_",
        ' "Contract_"), and CleanUpAllGenericEditors reads these names back.
        Dim strItemKey = String.Format("ProjectDetails_{0}", Me.GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails).ToString)
        Dim intIndex As Integer

        objTargetBar = GetBarWithEditor(strItemKey)
        intIndex = objTargetBar.Items.IndexOf(strItemKey)

        If intIndex = -1 Then
            'neither the item or the control exists
            strText = ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails.ToString
            strText = strText.Replace("&", "&&") 'insure that we have, at most, a single ampersand in title

            objItem = New DevComponents.DotNetBar.DockContainerItem(strItemKey, strText)
            objItem.Image = My.Resources.job_details_16x16
            objItem.Tooltip = "General job details"
            m_objOpenDocumentTabs.Add(objItem)

            'First display the empty job details in the project properties plugin (which is the default action anyway)
            Dim objCache As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, ElteNex.CacheProgressDialogType.CheckLocal)
            ' The flag is raised only for the duration of OpenProjectDetailsTab and lowered as
            ' soon as that call returns.
            specification.SuppressEmptyValueUpdate = True
            objCache.OpenProjectDetailsTab(specification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails)
            specification.SuppressEmptyValueUpdate = False
            Dim bReadOnly As Boolean = False

            ' A cancelled dialog leaves without building the editor or placing a tab on the bar.
            If objCache Is Nothing = False AndAlso objCache.Cancel = True Then
                'the operation was cancelled so return
                m_objOpenDocumentTabs.Remove(objItem)
                Exit Sub
            Else
                ' The dialog's result decides whether the editor opens read-only.
                bReadOnly = Convert.ToBoolean(objCache.Result)
            End If

            Dim objEditor As New QuataLix.ucGenericEditor(m_objLicenceInfo)
            AddHandler objEditor.ShowSelectContract, AddressOf Editor_ShowSelectContract
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            AddHandler objEditor.RefreshJobDetailsEditor, AddressOf Editor_RefreshJobDetailsEditor
            ' This lambda is not kept anywhere, so it cannot be detached later with RemoveHandler.
            AddHandler objEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()

            ' The editor is initialised against m_objSpecification. The specification argument is
            ' used only by the progress dialog above.
            objEditor.InitializeGenericEditor(m_objSpecification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails, bReadOnly)
            objItem.Control = objEditor


            m_objDockTabs.Items.Add(objItem)
            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
            ' DoEvents lets pending layout and paint messages run before focusing. Other queued
            ' input can run here too, but the item is already on the bar, so a nested call for the
            ' same editor finds it and only reselects it.
            Application.DoEvents()
            objItem.Focus()

            JalriVik.Insights.Client.Telemetry.TrackPageView("General editor")
        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strItemKey)
            objTargetBar.RecalcLayout()
            Application.DoEvents()
            ' On reselection the bar is focused rather than the item.
            objTargetBar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Displays the spaces editor inside the mdi window
    ''' </summary>
    ''' <param name="specification">The specification to load into the editor</param>
    ''' <remarks></remarks>
    Public Sub DisplaySpacesEditor(ByVal specification As DorvaBex.Specification)
        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim strText As String
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        ' Same flow as the job details editor, keyed "Spaces_" plus the spaces editor ID.
        Dim strItemKey As String = String.Format("Spaces_{0}", Me.GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations).ToString)
        Dim intIndex As Integer

        objTargetBar = GetBarWithEditor(strItemKey)
        intIndex = objTargetBar.Items.IndexOf(strItemKey)

        If intIndex = -1 Then
            'neither the item or the control exists
            strText = ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations.ToString
            strText = strText.Replace("&", "&&") 'insure that we have, at most, a single ampersand in title

            objItem = New DevComponents.DotNetBar.DockContainerItem(strItemKey, strText)
            objItem.Image = My.Resources.spaces_details_16x16
            objItem.Tooltip = "Spaces"
            m_objOpenDocumentTabs.Add(objItem)

            'First display the empty documents details in the project properties plugin (which is the default action anyway)
            Dim objCache As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, ElteNex.CacheProgressDialogType.CheckLocal)
            specification.SuppressEmptyValueUpdate = True
            objCache.OpenProjectDetailsTab(specification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations)
            specification.SuppressEmptyValueUpdate = False
            Dim bReadOnly As Boolean = False

            If objCache Is Nothing = False AndAlso objCache.Cancel = True Then
                'the operation was cancelled so return
                m_objOpenDocumentTabs.Remove(objItem)
                Exit Sub
            Else
                bReadOnly = Convert.ToBoolean(objCache.Result)
            End If

            Dim objEditor As New QuataLix.ucGenericEditor(m_objLicenceInfo)
            AddHandler objEditor.ShowSelectContract, AddressOf Editor_ShowSelectContract
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            ' Only the refresh event wiring differs between the generic editors; each forwards its
            ' own refresh request.
            AddHandler objEditor.RefreshSpaceEditor, AddressOf Editor_RefreshSpacesEditor
            AddHandler objEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()
            objEditor.InitializeGenericEditor(m_objSpecification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations, bReadOnly)

            objItem.Control = objEditor

            m_objDockTabs.Items.Add(objItem)
            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
            Application.DoEvents()
            objItem.Focus()

        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strItemKey)
            objTargetBar.RecalcLayout()
            Application.DoEvents()
            objTargetBar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Displays the drawings and documents editor inside the mdi window
    ''' </summary>
    ''' <param name="specification">The specification to load into the editor</param>
    ''' <remarks></remarks>
    Public Sub DisplayDrawingsAndDocumentsEditor(ByVal specification As DorvaBex.Specification)
        'now the drawings and documents editor
        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim strText As String
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        ' Same flow as the job details editor, keyed "Documents_" plus the documents editor ID.
        Dim strItemKey As String = String.Format("Documents_{0}", Me.GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments).ToString)
        Dim intIndex As Integer

        objTargetBar = GetBarWithEditor(strItemKey)
        intIndex = objTargetBar.Items.IndexOf(strItemKey)

        If intIndex = -1 Then
            'neither the item or the control exists
            strText = ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments.ToString
            strText = strText.Replace("&", "&&") 'insure that we have, at most, a single ampersand in title

            objItem = New DevComponents.DotNetBar.DockContainerItem(strItemKey, strText)
            objItem.Image = My.Resources.documents_details_16x16
            objItem.Tooltip = "Documents"
            m_objOpenDocumentTabs.Add(objItem)

            'First display the empty documents details in the project properties plugin (which is the default action anyway)
            Dim objCache As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, ElteNex.CacheProgressDialogType.CheckLocal)
            specification.SuppressEmptyValueUpdate = True
            objCache.OpenProjectDetailsTab(specification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments)
            specification.SuppressEmptyValueUpdate = False
            Dim bReadOnly As Boolean = False

            If objCache Is Nothing = False AndAlso objCache.Cancel = True Then
                'the operation was cancelled so return
                m_objOpenDocumentTabs.Remove(objItem)
                Exit Sub
            Else
                bReadOnly = Convert.ToBoolean(objCache.Result)
            End If

            Dim objEditor As New QuataLix.ucGenericEditor(m_objLicenceInfo)
            AddHandler objEditor.ShowSelectContract, AddressOf Editor_ShowSelectContract
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            AddHandler objEditor.RefreshDocumentEditor, AddressOf Editor_RefreshDocumentEditor
            AddHandler objEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()

            objEditor.InitializeGenericEditor(m_objSpecification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments, bReadOnly)
            objItem.Control = objEditor

            m_objDockTabs.Items.Add(objItem)
            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
            Application.DoEvents()
            objItem.Focus()

            JalriVik.Insights.Client.Telemetry.TrackPageView("Documents editor")
        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strItemKey)
            objTargetBar.RecalcLayout()
            Application.DoEvents()
            objTargetBar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Display the contract editor inside the mdi window
    ''' </summary>
    ''' <param name="specification">The specification to load into the editor</param>
    ''' <remarks></remarks>
    Public Sub DisplayContractsEditor(ByVal specification As DorvaBex.Specification)
        'now the contracts
        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim strText As String
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        ' Same flow as the job details editor, keyed "Contract_" plus the contracts editor ID.
        Dim strItemKey As String = String.Format("Contract_{0}", Me.GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eContracts).ToString)
        Dim intIndex As Integer

        objTargetBar = GetBarWithEditor(strItemKey)
        intIndex = objTargetBar.Items.IndexOf(strItemKey)

        If intIndex = -1 Then
            'neither the item or the control exists
            strText = ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eContracts.ToString
            strText = strText.Replace("&", "&&") 'insure that we have, at most, a single ampersand in title

            objItem = New DevComponents.DotNetBar.DockContainerItem(strItemKey, strText)
            objItem.Image = My.Resources.contract_details_16x16
            m_objOpenDocumentTabs.Add(objItem)

            'First display the empty contract details in the project properties plugin (which is the default action anyway)
            Dim objCache As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, ElteNex.CacheProgressDialogType.CheckLocal)
            specification.SuppressEmptyValueUpdate = True
            objCache.OpenProjectDetailsTab(specification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eContracts)
            specification.SuppressEmptyValueUpdate = False
            Dim bReadOnly As Boolean = False

            If objCache Is Nothing = False AndAlso objCache.Cancel = True Then
                'the operation was cancelled so return
                m_objOpenDocumentTabs.Remove(objItem)
                Exit Sub
            Else
                bReadOnly = Convert.ToBoolean(objCache.Result)
            End If

            Dim objEditor As New QuataLix.ucGenericEditor(m_objLicenceInfo)
            AddHandler objEditor.ShowSelectContract, AddressOf Editor_ShowSelectContract
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            AddHandler objEditor.RefreshContractEditor, AddressOf Editor_RefreshContractEditor
            AddHandler objEditor.ServiceAccessDenied, Sub() QUAVOVEXFatController.SharedController.ForceTimedPing()
            objEditor.InitializeGenericEditor(m_objSpecification, ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eContracts, bReadOnly)

            objItem.Control = objEditor

            m_objDockTabs.Items.Add(objItem)
            If m_objDockTabs.Visible = False Then
                m_objDockTabs.Visible = True
            End If
            m_objDockTabs.SelectedDockTab = m_objDockTabs.Items.IndexOf(objItem)
            m_objDockTabs.RecalcLayout()
            Application.DoEvents()
            objItem.Focus()

            JalriVik.Insights.Client.Telemetry.TrackPageView("Contract editor")
        Else
            'the item is there but the control may not be - this a work around due to the inability
            'to access to control associated with the dock manager from the dock site and too
            'cater for the possibility of the control being lost in some way
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf(strItemKey)
            objTargetBar.RecalcLayout()
            Application.DoEvents()
            objTargetBar.Focus()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Translates a editor Type into its respective Guid for generic editors
    ''' </summary>
    ''' <param name="editorType">The editor to find the Guid of</param>
    ''' <returns>The guid of the editor type specified</returns>
    ''' <remarks></remarks>
    Private Function GetEditorIDForGenericEditor(ByVal editorType As ElteNex.Enums.modEnum.ProjectDetailEditorTypes) As Guid
        ' Maps each generic editor type to the editor ID held on m_objSpecification. These IDs
        ' feed the tab keys and the unsaved-change reset.
        Select Case editorType
            Case ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eContracts
                Return m_objSpecification.ContractsEditorId
            Case ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments
                Return m_objSpecification.DocumentsEditorId
            Case ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails
                Return m_objSpecification.JobDetailsEditorId
            Case ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations
                Return m_objSpecification.SpaceEditorId
            Case Else
                ' Any other editor type returns the default Guid.
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Resets unsaved-change state only for the generic editor on the selected tab.
    ''' </summary>
    Public Sub CleanUpGenericEditors()
        ' Only the job details, documents and spaces editors are reset. Any other selected tab,
        ' the contracts editor included, leaves dirty state as it is. Cases are tried in order and
        ' the first equal ID wins.
        Select Case Me.SelectedTabID
            Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails)
                m_objSpecification.JobDetails.SetNotDirty()
            Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments)
                m_objSpecification.DrawingsAndDocumentsViewModel().SetNotDirty()
            Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations)
                m_objSpecification.SpacesViewModel().SetNotDirty()
        End Select
    End Sub

    ''' <summary>
    ''' Reset's the fact that a generic editor is dirty for all open generic editors.
    ''' </summary>
    Public Sub CleanUpAllGenericEditors()
        ' Only tabs on m_objDockTabs are visited, so an editor moved to another bar keeps its
        ' dirty state.
        For Each item As DevComponents.DotNetBar.DockContainerItem In m_objDockTabs.Items
            ' Names such as "Documents_" plus a Guid are turned back into an editor ID. Report and
            ' office master tabs match no case below.
            Dim tabID As Guid = GetGuidFromEditorName(item.Name)
            Select Case tabID
                Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eProjectDetails)
                    m_objSpecification.JobDetails.SetNotDirty()
                Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eDocuments)
                    m_objSpecification.DrawingsAndDocumentsViewModel().SetNotDirty()
                Case GetEditorIDForGenericEditor(ElteNex.Enums.modEnum.ProjectDetailEditorTypes.eSpacesAggregations)
                    m_objSpecification.SpacesViewModel().SetNotDirty()
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Converts the office master editor to writable
    ''' </summary>
    ''' <param name="officeMasterId">The ID of the Office Master to be switched to a writable editor</param>
    ''' <remarks>Fires the Editor_ShowOfficeMaster method for a given office master to 
    ''' perform the tasks to open the corresponding office master in a writable editor
    ''' </remarks>
    Public Sub UpdateOfficeMasterEditorAsWritable(ByVal officeMasterId As Guid)
        Dim objTargetBar As DevComponents.DotNetBar.Bar
        Dim intIndex As Integer

        ' Office master tabs are keyed "OM_" plus the master's Guid.
        objTargetBar = GetBarWithEditor("OM_" & officeMasterId.ToString)
        intIndex = objTargetBar.Items.IndexOf("OM_" & officeMasterId.ToString)

        If intIndex = -1 Then
            'If we get here then so it will not find it, and we would have nothing to put the state to 
            'which has no act
        Else
            ' Selecting the tab is what makes the editor reachable through
            ' SelectedDockContainerItem. As a side effect, the user's visible tab switches to this
            ' office master.
            objTargetBar.SelectedDockTab = objTargetBar.Items.IndexOf("OM_" & officeMasterId.ToString)
            If Not objTargetBar Is Nothing Then
                If Not objTargetBar.SelectedDockContainerItem Is Nothing AndAlso Not objTargetBar.SelectedDockContainerItem.Control Is Nothing Then
                    ' TryCast skips any other control type instead of throwing.
                    Dim officeMasterEditor As SyvoNo.ucOfficeMasterEditor = TryCast(objTargetBar.SelectedDockContainerItem.Control, SyvoNo.ucOfficeMasterEditor)
                    If Not officeMasterEditor Is Nothing Then
                        officeMasterEditor.OfficeMasterNowEditable()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Close the specified office master editor, or the currently open editor if officeMasterID is omitted
    ''' </summary>
    ''' <param name="officeMasterId">The ID of the office master to close open view for (optional)</param>
    ''' <remarks></remarks>
    Public Sub CloseOfficeMasterEditor(ByVal officeMasterId As Guid)
        Dim masterEditorItem As DevComponents.DotNetBar.DockContainerItem = Nothing

        ' With no ID given, the first office master editor found on m_objDockTabs is closed. Tabs
        ' on other bars are not searched.
        If officeMasterId = Nothing Then
            'No office master specified, so close the current one...which hopefully will be the only one!
            For Each item As DevComponents.DotNetBar.DockContainerItem In m_objDockTabs.Items
                If TryCast(item.Control, SyvoNo.ucOfficeMasterEditor) IsNot Nothing Then
                    masterEditorItem = item
                    Exit For
                End If
            Next
        Else
            'Office master specified so close the relevant one
            masterEditorItem = TryCast(m_objDockTabs.Items.Item("OM_" & officeMasterId.ToString), DevComponents.DotNetBar.DockContainerItem)
        End If

        If masterEditorItem IsNot Nothing Then
            Dim objOfficeMasterEditor As SyvoNo.ucOfficeMasterEditor = TryCast(masterEditorItem.Control, SyvoNo.ucOfficeMasterEditor)
            If objOfficeMasterEditor IsNot Nothing Then
                ' The flag is cleared before CloseSelectedTab, so the close sees it as False.
                objOfficeMasterEditor.IsActionClicked = False
                Me.CloseSelectedTab(masterEditorItem)
            End If
        End If
    End Sub

End Class
