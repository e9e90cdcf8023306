' Opens a specification into the project navigator, closes it again, and reports the current
' selection to the editor toolbar. The open methods store the specification in
' m_objUserSpecification before building the tree view or list view. The NavigatorMode property
' writes _currentMode and updates the toolbar buttons to match. Each Selected* property then reads
' _currentMode to decide whether the tree or the list answers. CloseSpecification clears the views
' and the stored specification, then resets the mode to the configured default view.
Imports NorleZo
Imports DorvaBex
Imports DorvaBex.Utilities
Imports ElteNex.UI
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXSpecificationUtil

Imports System.ComponentModel
Imports LorneRen
Imports DevComponents.DotNetBar
Imports System.Xml.XPath
Imports QUAVOVEXLogging
Imports ElteNex.Reporting
Imports SelmeLia.QUAVOVEXUpdate

Imports QUAVOVEXSpecificationAccountManager


''' <summary>
''' Summary description for ProjectNavigator.
''' </summary>
Partial Public Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl
    Implements Global.ElteNex.UI.IEditorToolbar

#Region " Specification Open/Close "

    ''' <summary>
    ''' Stores the specification and licence, enables search, then builds one or both views. The
    ''' view mode commands are enabled only at the end, once a view exists.
    ''' </summary>
    Public Sub OpenSpecification(ByVal spec As DorvaBex.Specification, ByVal licence As LicenceInfo)
        m_objUserSpecification = spec
        m_objLicenceInfo = licence

        Label1.Visible = True
        txtSearch.Enabled = True

        Me.Refresh()
        ' A forced ListViewOnly mode wins over the user's default view type. The tree and list
        ' defaults are tested next.
        If ProjectNavigatorModes.ListViewOnly = Me.NavigatorMode Then
            InitialiseListView()
            lvwSystems.Visible = True
        ElseIf ElteNex.Settings.DisplaySettings.DefaultViewType = ProjectNavigatorModes.TreeView Then
            InitialiseProjectTreeView(False)
            tvSpec.Visible = True
        ElseIf ProjectNavigatorModes.ListView = ElteNex.Settings.DisplaySettings.DefaultViewType Then
            InitialiseListView()
            lvwSystems.Visible = True
        Else
            ' Any other default view type builds both views but shows only the tree, so the list
            ' is already built if the user switches to it.
            InitialiseProjectTreeView(False)
            InitialiseListView()
            tvSpec.Visible = True
        End If

        pnlProgress.Visible = False
        ProjectViewModeTreeViewCommand.Enabled = True
        ProjectViewModeListViewCommand.Enabled = True
    End Sub

    'Used by the publish form
    Public Sub OpenSpecificationListViewOnly(ByVal objUserSpec As Specification, ByVal bShowCheckBoxes As Boolean, Optional ByVal arrangeByWorksection As Boolean = False)

        ' Marks the control as publishing and hides PanelEx1. The tree view and its commands are
        ' never built or enabled on this path.
        m_objUserSpecification = objUserSpec
        m_boolIsPublishing = True

        PanelEx1.Visible = False

        lvwSystems.CheckBoxes = bShowCheckBoxes

        txtSearch.Enabled = True

        ' Setting the mode before the list is built runs the NavigatorMode setter first, which
        ' hides the tree expand and collapse buttons and checks the list command.
        Me.NavigatorMode = ProjectNavigatorModes.ListViewOnly
        If arrangeByWorksection = False Then
            InitialiseListView()
        Else
            InitialiseListViewByWorkSection()
        End If

        pnlProgress.Visible = False
        tvSpec.Visible = False
        lvwSystems.Visible = True

    End Sub

    ''' <summary>
    ''' Schedule-arranged version of the list-only open for publishing. Unlike the other open
    ''' methods, it leaves txtSearch in whatever enabled state it already had.
    ''' </summary>
    Public Sub OpenSpecificationScheduleListViewOnly(ByVal objUserSpec As Specification, ByVal bShowCheckBoxes As Boolean)

        m_objUserSpecification = objUserSpec
        m_boolIsPublishing = True

        PanelEx1.Visible = False

        lvwSystems.CheckBoxes = bShowCheckBoxes

        Me.NavigatorMode = ProjectNavigatorModes.ListViewOnly
        InitialiseListViewBySchedule()
        lvwSystems.Visible = True

        pnlProgress.Visible = False
        tvSpec.Visible = False

    End Sub


    ''' <summary>
    ''' The setter is the only place shown that ties _currentMode to toolbar state. Each mode sets
    ''' the visibility of the expand and collapse buttons, which view command is checked, and which
    ''' availability routine runs. A mode not listed in the Select changes only _currentMode.
    ''' </summary>
    Private Property NavigatorMode() As ProjectNavigatorModes
        Get
            Return _currentMode
        End Get
        Set(ByVal value As ProjectNavigatorModes)
            _currentMode = value
            Select Case _currentMode
                Case ProjectNavigatorModes.TreeView

                    biProjectRefresh.Visible = True
                    biProjectNavigatorExpandAllNodes.Visible = True
                    biProjectNavigatorExpandThisNode.Visible = True
                    biProjectNavigatorCollapseAllNodes.Visible = True
                    biProjectNavigatorCollapseThisNode.Visible = True
                    ProjectViewModeListViewCommand.Checked = False
                    ProjectViewModeTreeViewCommand.Checked = True

                    Me.TreeViewUpdateCommandAvilability()
                Case ProjectNavigatorModes.ListView, _
                     ProjectNavigatorModes.ListViewOnly

                    biProjectRefresh.Visible = True
                    biProjectNavigatorExpandAllNodes.Visible = False
                    biProjectNavigatorExpandThisNode.Visible = False
                    biProjectNavigatorCollapseAllNodes.Visible = False
                    biProjectNavigatorCollapseThisNode.Visible = False

                    ProjectViewModeTreeViewCommand.Checked = False
                    ProjectViewModeListViewCommand.Checked = True

                    Me.ListViewUpdateCommandAvilability()

                ' Search results belong to neither view, so both view mode commands are unchecked,
                ' but list-style command availability is still used.
                Case ProjectNavigatorModes.SearchResults

                    biProjectRefresh.Visible = True
                    biProjectNavigatorExpandAllNodes.Visible = False
                    biProjectNavigatorExpandThisNode.Visible = False
                    biProjectNavigatorCollapseAllNodes.Visible = False
                    biProjectNavigatorCollapseThisNode.Visible = False

                    ProjectViewModeTreeViewCommand.Checked = False
                    ProjectViewModeListViewCommand.Checked = False


                    Me.ListViewUpdateCommandAvilability()
            End Select


        End Set
    End Property

    ''' <summary>
    ''' Clears all three views and the stored specification before command availability is
    ''' recomputed, so that step sees no open specification.
    ''' </summary>
    Public Sub CloseSpecification()

        tvSpec.Nodes.Clear()
        lvwSystems.Items.Clear()
        lvSearchResults.Items.Clear()
        m_objUserSpecification = Nothing

        Me.txtSearch.Enabled = False
        Me.browser.Visible = False
        txtSearch.Clear()

        If _currentMode = ProjectNavigatorModes.TreeView Then
            Me.TreeViewUpdateCommandAvilability()
        Else
            Me.ListViewUpdateCommandAvilability()
        End If

        tvSpec.Visible = False
        lvwSystems.Visible = False
        lvSearchResults.Visible = False

        Label1.Visible = False
        pnlProgress.Visible = True

        ProjectViewModeTreeViewCommand.Enabled = False
        ProjectViewModeListViewCommand.Enabled = False

        ' Resetting the mode through the property, rather than the field, puts the toolbar buttons
        ' back to match the default view for the next open.
        Me.NavigatorMode = CType(ElteNex.Settings.DisplaySettings.DefaultViewType, ProjectNavigatorModes)

    End Sub

