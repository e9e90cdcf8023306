Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports ElteNex.Settings
Imports DorvaBex.Organisation
Imports DevComponents.DotNetBar.Controls
Imports ElteNex.QUAVOVEXOnlineService
Imports System.ServiceModel
Imports System.Threading

Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region " Properties & Members"

#End Region

#Region " Filters "


#Region " Generate Navigator "
    ''' <summary>
    ''' Decides whether one navigator node is shown under the current clause-type, library and
    ''' office master settings. Branches by GroupGuidanceID: "00" is general guidance, "05" is
    ''' handled separately, and every other group gets the clause-type and library checks.
    ''' </summary>
    Private Function ShowResource(ByVal nodeTag As QUAVOVEXNavigatorNodeTag) As Boolean

        ' Top-level office master nodes here depend only on ShowOfficeMasters. They return before
        ' the project management check, so they can show while project management is off.
        If nodeTag.GroupGuidanceID = "00" Then

            'only prelim specific and common clause type nodes are hidden when office master filter is turned off
            'top level office mastertag nodes for specific and common are fixed to follow the clause filter settings AND the office master filter
            'top level office mastertag node for other clauses is allowed to be shown if the office master filter is on

            If nodeTag.IsOfficeMaster Then

                'this is the top level office mastertag node, for general or (creation of) product clauses
                'show if office master filter is on
                If ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then

                    Return True

                Else

                    Return False

                End If

            End If

            ' Every other "00" node needs project management on.
            If ElteNex.Settings.DisplaySettings.ShowProjectManagement = False Then

                'project management (which includes office-mastertag nodes) are unchecked: do not show any general guidance nodes
                Return False

            End If

            ' A node matches by its own type or by having contract common children in the
            ' PrelimChildItemsTypes flags. If the setting is off this does not return False, so
            ' the node still reaches the checks below.
            If nodeTag.ClassificationItemType = DorvaBex.ClassificationItem.ClassificationItemType.ContractCommon OrElse (nodeTag.PrelimChildItemsTypes And QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractCommon) = QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractCommon Then

                'this is a node corresponding to a contract common clause subdion, show if the clause filter setting is ON
                If ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon Then
                    Return True
                End If

            End If

            If nodeTag.ClassificationItemType = DorvaBex.ClassificationItem.ClassificationItemType.ContractSpecific OrElse (nodeTag.PrelimChildItemsTypes And QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractSpecific) = QUAVOVEXNavigatorNodeTag.PrelimChildItemsType.ContractSpecific Then

                'this is a node corresponding to a contract specific clause subdion, show if the clause filter setting is ON
                If ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific Then
                    Return True
                End If

            End If

            'if this is a clause node (general or creation of) always show

            If nodeTag.ClauseID <> System.Guid.Empty Then
                ' Reached only by nodes that neither check above showed. Those with a clause are
                ' shown; empty group nodes are hidden.
                Return True
            Else
                Return False

            End If

        ElseIf nodeTag.GroupGuidanceID = "05" Then

            ' In group "05" only office master nodes are filtered; all others always show.
            If nodeTag.IsOfficeMaster Then

                'only displayed if office master filter is on
                If ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then
                    Return True
                Else
                    Return False
                End If

            Else

                Return True

            End If

        Else

            'handle office masters as if they where general guidance clauses
            Dim serviceLevel = nodeTag.ServiceLevel

            ' The clause-type checks run only in CAWS browser mode. In any other mode the node
            ' goes straight to the library check at CheckServiceLevel.
            If _browserMode = enumMode.CAWSBrowser Then

                If nodeTag.ClauseTypes IsNot Nothing Then

                    ' Preliminaries is always part of the mask, so preliminary clauses pass
                    ' regardless of the clause-type filters.
                    Dim intClauseType = ElteNex.Settings.DisplaySettings.GetClauseTypeWithinClassificationItemBitwise Or ElteNex.Enums.ClauseTypesWithinClassificationItem.Prelim

                    ' No overlap between the node's clause types and the mask means none of its
                    ' own clauses are visible. It can then only show through office master
                    ' content.
                    If (nodeTag.ClauseTypes And intClauseType) <= 0 Then

                        'ChildItemOMContent is set to contract common/specific by Common.RefreshClassificationItemProperties()
                        If nodeTag.ChildItemOMContent.HasValue AndAlso nodeTag.ChildItemOMContent Then

                            intClauseType = intClauseType Or ElteNex.Settings.DisplaySettings.GetClauseTypeWithinClassificationItemBitwise

                            ' The node's office master clause types must match an active filter,
                            ' and office masters must be on. Even then it still has to pass the
                            ' library check.
                            If (nodeTag.OMClauseTypes And intClauseType) <= 0 Then

                                Return False
                            Else

                                If ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then
                                    ' Jumps over the remaining clause-type checks to the library
                                    ' check, which is where a node whose own ClauseTypes match
                                    ' also ends up.
                                    GoTo CheckServiceLevel
                                Else
                                    Return False
                                End If

                            End If

                        Else

                            Return False
                        End If

                    End If

                Else

                    ' This path runs only when ClauseTypes is Nothing, and it reads
                    ' ClauseObject.Type, so ClauseObject must be set for such nodes.
                    Dim activeFilters = ElteNex.Settings.DisplaySettings.GetActiveFilters

                    If activeFilters.Contains(nodeTag.ClauseObject.Type) = False Then

                        Return False

                    End If

                    'always add sysem node regardless of clause filter setting so that the tree stays in its proper place
                    If nodeTag.NodeType = QUAVOVEXNavigatorNodeTag.NodeTypes.System AndAlso nodeTag.IsOfficeMaster = False AndAlso ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline = False Then

                        Return False

                    End If

                    'always add general prelims fields regardless of clause filter settings so that the tree stays in its proper place
                    If nodeTag.IsOfficeMaster Then

                        ' System office master nodes also obey the system outline filter.
                        Select Case nodeTag.NodeType

                            Case QUAVOVEXNavigatorNodeTag.NodeTypes.System

                                If ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline = False Then

                                    Return False

                                End If

                            Case Else
                                'do nothing (the code below will deal with checking whether office master filters need to be applied)

                        End Select

                        ' Office master nodes that get this far return here and are never checked
                        ' against the library filters.
                        If ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then

                            Return True

                        Else

                            'only display if the office master setting is turned on
                            Return False

                        End If

                    End If

                End If

            End If

CheckServiceLevel:
            ' A node outside every active library can still show if it has office master content
            ' and office masters are on.
            If GetActiveLibraries(serviceLevel) Then

                Return True

            Else

                If nodeTag.ChildItemOMContent.HasValue AndAlso nodeTag.ChildItemOMContent AndAlso ElteNex.Settings.DisplaySettings.ShowOfficeMasters Then

                    'ALL office mastertag options for classification subdions cannot be set to common or specific, so do not bother checking prelim child types for office master types
                    Return True

                Else

                    Return False

                End If

            End If


        End If

    End Function

    ''' <summary>
    ''' Maps serviceLevel bits to library settings: 1 and 2 to architecture, 4 to services, 8 to
    ''' structural, 16 to landscape. A node matches if any of its bits has its library on. For
    ''' example, 12 (4 + 8) shows when either services or structural is on. A value of 0 never
    ''' matches. Project management and office masters are not consulted here.
    ''' </summary>
    Private Function GetActiveLibraries(ByVal serviceLevel As Integer) As Boolean

        If (serviceLevel And 1) <> 0 AndAlso ElteNex.Settings.DisplaySettings.ShowArchitecture Then

            Return True

        ElseIf (serviceLevel And 2) <> 0 AndAlso ElteNex.Settings.DisplaySettings.ShowArchitecture Then

            Return True

        ElseIf (serviceLevel And 16) <> 0 AndAlso ElteNex.Settings.DisplaySettings.ShowLandscape Then

            Return True

        ElseIf (serviceLevel And 4) <> 0 AndAlso ElteNex.Settings.DisplaySettings.ShowServices Then

            Return True

        ElseIf (serviceLevel And 8) <> 0 AndAlso ElteNex.Settings.DisplaySettings.ShowStructural Then

            Return True

        Else

            Return False

        End If

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Clears search results before the tree, then disables the control so nothing can be refreshed
    ''' or searched until it is enabled again.
    ''' </summary>
    Public Sub HandleSignOut()
        ClearSearch()
        tvQUAVOVEX.Nodes.Clear()
        Me.Enabled = False
    End Sub

#Region "Buttons"

    Private Sub biRefresh_Click(sender As Object, e As EventArgs) Handles biRefresh.Click, biRefreshSearch.Click

        ' While search results are listed, refresh reruns the search rather than reloading the
        ' tree.
        If lvwSystems.Visible Then

            Search()

        Else
            ' The tree is loaded as authenticated only when a specification has been set.
            Dim authenticated As Boolean = _specification IsNot Nothing
            LoadQUAVOVEXGroupList(authenticated)

        End If

    End Sub


    Private Sub biClearSearch_Click(sender As Object, e As EventArgs) Handles biClearSearch.Click
        ClearSearch()
    End Sub


    Public Sub FilterClauseTypes(sender As Object, e As EventArgs) Handles btnExecution.Click, btnContractSpecific.Click, btnContractCommon.Click, btnSystemOutline.Click, btnPerformance.Click, btnManuProduct.Click, btnCustomProd.Click, btnCompletion.Click, btnManagement.Click

        ' Settings are taken from the button's Checked state as it stands when the click is
        ' handled.
        Dim biItem = DirectCast(sender, DevComponents.DotNetBar.ButtonItem)
        Dim value = biItem.Checked


        ' Each button's Tag must hold the integer value of its ClauseFilter member; a non-numeric
        ' Tag throws here. An unmatched value changes no setting, but the view is still
        ' refiltered.
        Select Case CType(Integer.Parse(biItem.Tag), ClauseFilter)

            Case ClauseFilter.SystemOutline
                ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline = value
            Case ClauseFilter.ManufacturerProduct
                ElteNex.Settings.DisplaySettings.ShowResourcesProduct = value
            Case ClauseFilter.Execution
                ElteNex.Settings.DisplaySettings.ShowResourcesExecution = value
            Case ClauseFilter.Performance
                ElteNex.Settings.DisplaySettings.ShowResourcesPerformance = value
            Case ClauseFilter.CustomProduct
                ElteNex.Settings.DisplaySettings.ShowResourcesCustom = value
            Case ClauseFilter.Completion
                ElteNex.Settings.DisplaySettings.ShowResourcesCompletion = value
            Case ClauseFilter.ContractCommon
                ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon = value
            Case ClauseFilter.ContractSpecific
                ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific = value
            Case ClauseFilter.FacilityManagement
                ElteNex.Settings.DisplaySettings.ShowResourcesFacilityManagement = value
        End Select

        ' Refilters the view so it picks up the changed setting.
        ApplyViewFilter()

    End Sub


    Public Sub FilterLibraryType(sender As Object, e As EventArgs) Handles btnViewLandscape.Click, btnViewServices.Click, btnViewStructure.Click, btnViewArchitecture.Click,
        btnViewPrelims.Click, btnViewOfficeMasters.Click

        Dim biItem = DirectCast(sender, DevComponents.DotNetBar.ButtonItem)
        Dim value = biItem.Checked

        Select Case CType(Integer.Parse(biItem.Tag), LibraryFilter)

            Case LibraryFilter.ProjectManagement
                ElteNex.Settings.DisplaySettings.ShowProjectManagement = value
            Case LibraryFilter.Architecture
                ElteNex.Settings.DisplaySettings.ShowArchitecture = value
            Case LibraryFilter.Services
                ElteNex.Settings.DisplaySettings.ShowServices = value
            Case LibraryFilter.StructureLib
                ElteNex.Settings.DisplaySettings.ShowStructural = value
            Case LibraryFilter.Landscape
                ElteNex.Settings.DisplaySettings.ShowLandscape = value
            Case LibraryFilter.OfficeMasters
                ElteNex.Settings.DisplaySettings.ShowOfficeMasters = value

        End Select

        ApplyViewFilter()


    End Sub

    ''' <summary>
    ''' Toolbar and context-menu toggles write the same settings. Each popup therefore resyncs its
    ''' check marks from the settings when it opens, so each shows changes made through the other.
    ''' </summary>
    Private Sub UpdateClauseFilters()

        btnSystemOutline.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline
        btnManuProduct.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesProduct
        btnCompletion.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCompletion
        btnContractCommon.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon
        btnContractSpecific.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific
        btnExecution.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesExecution
        btnCustomProd.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCustom
        btnManagement.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesFacilityManagement
        btnPerformance.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesPerformance

    End Sub
    ''' <summary>
    ''' Context-menu items take their check state through their Command, not directly.
    ''' </summary>
    Private Sub UpdateContextMenuFilters()

        biViewCTSystemOut.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesSystemOutline
        biViewCTManuProd.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesProduct
        biViewCTCompletion.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCompletion
        biViewCTContractComm.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractCommon
        biViewCTContractSpec.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesContractSpecific
        biViewCTExecution.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesExecution
        biViewCTCustProd.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesCustom
        biViewCTFacM.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesFacilityManagement
        biViewCTPerformance.Command.Checked = ElteNex.Settings.DisplaySettings.ShowResourcesPerformance

    End Sub
    Private Sub UpdateLibraryFilters()

        btnViewStructure.Checked = ElteNex.Settings.DisplaySettings.ShowStructural
        btnViewServices.Checked = ElteNex.Settings.DisplaySettings.ShowServices
        btnViewPrelims.Checked = ElteNex.Settings.DisplaySettings.ShowProjectManagement
        btnViewOfficeMasters.Checked = ElteNex.Settings.DisplaySettings.ShowOfficeMasters
        btnViewLandscape.Checked = ElteNex.Settings.DisplaySettings.ShowLandscape
        btnViewArchitecture.Checked = ElteNex.Settings.DisplaySettings.ShowArchitectureFull

    End Sub
    Private Sub ButtonItem5_PopupOpen(sender As Object, e As PopupOpenEventArgs) Handles ButtonItem5.PopupOpen
        UpdateClauseFilters()
    End Sub

    Private Sub ButtonItem3_PopupOpen(sender As Object, e As PopupOpenEventArgs) Handles ButtonItem3.PopupOpen
        UpdateLibraryFilters()
    End Sub

    Private Sub biViewClauseType_PopupOpen(sender As Object, e As PopupOpenEventArgs) Handles biViewClauseType.PopupOpen
        UpdateContextMenuFilters()
    End Sub

