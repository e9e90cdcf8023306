' Adds free-text search to the project navigator control. Pressing Enter or the search button
' matches the text against the user specification on a background task, turns the matching
' entities into list view rows, and switches the control to search results mode. Cancelling clears
' the box, swaps the cancel button back to the search button, hides the browser and returns to
' list view mode. Each row carries a node tag chosen by entity type, an image key built from a
' base key plus suffixes, and fixed-order sub-items for suffix, notation, modified date, source
' and checkout state.
Imports DorvaBex
Imports ElteNex
Imports ElteNex.UI
Imports DevComponents.DotNetBar
Imports SelmeLia
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports FenneTro.Misc
Imports LorneRen
Imports NorleZo
Imports System.Drawing
Imports System.Threading.Tasks
Imports System.Threading

<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar

    Public Event RemoveClassificationItem(ByVal objClassificationItem As ClassificationItem)
    Public Event ScrollEditorToClause(ByVal objParentSystem As SystemEntity, ByVal objEntity As Entity)
    Public Event CreateScheduleFromEntity(ByVal objEntity As Entity)
    Public Event RemoveEntityFromSchedule(ByVal objEntity As Entity, ByVal objSchedule As Schedule)
    Public Event AddNewSystem(ByVal objWorkSection As ClassificationItem)
    Public Event RefreshNavigator()
    Public Event AddEntityToOfficeMaster(ByRef objSpecification As Specification, ByVal objEntityId As Guid, ByVal parentSystemId As Guid)
    Public Event ClauseDropped()
    Public Event ScrollEditorToPrelim(ByVal classificationItemId As Guid, ByVal objEntity As Entity)
    ''' <summary>
    ''' Raised again from lvwSystems.ItemChecked so hosts can react to checks without reaching into
    ''' the inner list.
    ''' </summary>
    Public Event CheckedItemsChanged(ByVal sender As Object, ByVal e As ItemCheckedEventArgs)

    Public Sub CheckedItemChanged(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvwSystems.ItemChecked
        RaiseEvent CheckedItemsChanged(sender, e)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The systems list starts hidden and the progress panel visible, so the progress panel
        ' shows first.
        Me.lvwSystems.Visible = False

        ' All five views fill the same area, so only their Visible flags decide which one the user
        ' sees.
        Me.lvwSystems.Dock = DockStyle.Fill
        Me.lvSearchResults.Dock = DockStyle.Fill
        Me.tvSpec.Dock = DockStyle.Fill
        Me.pnlProgress.Dock = DockStyle.Fill
        Me.browser.Dock = DockStyle.Fill

        ' Lets script in the browser page call public members of this control.
        Me.browser.ObjectForScripting = Me
        Me.Label1.Visible = False
        Me.pnlProgress.Visible = True
        Me.tvSpec.Visible = False

        ' One shared image list lets the keys built by GetImageKey and its suffix helpers resolve
        ' in all three views.
        Me.tvSpec.ImageList = QUAVOVEXImageList.ImageList
        Me.lvwSystems.SmallImageList = QUAVOVEXImageList.ImageList
        Me.lvSearchResults.SmallImageList = QUAVOVEXImageList.ImageList

        InitialiseCommands()

        ' The stored default view setting is cast straight to the mode enum, so its numbers must
        ' match ProjectNavigatorModes.
        Me.NavigatorMode = CType(Settings.DisplaySettings.DefaultViewType, ProjectNavigatorModes)

        ' In either list mode the toggle must offer the tree view instead.
        If Me.NavigatorMode = ProjectNavigatorModes.ListView OrElse Me.NavigatorMode = ProjectNavigatorModes.ListViewOnly Then
            Me.biProjectNavigatorViewAs.Text = "View as tree"
        End If
    End Sub

    Public Sub CancelSearch(sender As Object, args As EventArgs) Handles txtSearch.ButtonCustom2Click
        SwitchNavigationMode(ProjectNavigatorModes.ListView)
    End Sub

    ''' <summary>
    ''' Stops any pending search before resetting the box and restoring the search button in place
    ''' of the cancel button, then applies the requested mode.
    ''' </summary>
    Private Sub SwitchNavigationMode(mode As ProjectNavigatorModes)
        CancelExecutingSearchTasks()

        txtSearch.Clear()
        txtSearch.ButtonCustom.Visible = True
        txtSearch.ButtonCustom2.Visible = False
        browser.Visible = False

        UpdateNavigatorMode(mode)
    End Sub

    ''' <summary>
    ''' Async Sub is needed to fit the event signature, and the awaits resume on the UI thread, so
    ''' the result list is filled on the control's own thread.
    ''' </summary>
    Public Async Sub SearchJob_Click(sender As Object, args As EventArgs) Handles txtSearch.ButtonCustomClick
        Await ExecuteSearch()
    End Sub

    Private Async Function ExecuteSearch() As Task
        Await PopulateSearchView(Await Search)
    End Function

    Private Sub CancelExecutingSearchTasks()
        If _cancellationTokenSource IsNot Nothing AndAlso (Not _cancellationTokenSource.IsCancellationRequested) Then
            _cancellationTokenSource.Cancel()
        End If
    End Sub

    ''' <summary>
    ''' PreviewKeyDown fires for every key, so only Enter starts a search; it then follows the same
    ''' path as the search button.
    ''' </summary>
    Public Async Sub SearchJob_Enter(sender As Object, args As PreviewKeyDownEventArgs) Handles txtSearch.PreviewKeyDown
        If args.KeyCode <> Keys.Enter Then Return
        Await PopulateSearchView(Await Search)
    End Sub

    ''' <summary>
    ''' A Nothing list leaves the current view and buttons as they are; otherwise the rows are
    ''' rebuilt, the mode switches, and the cancel button replaces the search button.
    ''' </summary>
    Private Async Function PopulateSearchView(clauses As List(Of Entity), Optional ctx As CancellationToken = Nothing) As Task
        If clauses Is Nothing Then
            Return
        End If

        UpdateListViewWithSearchResults(clauses)
        UpdateNavigatorMode(ProjectNavigatorModes.SearchResults)
        txtSearch.ButtonCustom.Visible = False
        txtSearch.ButtonCustom2.Visible = True
    End Function

    Private Sub UpdateListViewWithSearchResults(matchingClauses As List(Of Entity))
        lvSearchResults.Items.Clear()

        ''Prevents unnecessary UI updates - http://msdn.microsoft.com/en-us/library/aa983565(v=vs.71).aspx
        lvSearchResults.BeginUpdate()

        'ensure we cannot see the waitscreen
        browser.Visible = False


        ' Excluded entities are kept here (filterExcluded is False), so they still appear among
        ' the search results.
        Dim items = CreateListViewForClauses(matchingClauses, False)
        lvSearchResults.Items.AddRange(items.ToArray())

        SetSubItemIcons(lvSearchResults)

        ' The sort manager is set up only after the rows are added, and before EndUpdate repaints.
        CreateSortManager(lvSearchResults, True)

        lvSearchResults.EndUpdate()
    End Sub

    Private Sub ShowNoResultsPage()
        ' Both placeholders are replaced in the resource text before it is loaded into the
        ' browser, which is then shown over the other views.
        Dim strNoResultsText As String = My.Resources.NoSearchResults.Replace("#SearchTerm#", txtSearch.Text)
        strNoResultsText = strNoResultsText.Replace("#RESOURCE_PATH#", GeneralUtils.FileResources.ResourcePath)

        browser.DocumentText = strNoResultsText

        browser.Visible = True
    End Sub

    Private Async Function Search(Optional ByVal ctx As CancellationToken = Nothing) As Task(Of List(Of Entity))
        'search for clauses in these headings
        Dim lstHeadings As List(Of String) = New List(Of String)
        ' A copy of the heading list is made so that adding the prelims heading below never
        ' changes the shared field.
        lstHeadings.AddRange(m_strHeadings)

        'add prelims headings
        If Settings.PrelimsSettings.ProjectNavigatorHeadings OrElse Settings.DisplaySettings.DefaultViewType = Settings.RelimsSettings.vwRelimsOnlyView Then
            ' The prelims heading is searched too when the prelims setting asks for it, or when
            ' the default view equals the prelims-only view value.
            lstHeadings.Add(m_enumPrelimsTitle.ToString)
        End If

        ''search for clauses which match the entered criteria, and that have a given
        'parent classification in the entered headings
        Dim objClauseIndex As Dictionary(Of Guid, Entity)

        Await Task.Run(Function()
                           ' The match runs on the thread pool, and a Nothing search text is sent
                           ' as an empty string, limited to the collected headings.
                           objClauseIndex = m_objUserSpecification.FindMatches(If(txtSearch.Text IsNot Nothing, txtSearch.Text, ""), False, True, False, False, True, lstHeadings, ctx)

                           If ctx.IsCancellationRequested Then
                               Return Nothing
                           End If

                           ' group all the matching entities by their first occurrence in the tree.
                           ' this creates a list of unique matches, tho entities may occur in the tree multiple times using applications
                           Return objClauseIndex.Select(Function(entry) entry.Value.GetFirstParentClause())
                       End Function, ctx)

        ' The result holds the dictionary's values, keyed by Guid, so each matching entity appears
        ' once.
        Return objClauseIndex.Values.ToList
    End Function

    ''' <summary>
    ''' Section headings that a match's parent classification must fall under.
    ''' </summary>
    Dim m_strHeadings As String() = {"System outline", "System performance", "Products", "Custom made products", "Execution", "System completion", "System facility management"}
    Dim m_bViewJustChanged As Boolean = False

    ''' <summary>
    ''' Systems are tagged against the passed parent (Nothing from the list view), prelims against
    ''' the parent of their primary classification item, and all other entities against their first
    ''' parent clause.
    ''' </summary>
    Private Function CreateNodeTagOnType(clause As Entity, Optional parentNode As LocalNodeTag = Nothing) As LocalNodeTag
        Dim localNode As LocalNodeTag

        Select Case clause.Type
            Case Entity.enumEntityType.SYSTEM
                localNode = LocalNodeTag.CreateSystemEntityTag(parentNode, clause)
            Case Entity.enumEntityType.PRELIM_CLAUSE
                localNode = LocalNodeTag.CreatePrelimTag(clause.PrimaryClassificationItem.ParentClassificationItem, clause)
            Case Else
                localNode = LocalNodeTag.CreateClauseTag(clause.GetFirstParentClause, clause)
        End Select

        Return localNode
    End Function

    Private Function CreateListViewForClauses(Of T As Entity)(clauses As List(Of T), filterExcluded As Boolean) As List(Of ListViewItem)
        ' True when the user may not see notifications; it is worked out once per call and not
        ' once per row, as is the checkout list.
        Dim isValidateSurpressed As Boolean = ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(True) = False
        Dim entCheckouts = m_objUserSpecification.MultiplayerManager.GetItems().Where(Function(x) x.ActionType = SelmeLia.CheckoutAction.CheckedOut).ToList()

        ' Drops headings (a Nothing IsHeading counts as not a heading), drops addenda without an
        ' addendum licence, and drops excluded entities only when filterExcluded is set.
        Return clauses.Where(Function(clause) (filterExcluded = False OrElse clause.Status <> Entity.EntityStatus.Excluded) AndAlso Not clause.IsHeading.GetValueOrDefault() _
                                AndAlso (Not clause.IsAddendum OrElse EntitlementValidation.HasAddendumLicence(m_objLicenceInfo))) _
                                .Select(Function(clause) CreateClauseListViewItem(isValidateSurpressed, entCheckouts, clause)) _
                                .ToList()
    End Function

    Private Function CreateClauseListViewItem(isValidateSurpressed As Boolean, entCheckouts As List(Of ICheckoutItem), clause As Entity) As ListViewItem
            Dim localNodeTag As LocalNodeTag = CreateNodeTagOnType(clause, Nothing)
            ' Example: a prelim under a clause classification, with an office master ID and
            ' outstanding validate actions, goes "PM-CC", then "PM-CC-c", then "PM-CC-c-OM", then
            ' "PM-CC-c-OM-update".
            Dim imageKey As String = GetImageKey(clause)

            AppendProjectManagementStates(clause, imageKey)
            AppendOfficeMasterIcon(clause, imageKey)
            AppendValidateIcon(isValidateSurpressed, localNodeTag.ValidateActionsOutstanding, imageKey)

            ' Name holds the entity ID, so the row can be found by key in the item collection.
            Dim listViewItem As New ListViewItem(clause.Title) With {.Name = clause.EntityID.ToString, .Tag = localNodeTag, .ImageKey = imageKey}

            'Add number followed by source abbreviation.
            If Not String.IsNullOrEmpty(clause.DisplaySuffix) Then
                ' The sub-items must stay in this order (suffix, two notation levels, modified
                ' date, source, checkout) to line up with the list's columns.
                listViewItem.SubItems.Add(clause.DisplaySuffix)
            Else
                listViewItem.SubItems.Add("-")
            End If

            listViewItem.SubItems.Add(clause.PrimaryClassificationItem.CAWSNotation(4))

            listViewItem.SubItems.Add(clause.PrimaryClassificationItem.CAWSNotation(3))

            'add modified date if entity has been modified
            If clause.LastModifiedDate IsNot Nothing AndAlso clause.CreatedDate IsNot Nothing AndAlso clause.LastModifiedDate > clause.CreatedDate Then
                listViewItem.SubItems.Add(clause.LastModifiedDate.ToString)
            Else
                listViewItem.SubItems.Add("-")
            End If

            listViewItem.SubItems.Add(GetSourceImageKey(clause))

            listViewItem.SubItems.Add(GetCheckOutInfo(clause, entCheckouts))

            ' Entities outside the licensed service level are greyed out, but not while
            ' publishing.
            If m_boolIsPublishing = False Then
                AddServiceLevelStyling(localNodeTag, listViewItem)
            End If

            Return listViewItem
    End Function

    Private Sub AppendProjectManagementStates(clause As Entity, ByRef imageKey As String)
        ' A Nothing IsHeading is treated as false, so the prelim test is still reached.
        If clause.IsHeading Then
            imageKey &= "-h"
        ElseIf clause.Type = Entity.enumEntityType.PRELIM_CLAUSE Then
            imageKey &= "-c"
        End If
    End Sub

    Private Function GetSourceImageKey(clause As Entity) As String
        Dim strSource As String

        ' The checks run in order, so office master wins over user-created, which wins over a plus
        ' ID.
        If clause.IsOfficeMaster Then
            strSource = "OM"
        ElseIf clause.IsUserClause Then
            strSource = "user-created"
        ElseIf Not String.IsNullOrEmpty(clause.QUAVOVEXPlusID) Then
            strSource = "quavovex-plus"
        Else
            strSource = "quavovex-resources"
        End If

        Return strSource
    End Function

    Private Sub AppendOfficeMasterIcon(clause As Entity, ByRef imageKey As String)
        ' A Nothing or empty Guid means there is no office master link, so no suffix is added.
        If clause.OfficeMasterID IsNot Nothing AndAlso Not Guid.Empty.Equals(clause.OfficeMasterID) Then
            imageKey &= "-OM"
        End If
    End Sub

    Private Sub AddServiceLevelStyling(localNodeTag As LocalNodeTag, ByRef listViewItem As ListViewItem)
        If ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, localNodeTag.ServiceLevel, True) = False Then
            listViewItem.ForeColor = Color.Gray
        End If
    End Sub

    Private Sub AppendValidateIcon(isValidateSurpressed As Boolean, hasOutstandingActions As Boolean, ByRef imageKey As String)
        ' Suppression always wins: with it set, outstanding actions add no suffix.
        If isValidateSurpressed = False AndAlso hasOutstandingActions Then
            imageKey &= "-update"
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for types that are not listed; the suffix helpers then build on an empty
    ''' string, which can give a key such as "-c".
    ''' </summary>
    Public Function GetImageKey(clause As Entity) As String
        Select Case clause.Type
            Case Entity.enumEntityType.SYSTEM
                Return "system"
            Case Entity.enumEntityType.PERFORMANCE_REQUIREMENT
                Return "performance"
            Case Entity.enumEntityType.STANDARD_PRODUCT_ASSEMBLY
                Return "product"
            Case Entity.enumEntityType.CUSTOM_CLAUSE
                Return "CustomMade"
            Case Entity.enumEntityType.EXECUTION_REQUIREMENT
                Return "execution"
            Case Entity.enumEntityType.SYSTEM_COMPLETION
                Return "completion"
            Case Entity.enumEntityType.SYSTEM_FACILITIES_MANAGEMENT
                Return "fm"
            Case Entity.enumEntityType.PRELIM_CLAUSE
                ' A prelim's key depends on the type of its primary classification item's parent;
                ' clause classifications and sections give different icons.
                Select Case clause.PrimaryClassificationItem.ParentClassificationItem.Type
                    Case ClassificationItem.ClassificationItemType.CLAUSE_CLASSIFICATION
                        Return "PM-CC"
                    Case ClassificationItem.ClassificationItemType.CLAUSE_SECTION, ClassificationItem.ClassificationItemType.PRELIM_SECTION
                        Return "PM-CS"
                End Select
        End Select
        Return Nothing
    End Function
End Class
