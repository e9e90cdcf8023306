' This partial class drives a navigator control that shows classification content in either a tree
' (tvQUAVOVEX) or a list (lvwSystems). It sets up the views for normal or CAWS-browser mode based
' on the licence, and binds DotNetBar Command objects to pane buttons and ribbon entries. Each
' command handler turns the current selection into events the host form handles: add to spec, add
' section, add to office master, remove, open for edit, add to another job. _currentNavigationMode
' decides which view a handler reads its selection from. HookUpCommands must run during
' initialisation because every command is created disabled and later enabled by
' UpdateCommandAvilability.
Imports System.ComponentModel
Imports ElteNex
Imports DorvaBex
Imports DorvaBex.Entity
Imports FenneTro.Services
Imports QUAVOVEXSpecificationUtil
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar


Partial Public Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Both views are docked to fill the same area, and the list view starts hidden, so the tree is
    ''' what shows first. This matches the TreeView navigation mode set below. The clause and
    ''' library filters are updated last, after the search and CAWS services exist.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        lvwSystems.Visible = False
        lvwSystems.Dock = DockStyle.Fill

        tvQUAVOVEX.Dock = DockStyle.Fill

        ' Lets script in the page loaded into SearchCountBrowser call this control's public
        ' members through window.external.
        Me.SearchCountBrowser.ObjectForScripting = Me

        Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView

        Me._quavovexSearchService = New QuavovexSearchService()
        _quavovexCawsServiceProvider = New QuavovexCawsServiceProvider()

        ' The tree and the list share one image list, so a node and its matching list item show
        ' the same icon index.
        tvQUAVOVEX.ImageList = QUAVOVEXImageList.ImageList
        tvQUAVOVEX.ImageList.ColorDepth = ColorDepth.Depth32Bit

        lvwSystems.SmallImageList = QUAVOVEXImageList.ImageList

        Me.UpdateClauseFilters()
        Me.UpdateLibraryFilters()

    End Sub

    ''' <summary>
    ''' Sets up normal browsing. A read-only licence empties the tree and disables the whole control
    ''' instead of loading groups. HookUpCommands runs in both branches, so the command objects
    ''' exist even while the control is disabled.
    ''' </summary>
    Public Sub InitialiseControl(ByVal objLicenceInfo As NorleZo.LicenceInfo)
        _browserMode = enumMode.Normal

        Me._licenceInfo = objLicenceInfo

        If Not _licenceInfo.ReadOnlyMode Then
            Me.Enabled = True

            LoadQUAVOVEXGroupList(False)

        Else
            tvQUAVOVEX.Nodes.Clear()
            Me.Enabled = False
        End If
        HookUpCommands()
    End Sub

    ''' <summary>
    ''' Does the same reload as InitialiseControl but leaves _browserMode as it is, so a control
    ''' already in CAWS-browser mode stays in that mode. Each call builds a fresh set of Command
    ''' objects and rebinds the buttons to them.
    ''' </summary>
    Public Sub LibrariesChanged(ByVal objLicenceInfo As NorleZo.LicenceInfo)
        Me._licenceInfo = objLicenceInfo

        If Not _licenceInfo.ReadOnlyMode Then
            Me.Enabled = True

            LoadQUAVOVEXGroupList(False)

        Else
            tvQUAVOVEX.Nodes.Clear()
            Me.Enabled = False
        End If
        HookUpCommands()
    End Sub

    ''' <summary>
    ''' Wraps the single clause type in a one-element array and passes no specification. With no
    ''' specification, the group list loads with False.
    ''' </summary>
    Public Sub InitialiseControlCAWSBrowser(ByVal objCawsBrowserClauseType As enumEntityType, ByVal objClauseTypeBitMask As ElteNex.Enums.modEnum.ClauseTypesWithinClassificationItem, ByVal objLicenceInfo As NorleZo.LicenceInfo)
        InitialiseControlCAWSBrowser(New enumEntityType() {objCawsBrowserClauseType}, objClauseTypeBitMask, objLicenceInfo, Nothing)
    End Sub

    ''' <summary>
    ''' Puts the control into CAWS-browser mode. The search filter bar is hidden so the search box
    ''' can fill the row, and the permitted clause types are kept in m_objCawsBrowserClauseType.
    ''' When a specification is supplied, LoadQUAVOVEXGroupList receives True, and the specification
    ''' is kept for RefreshTreeView.
    ''' </summary>
    Public Sub InitialiseControlCAWSBrowser(ByVal objCawsBrowserClauseType() As enumEntityType, ByVal objClauseTypeBitMask As ElteNex.Enums.modEnum.ClauseTypesWithinClassificationItem, ByVal objLicenceInfo As NorleZo.LicenceInfo, ByVal objSpecification As Specification)
        Me._browserMode = enumMode.CAWSBrowser

        Me.barSearchFilters.Visible = False
        Me.txtSearch.Dock = DockStyle.Fill
        m_objCawsBrowserClauseType = objCawsBrowserClauseType

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        Me._licenceInfo = objLicenceInfo
        Me._specification = objSpecification

        lvwSystems.Visible = False

        tvQUAVOVEX.Visible = True
        tvQUAVOVEX.BackgroundStyle.Class = "TreeBorderKey"

        LoadQUAVOVEXGroupList(objSpecification IsNot Nothing)

        HookUpCommands()

        ' When an office master is being edited, the second list view group is relabelled, but
        ' only if it still has the job header.
        If (_specification IsNot Nothing AndAlso _specification.IsOfficeMasterEditor AndAlso _
            lvwSystems.Groups(1) IsNot Nothing AndAlso lvwSystems.Groups(1).Header = "In job") Then
            lvwSystems.Groups(1).Header = "This Office Master"
        End If
        Me.txtSearch.WatermarkText = "Search classification, or select"
        txtSearch.ButtonCustom.Visible = True
        txtSearch.ButtonCustom2.Visible = False
    End Sub

    ''' <summary>
    ''' Hidden from designer serialisation so the flag is not written into form designer code. The
    ''' setter refreshes command availability because the spec-related commands depend on it.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SpecOpen() As Boolean
        Set(ByVal value As Boolean)
            _isSpecOpen = value

            UpdateCommandAvilability()
        End Set
        Get
            Return _isSpecOpen
        End Get
    End Property

    ''' <summary>
    ''' Tree children load lazily. A node whose only child is the "Loading..." placeholder gets its
    ''' real children on first expand. Later expands reapply the view filter to the existing
    ''' children. In CAWS-browser mode, nodes whose path contains "This job" or "This Office Master"
    ''' are left unfiltered.
    ''' </summary>
    Private Sub tvQUAVOVEX_AfterExpand(ByVal sender As Object, ByVal e As AdvTreeNodeEventArgs) Handles tvQUAVOVEX.AfterExpand
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = "Loading..." Then
            tvQUAVOVEX.Cursor = Cursors.Arrow
            LoadQuavovexChildNodes(e.Node)
        Else
            If Not (_browserMode = enumMode.CAWSBrowser AndAlso e.Node.FullPath.Contains("This job")) AndAlso
              Not (_browserMode = enumMode.CAWSBrowser AndAlso e.Node.FullPath.Contains("This Office Master")) Then
                ApplyViewFilterRecursive(e.Node.Nodes)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Command availability is refreshed before ItemSelected is raised, so handlers of that event
    ''' already see the buttons updated. The node's Tag is passed as-is and may be Nothing.
    ''' </summary>
    Private Sub tvQUAVOVEX_AfterSelect(ByVal sender As Object, ByVal e As AdvTreeNodeEventArgs) Handles tvQUAVOVEX.AfterNodeSelect
        If e.Node IsNot Nothing Then
            Me.UpdateCommandAvilability()
            RaiseEvent ItemSelected(sender, e.Node.Tag)

        End If
    End Sub

    ''' <summary>
    ''' Sets the tooltip from the node under the mouse, with the bold tags stripped from its text.
    ''' In frmPickClause, a disabled node gets an explanation instead. Untagged nodes and empty
    ''' space clear the tooltip.
    ''' </summary>
    Private Sub tvQUAVOVEX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvQUAVOVEX.MouseMove

        Dim objNode As DevComponents.AdvTree.Node = tvQUAVOVEX.GetNodeAt(e.X, e.Y)
        If objNode IsNot Nothing AndAlso objNode.Tag IsNot Nothing Then

            Dim strToolTip As String = objNode.Text.Replace("<b>", String.Empty).Replace("</b>", String.Empty)

            If Not objNode.Enabled AndAlso (Me.ParentForm.Name = "frmPickClause") Then

                strToolTip = "This is the current clause. You can only cross-reference to other clauses."

            End If

            ' Stops when the tooltip already holds either the raw or the stripped text, so moving
            ' within one node does not reset the tooltip on every mouse move.
            If objNode.Text = ttToolTip.GetToolTip(tvQUAVOVEX) OrElse strToolTip = ttToolTip.GetToolTip(tvQUAVOVEX) Then
                Exit Sub
            End If

            ttToolTip.SetToolTip(tvQUAVOVEX, strToolTip)
        Else
            ttToolTip.SetToolTip(tvQUAVOVEX, "")
        End If

    End Sub

    ''' <summary>
    ''' Creates each Command, binds it to its pane button where there is one, starts it disabled and
    ''' attaches its Executed handler. Ribbon commands share handlers with the pane commands, so
    ''' both paths behave the same. Because this runs on every initialise, the buttons always point
    ''' at the newest Command objects.
    ''' </summary>
    Private Sub HookUpCommands()

        ' Extensible pane Expand Current Node
        Me.QUAVOVEXNavigatorExpandCurrentNodeCommand = New Command
        biQUAVOVEXNavigatorExpandThisNode.Command = Me.QUAVOVEXNavigatorExpandCurrentNodeCommand
        Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorExpandCurrentNodeCommand.Executed, AddressOf QUAVOVEXNavigatorExpandCurrentNode

        ' Extensible pane Expand All Nodes
        Me.QUAVOVEXNavigatorExpandAllNodesCommand = New Command
        biQUAVOVEXNavigatorExpandAllNodes.Command = Me.QUAVOVEXNavigatorExpandAllNodesCommand
        Me.QUAVOVEXNavigatorExpandAllNodesCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorExpandAllNodesCommand.Executed, AddressOf QUAVOVEXNavigatorExpandAllNodes

        Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand = New Command
        biQUAVOVEXNavigatorCollapseThisNode.Command = Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand
        Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorCollapseCurrentNodeCommand.Executed, AddressOf QUAVOVEXNavigatorCollapseCurrentNode

        ' Extensible pane Collapse All Notes
        Me.QUAVOVEXNavigatorCollapseAllNodesCommand = New Command
        biQUAVOVEXNavigatorCollapseAllNodes.Command = Me.QUAVOVEXNavigatorCollapseAllNodesCommand
        Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorCollapseAllNodesCommand.Executed, AddressOf QUAVOVEXNavigatorCollapseAllNodes


        ' Extensible pane Add Single Clause To Spec
        Me.QUAVOVEXNavigatorAddToSpecCommand = New Command
        biQUAVOVEXNavigatorAddSystem.Command = Me.QUAVOVEXNavigatorAddToSpecCommand
        Me.QUAVOVEXNavigatorAddToSpecCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorAddToSpecCommand.Executed, AddressOf QUAVOVEXNavigatorAddToSpec

        ' Extensible pane Add Single Clause To Office Master
        Me.QUAVOVEXNavigatorAddToOfficeMasterCommand = New Command
        biQUAVOVEXNavigatorAddOfficeMaster.Command = Me.QUAVOVEXNavigatorAddToOfficeMasterCommand
        Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorAddToOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorAddToOfficeMaster

        ' Extensible pane Remove Office Master
        Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand = New Command
        biQUAVOVEXNavigatorRemoveOfficeMaster.Command = Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand
        Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorRemoveOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorRemoveOfficeMaster

        ' Extensible pane Open Office Master For Edit
        Me.QUAVOVEXNavigatorOpenOfficeMasterCommand = New Command
        biQUAVOVEXNavigatorOpenOfficeMaster.Command = Me.QUAVOVEXNavigatorOpenOfficeMasterCommand
        Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorOpenOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorOpenOfficeMaster


        ' Extensible pane Add Single Clause To Other Job
        Me.QUAVOVEXNavigatorAddToJobWithCommand = New Command
        biQUAVOVEXNavigatorAddToJobWith.Command = Me.QUAVOVEXNavigatorAddToJobWithCommand
        Me.QUAVOVEXNavigatorAddToJobWithCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorAddToJobWithCommand.Executed, AddressOf QUAVOVEXNavigatorAddToJobWith

        ' Extensible pane Add Section To Spec
        Me.QUAVOVEXNavigatorAddSectionToSpecCommand = New Command
        biQUAVOVEXNavigatorAddSection.Command = Me.QUAVOVEXNavigatorAddSectionToSpecCommand
        Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Enabled = False
        AddHandler Me.QUAVOVEXNavigatorAddSectionToSpecCommand.Executed, AddressOf QUAVOVEXNavigatorAddSectionToSpec


        ' Ribbon Add Single Clause To Spec
        Me.RibbonAddToSpecCommand = New Command
        Me.RibbonAddToSpecCommand.Name = "RibbonAddToSpecCommand"
        Me.RibbonAddToSpecCommand.Enabled = False
        AddHandler Me.RibbonAddToSpecCommand.Executed, AddressOf QUAVOVEXNavigatorAddToSpec

        ' Ribbon - Add Section To Spec
        Me.RibbonAddSectionToSpecCommand = New Command
        Me.RibbonAddSectionToSpecCommand.Name = "RibbonAddSectionToSpecCommand"
        Me.RibbonAddSectionToSpecCommand.Enabled = False
        AddHandler Me.RibbonAddSectionToSpecCommand.Executed, AddressOf QUAVOVEXNavigatorAddSectionToSpec

        ' Ribbon - Add Single Clause To Office Master
        Me.RibbonAddToOfficeMasterCommand = New Command
        Me.RibbonAddToOfficeMasterCommand.Enabled = False
        AddHandler Me.RibbonAddToOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorAddToOfficeMaster

        ' Ribbon - Add Single Clause To Office Master
        Me.RibbonDuplicateOfficeMasterCommand = New Command
        Me.RibbonDuplicateOfficeMasterCommand.Enabled = False
        AddHandler Me.RibbonDuplicateOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorAddToOfficeMaster

        ' Ribbon - Remove Office Master
        Me.RibbonRemoveOfficeMasterCommand = New Command
        Me.RibbonRemoveOfficeMasterCommand.Enabled = False
        AddHandler Me.RibbonRemoveOfficeMasterCommand.Executed, AddressOf QUAVOVEXNavigatorRemoveOfficeMaster

        ' Ribbon - Add Single Clause To Other Job
        Me.RibbonAddToJobWithCommand = New Command
        Me.RibbonAddToJobWithCommand.Name = "RibbonAddToJobWithCommand"
        Me.RibbonAddToJobWithCommand.Enabled = False
        AddHandler Me.RibbonAddToJobWithCommand.Executed, AddressOf QUAVOVEXNavigatorAddToJobWith

    End Sub


    ''' <summary>
    ''' Collects tags from whichever view is active; untagged nodes and items are skipped. Each tag
    ''' is cloned, and the clones are sent in one AddClauseToOfficeMaster event.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorAddToOfficeMaster(ByVal sender As Object, ByVal e As EventArgs)
        Dim lstQUAVOVEXNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)
        Dim nodeTag As QUAVOVEXNavigatorNodeTag = Nothing

        If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
            For Each objNode As Node In Me.tvQUAVOVEX.SelectedNodes
                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next
        ElseIf Me._currentNavigationMode = QUAVOVEXNavigatorModes.ListView Then
            For Each objItem As ListViewItem In Me.lvwSystems.SelectedItems
                nodeTag = TryCast(objItem.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next

        End If

        ' This code creates a copy of the QUAVOVEXNavigatorNodeTag class in case we ever change it to a struct...
        ' Just warping up tag like this without a copy fails if there is more than one item in the spec added from
        ' this Navigator tag. 

        Dim clonedNavigatorNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)

        For Each navigatorNodeTag As QUAVOVEXNavigatorNodeTag In lstQUAVOVEXNodeTags

            ' Editing the clone below leaves the tag on the tree node or list item unchanged.
            Dim newTag As QUAVOVEXNavigatorNodeTag = CType(navigatorNodeTag.Clone, QUAVOVEXNavigatorNodeTag)


            ' Groups "00" and "05" need the user to enter a contract code, title and clause
            ' number. The last constructor argument is True only for "05". Example: group "00",
            ' subgroup "10", work section "20" and clause number 150 give ClauseGuidanceID
            ' "00_10_20_150".
            If newTag.Group.Equals("00") OrElse newTag.Group.Equals("05") Then

                Dim frmQUAVOVEXAddOMPMClauseToSpec As frmNewOMPMClause = New frmNewOMPMClause(Nothing, Entity.enumEntityType.clsCAWSClause, newTag, _licenceInfo, newTag.Group.Equals("05"))

                If frmQUAVOVEXAddOMPMClauseToSpec.ShowDialog = Windows.Forms.DialogResult.OK Then
                    newTag.ClauseTypes = CInt(frmQUAVOVEXAddOMPMClauseToSpec.ContractCode)
                    newTag.ClauseName = frmQUAVOVEXAddOMPMClauseToSpec.ClauseTitle
                    newTag.OMPMClauseNumber = CInt(frmQUAVOVEXAddOMPMClauseToSpec.ClauseNumber)
                    newTag.ClauseGuidanceID = String.Format("{0}_{1}_{2}_{3}", newTag.Group, newTag.SubGroup, newTag.WorkSection, frmQUAVOVEXAddOMPMClauseToSpec.ClauseNumber)
                Else
                    ' Cancelling the dialog for any one tag abandons the whole operation. No event
                    ' is raised, even for tags already cloned.
                    Exit Sub
                End If
            End If

            clonedNavigatorNodeTags.Add(newTag)
        Next

        ' The check uses the source list, which has the same count as the cloned list whenever the
        ' loop finishes without a cancel.
        If lstQUAVOVEXNodeTags.Count > 0 Then
            RaiseEvent AddClauseToOfficeMaster(Me, clonedNavigatorNodeTags.ToArray)

        End If

    End Sub

    ''' <summary>
    ''' Needs exactly one tagged selection. Untagged items do not count, so none or several tagged
    ''' ones show the message and raise nothing.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorRemoveOfficeMaster(ByVal sender As Object, ByVal e As EventArgs)
        Dim lstQUAVOVEXNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)

        If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
            For Each objNode As Node In Me.tvQUAVOVEX.SelectedNodes
                Dim nodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next
        ElseIf Me._currentNavigationMode = QUAVOVEXNavigatorModes.ListView Then
            For Each objItem As ListViewItem In Me.lvwSystems.SelectedItems
                Dim nodeTag As QUAVOVEXNavigatorNodeTag = TryCast(objItem.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next

        End If

        If lstQUAVOVEXNodeTags.Count = 1 Then
            RaiseEvent RemoveOfficeMaster(Me, lstQUAVOVEXNodeTags.FirstOrDefault())
        Else
            MessageBox.Show("Please select a single office master clause to delete")
        End If
    End Sub


    ''' <summary>
    ''' Resolves a guidance notation to an ID and entity type through the CAWS web service, and
    ''' closes the client before acting. With a spec open, a system with a non-empty ID is
    ''' downloaded and added directly. Anything else goes to the add-to-job path with the notation.
    ''' The service is called even when no spec is open.
    ''' </summary>
    Public Sub AddClauseFromGuidance(ByVal strNotation As String)
        Dim cawsServiceClient As QUAVOVEXOnlineService.CAWSServiceClient = New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)

        Dim entID As Guid = cawsServiceClient.GetNBSIDFromNotation(strNotation)
        Dim enttype As Integer = cawsServiceClient.GetEntType(entID)
        cawsServiceClient.Close()

        If _isSpecOpen Then
            If enttype = enumEntityType.clsCAWSSystem AndAlso Not entID = Guid.Empty Then

                QUAVOVEXNavigatorAddSystemToSpecFromGuidance(entID)
            Else

                QUAVOVEXNavigatorAddToJobWith(Nothing, Nothing, strNotation)
            End If
        Else
            MessageBox.Show("Please open a specification before adding any items.", "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' With an empty notation, as when a command runs it, the tag comes from the first selected
    ''' node or item. With a notation, the selection is ignored and Nothing is sent with it. Unlike
    ''' the other handlers, the tree branch reads SelectedNode, and every mode other than tree reads
    ''' the list view.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorAddToJobWith(ByVal Sender As Object, ByVal e As EventArgs, Optional Notation As String = "")
        Dim nodeTag As QUAVOVEXNavigatorNodeTag = Nothing

        If Notation = "" Then
            If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
                nodeTag = TryCast(Me.tvQUAVOVEX.SelectedNode.Tag, QUAVOVEXNavigatorNodeTag)
            Else
                nodeTag = TryCast(Me.lvwSystems.SelectedItems(0).Tag, QUAVOVEXNavigatorNodeTag)
            End If

        End If
        RaiseEvent SelectAddToJobWithSystems(nodeTag, Notation)

    End Sub

    ''' <summary>
    ''' Raises one OpenOfficeMasterForEdit event for each tagged selection, in selection order. An
    ''' empty selection raises nothing.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorOpenOfficeMaster(ByVal sender As Object, ByVal e As EventArgs)
        Dim lstQUAVOVEXNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)
        Dim nodeTag As QUAVOVEXNavigatorNodeTag = Nothing

        If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
            For Each objNode As Node In Me.tvQUAVOVEX.SelectedNodes
                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next
        ElseIf Me._currentNavigationMode = QUAVOVEXNavigatorModes.ListView Then
            For Each objItem As ListViewItem In Me.lvwSystems.SelectedItems
                nodeTag = TryCast(objItem.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next

        End If

        For Each navigatorNodeTag As QUAVOVEXNavigatorNodeTag In lstQUAVOVEXNodeTags

            ' Raise the event to open the office master for editing.
            RaiseEvent OpenOfficeMasterForEdit(Me, navigatorNodeTag)
        Next

    End Sub



    ''' <summary>
    ''' Gets a licence token, fetches the item's classification info from the clause download
    ''' service, and closes the proxy. It then builds one tag. The tag is sent as a one-element
    ''' array only if HasServiceLevelToAddNode allows it; otherwise the user is told the licence
    ''' does not permit it.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorAddSystemToSpecFromGuidance(ByVal NBSID As Guid)

        Dim strWebServiceToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(Me._licenceInfo)
        Dim proxyClient As QUAVOVEXOnlineService.ClauseDownloadServiceClient = New QUAVOVEXOnlineService.ClauseDownloadServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)

        Dim lstTags As New List(Of QUAVOVEXNavigatorNodeTag)
        Dim navNb As QUAVOVEXNavigatorNodeTag = QUAVOVEXNavigatorNodeTag.CreateEntityTagForEntityClassificationItem(proxyClient.GetClauseClassificationInfoByID(NBSID, strWebServiceToken))
        proxyClient.Close()
        lstTags.Add(navNb)
        Dim arrClauses() As QUAVOVEXNavigatorNodeTag = lstTags.ToArray()

        If HasServiceLevelToAddNode(navNb) Then
            RaiseEvent AddSystemToSpec(Me, arrClauses)
        Else
            MessageBox.Show("Your current license does not permit you to add the this system to your job.")
        End If

    End Sub


    ''' <summary>
    ''' Shared by the pane button and the ribbon command. A benchmark marker is recorded before the
    ''' selection is gathered. All tagged selections go out in one AddSystemToSpec event, and
    ''' nothing is raised when none are tagged.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorAddToSpec(ByVal sender As Object, ByVal e As EventArgs)


        Dim lstQUAVOVEXNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)

        Benchmarker.BenchMark.Create("Specification.Edit.AddToJob", "In Navigator")

        If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
            For Each objNode As Node In Me.tvQUAVOVEX.SelectedNodes
                Dim nodeTag As QUAVOVEXNavigatorNodeTag

                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next
        ElseIf Me._currentNavigationMode = QUAVOVEXNavigatorModes.ListView Then
            For Each objNode As ListViewItem In Me.lvwSystems.SelectedItems
                Dim nodeTag As QUAVOVEXNavigatorNodeTag

                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next

        End If

        If lstQUAVOVEXNodeTags.Count > 0 Then

            ' Raise the event to add a system to the spec.
            RaiseEvent AddSystemToSpec(Me, lstQUAVOVEXNodeTags.ToArray)


        End If


    End Sub

    ''' <summary>
    ''' Gathers tags the same way as adding a clause. All tagged selections go out in one
    ''' AddSectionToSpec event, and nothing is raised when none are tagged.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorAddSectionToSpec(ByVal sender As Object, ByVal e As EventArgs)

        Dim lstQUAVOVEXNodeTags As New List(Of QUAVOVEXNavigatorNodeTag)

        If Me._currentNavigationMode = QUAVOVEXNavigatorModes.TreeView Then
            For Each objNode As Node In Me.tvQUAVOVEX.SelectedNodes
                Dim nodeTag As QUAVOVEXNavigatorNodeTag

                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next
        ElseIf Me._currentNavigationMode = QUAVOVEXNavigatorModes.ListView Then
            For Each objNode As ListViewItem In Me.lvwSystems.SelectedItems
                Dim nodeTag As QUAVOVEXNavigatorNodeTag

                nodeTag = TryCast(objNode.Tag, QUAVOVEXNavigatorNodeTag)

                If nodeTag IsNot Nothing Then
                    lstQUAVOVEXNodeTags.Add(nodeTag)
                End If
            Next

        End If

        If lstQUAVOVEXNodeTags.Count > 0 Then
            ' Raise the event to add selected clause to the spec.
            RaiseEvent AddSectionToSpec(Me, lstQUAVOVEXNodeTags.ToArray)
        End If

    End Sub

    ''' <summary>
    ''' Takes no parameters; VB's relaxed delegate conversion lets AddHandler attach it to Executed.
    ''' Expanding a node that still holds the placeholder fires AfterExpand, which loads its
    ''' children.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorExpandCurrentNode()
        ' Expand the tree node.
        Me.tvQUAVOVEX.SelectedNode.Expand()

        UpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Availability is refreshed afterwards because the expanded state of the tree has changed.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorExpandAllNodes()
        ' Expand the whole tree.
        Me.tvQUAVOVEX.ExpandAll()

        UpdateCommandAvilability()

    End Sub


    ''' <summary>
    ''' Acts on SelectedNode only, not on the whole multi-selection.
    ''' </summary>
    Private Sub QUAVOVEXNavigatorCollapseCurrentNode()
        ' Collapse the tree node.
        Me.tvQUAVOVEX.SelectedNode.Collapse()

        UpdateCommandAvilability()
    End Sub

    Private Sub QUAVOVEXNavigatorCollapseAllNodes()
        ' Collapse the whole tree view.
        Me.tvQUAVOVEX.CollapseAll()

        UpdateCommandAvilability()
    End Sub

    ''' <summary>
    ''' Reloads with the same argument the CAWS initialiser used: True only when a specification has
    ''' been stored.
    ''' </summary>
    Public Sub RefreshTreeView()
        LoadQUAVOVEXGroupList(_specification IsNot Nothing)
    End Sub

End Class