#End Region

#Region "Search"

    ''' <summary>
    ''' An empty search box does nothing, leaving the current view as it is.
    ''' </summary>
    Private Async Sub Search()

        Try

            If String.IsNullOrEmpty(txtSearch.Text) = False Then


                'Potentially execute search requests (and store office mastertag_info collection)
                txtSearch.ButtonCustom.Visible = False
                txtSearch.ButtonCustom2.Visible = True

                tvQUAVOVEX.Visible = False
                Cursor.Current = Cursors.WaitCursor
                lvwSystems.Cursor = Cursors.WaitCursor

                'set the search count panel invisible but set it to true after a search so the user knows how many records are being displayed out of the total available
                PanelSearchCount.Visible = False

                biClearSearch.Enabled = True

                lvwSystems.Visible = False
                lblLoading.Visible = True
                ' Forces a repaint so the loading label shows before the search work starts.
                Refresh()

                'display search results only
                _currentNavigationMode = QUAVOVEXNavigatorModes.ListView

                'kill the current search task if it's running
                CancelExecutingSearchTasks()
                'initialise cancellation token for current search
                _cancellationTokenSource = New CancellationTokenSource()

                'Determine which search to run depending on _browserMode

                Select Case _browserMode

                    Case enumMode.Normal

                        ' Cancels any running search first, then gives this one a new token, so
                        ' only the latest search can fill the list.
                        Dim searchTokenSource = _cancellationTokenSource
                        Dim results = Await ExecuteSearch(searchTokenSource.Token)

                        Dim quavovexFilteredresults = GetFilteredQuavovexResults(results.Item1)
                        Dim officeMasterFilteredResults = GetFilteredOfficeMasterResults(results.Item2)

                        ' A search replaced while awaiting must not overwrite the newer search's
                        ' results.
                        If (searchTokenSource.IsCancellationRequested) Then
                            Exit Select
                        End If

                        InitialiseListView(officeMasterFilteredResults, quavovexFilteredresults)
                        SetSearchCountPage(txtSearch.Text, officeMasterFilteredResults.Count(), quavovexFilteredresults.Count)

                    Case enumMode.CAWSBrowser
                        ' Runs synchronously on the UI thread. A Nothing result leaves the list's
                        ' previous contents in place.
                        Dim titleInfo = Search(txtSearch.Text, m_objCawsBrowserClauseType, False)
                        If titleInfo IsNot Nothing Then
                            InitialiseListView(titleInfo.Clauses, titleInfo.WorkSections, titleInfo.OfficeMasters)
                        End If

                    Case Else
                        Exit Select
                End Select
                ' A search cancelled by an OperationCanceledException skips these resets and ends
                ' silently in the Catch, leaving the cursor and loading label to the search that
                ' replaced it.
                Cursor.Current = Cursors.Default
                lvwSystems.Cursor = Cursors.Default
                lblLoading.Visible = False
                lvwSystems.Visible = True


                QuadaTix.StatLogger.Log("Search", String.Format("Resources:{0}", System.Enum.GetName(GetType(enumMode), _currentNavigationMode)), txtSearch.Text, False)
            End If

        Catch ex As OperationCanceledException
        End Try

    End Sub


#End Region

End Class