#End Region


    ''' <summary>
    ''' ListViewOnly and SearchResults both read the list selection. Any other mode yields Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedSystem() As SystemEntity Implements IEditorToolbar.SelectedSystem
        Get
            Select Case _currentMode

                Case ProjectNavigatorModes.TreeView
                    Return TreeViewSelectedSystem
                Case ProjectNavigatorModes.ListView, _
                     ProjectNavigatorModes.ListViewOnly, _
                     ProjectNavigatorModes.SearchResults
                    Return ListViewSelectedSystem

                Case Else
                    Return Nothing
            End Select
        End Get

    End Property

    ''' <summary>
    ''' In the list modes, the selected system itself is returned as the clause. Only tree mode has
    ''' a separate clause selection.
    ''' </summary>
    Public ReadOnly Property SelectedClause() As Entity Implements IEditorToolbar.SelectedClause

        Get
            Select Case _currentMode

                Case ProjectNavigatorModes.TreeView
                    Return TreeViewSelectedClause
                Case ProjectNavigatorModes.ListView, _
                     ProjectNavigatorModes.ListViewOnly, _
                     ProjectNavigatorModes.SearchResults
                    Return ListViewSelectedSystem
            End Select
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Only tree mode can supply a schedule. The list modes and SearchResults all return Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedSchedule() As Schedule Implements IEditorToolbar.SelectedSchedule

        Get
            Select Case _currentMode

                Case ProjectNavigatorModes.TreeView
                    Return TreeViewSelectedSchedule
                Case ProjectNavigatorModes.ListView, _
                     ProjectNavigatorModes.ListViewOnly
                    Return Nothing
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' ListViewOnly is not listed here, so the list-only publishing views always report no work
    ''' section. ListView and SearchResults do read the list's work section.
    ''' </summary>
    Public ReadOnly Property SelectedWorkSection() As ClassificationItem Implements IEditorToolbar.SelectedWorkSection

        Get
            Select Case _currentMode

                Case ProjectNavigatorModes.TreeView
                    Return TreeViewSelectedWorkSection
                Case ProjectNavigatorModes.ListView,
                     ProjectNavigatorModes.SearchResults
                    Return ListViewSelectedWorkSection

            End Select

            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Only tree mode reports a classification item. Every other mode returns Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedClassificationItem() As ClassificationItem Implements IEditorToolbar.SelectedClassificationItem

        Get
            Select Case _currentMode

                Case ProjectNavigatorModes.TreeView
                    Return TreeViewSelectedClassificationItem
            End Select
            Return Nothing
        End Get

    End Property

End Class
