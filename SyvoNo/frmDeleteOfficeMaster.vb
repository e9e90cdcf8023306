' Shows a confirmation dialog for deleting an Office Master clause and collects the IDs the caller
' should delete. The constructor uses the primary item's parent and child counts to pick one of
' three layouts: a single-item prompt, a read-only list of the parents that block the deletion, or
' a checklist of children fetched from the web service. When OK is clicked, the primary ID and the
' IDs of checked, deletable children go into GuidsToDelete. The caller reads that list after the
' dialog closes with DialogResult OK.
Imports NorleZo
Imports ElteNex
Public Class frmDeleteOfficeMaster
    Dim m_objLicenceInfo As LicenceInfo
    Dim m_primaryOfficeMasterCacheItem As OMCacheItem
    ''' <summary>
    ''' Filled only by btnOK_Click, with the primary clause's ID first and then any checked child
    ''' IDs in tree order.
    ''' </summary>
    Private _GuidsToDelete As List(Of Guid)

    Public Property GuidsToDelete() As List(Of Guid)
        Get
            Return _GuidsToDelete
        End Get

        Set(ByVal value As List(Of Guid))
            _GuidsToDelete = value
        End Set
    End Property

    Public Sub New(primaryOfficeMasterCacheItem As OMCacheItem, ByVal objLicenceInfo As LicenceInfo)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_primaryOfficeMasterCacheItem = primaryOfficeMasterCacheItem
        m_objLicenceInfo = objLicenceInfo

        ' Must exist before btnOK_Click runs, since that handler adds to it directly.
        Me.GuidsToDelete = New List(Of Guid)

        'Set clause information
        If primaryOfficeMasterCacheItem.IsDraft Then
            pbOMState.Image = My.Resources.OM_Draft
        Else
            pbOMState.Image = My.Resources.OM_Published
        End If

        ' The label gets the string built with a maxLength of 80, while the tooltip gets it built
        ' with the default of 0, so the two can differ.
        lblClause.Text = GenerateClauseStringFromCacheItem(primaryOfficeMasterCacheItem, 80)
        clauseTitleTooltip.SetToolTip(lblClause, GenerateClauseStringFromCacheItem(primaryOfficeMasterCacheItem))

        ' Parents take priority: an item with any parent gets the cannot-delete layout even if it
        ' also has children. Only an item with no parents and at least one child reaches the
        ' checklist; for example, HasParents 0 and HasChildren 3 goes to InitForMultiDelete.
        If primaryOfficeMasterCacheItem.HasParents = 0 And primaryOfficeMasterCacheItem.HasChildren = 0 Then
            'Just 1 item to delete. So don't need any child information
            Me.InitForSingleItem()
        Else
            If primaryOfficeMasterCacheItem.HasParents > 0 Then
                Me.InitForCantDelete()
            Else
                Me.InitForMultiDelete()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Joins classification and clause number with a slash, so classification "F10" and number
    ''' "120" give "F10/120". It then passes that text, the title and the tag values (the Guid keys
    ''' are dropped) to GenerateClauseInfoString, with maxLength unchanged.
    ''' </summary>
    Private Function GenerateClauseStringFromCacheItem(cacheItem As OMCacheItem, Optional maxLength As Integer = 0) As String


        'Build classification/clause_Number and title
        Dim ClassificationAndClauseNumber As String = cacheItem.Classification & "/" & cacheItem.Clause_Number
        Dim Title As String = cacheItem.Title

        'For tags, take pairs of guid/values and convert to a list of strings (only includes the values from the pairs)
        Dim TagValuePairs As Dictionary(Of Guid, String) = cacheItem.Tags
        Dim Tags As List(Of String) = TagValuePairs.Select(Function(t) t.Value).ToList


        Return StringOperations.GenerateClauseInfoString(ClassificationAndClauseNumber, _
                                                         Title, Tags, maxLength)

    End Function
    Private Sub InitForSingleItem()

        'Set action type info
        If m_primaryOfficeMasterCacheItem.IsDraft Then

                ' A draft whose QuickTags contain "[Draft]" gets the draft-changes wording. A
                ' draft with no QuickTags, or without that marker, gets the unpublished wording.
                ' The Nothing check keeps Contains from running on missing QuickTags.
                If (Not m_primaryOfficeMasterCacheItem.QuickTags Is Nothing) AndAlso _
                     m_primaryOfficeMasterCacheItem.QuickTags.Contains("[Draft]") Then
                'this is a draft clause which has a published clause beneath
                lblAction.Text = "Delete the draft changes for the following clause from your Office Master:"
            Else
                'this is a unpublished masterclause only
                lblAction.Text = "Delete the following unpublished clause from your Office Master:"
            End If
        Else
            'This is a published clause with no draft parent
            lblAction.Text = "Delete the following published clause from your Office Master:"
        End If


        ' The tree is never filled for a single item, so it and its message are hidden and the
        ' form is shrunk to 195 pixels high.
        Me.AdvTree1.Visible = False
        lblChildMessage.Visible = False
        Me.Height = 195
    End Sub
    ''' <summary>
    ''' Turns the dialog into an information-only view: OK is hidden and disabled, and AcceptButton
    ''' is cleared so Enter cannot confirm. Cancel, relabelled Close, is the only way out, and the
    ''' tree lists the clauses that use this one.
    ''' </summary>
    Private Sub InitForCantDelete()



        lblTitle.Text = "Unable to delete Office Master content"
        lblChildMessage.Text = "The following content in your Office Master uses this clause"
        btnCancel.Text = "Close"
        btnOK.Enabled = False
        btnOK.Visible = False
        Me.AcceptButton = Nothing


        'Set action type info
        If m_primaryOfficeMasterCacheItem.IsDraft Then

            If (Not m_primaryOfficeMasterCacheItem.QuickTags Is Nothing) AndAlso _
                m_primaryOfficeMasterCacheItem.QuickTags.Contains("[Draft]") Then
                'this is a draft clause which has a published clause beneath
                lblAction.Text = "It has not been possible to delete the following clause from your Office Master."
            Else
                'this is a unpublished masterclause only
                lblAction.Text = "It has not been possible to delete the following clause from your Office Master"
            End If
        Else
            'This is a published clause with no draft parent
            lblAction.Text = "It has not been possible to delete the following clause from your Office Master"
        End If


        Dim objWebservice As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim sObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        ' Parents are requested by the primary item's ID and draft flag, using a token built from
        ' the licence info. The client is closed straight after the call, and the returned array
        ' is then sorted by classification for display.
        Dim colParents() As QUAVOVEXOnlineService.OfficeMasterInfoLite = objWebservice.GetOMParentLite(m_primaryOfficeMasterCacheItem.OfficeMaster_ID, m_primaryOfficeMasterCacheItem.IsDraft, sObfuscatedToken)
        objWebservice.Close()

        Me.AdvTree1.Nodes.Clear()
        For Each om In From omParent In colParents Order By omParent._Classification

            Dim cacheItem As New OMCacheItem(om)

            ' Nodes here get no Tag, since nothing can be chosen for deletion in this view.
            Dim aNode As New DevComponents.AdvTree.Node(cacheItem.Classification & "/" & cacheItem.Clause_Number & " " & cacheItem.Title)

            ' Entity types 0 to 6 map to named image keys in the tree's image list. Any other
            ' value falls back to the draft or published resource image, assigned directly, which
            ' leaves ImageKey unset.
            Select Case cacheItem.Entity_Type
                Case 0
                    aNode.ImageKey = "OM_system"
                Case 1
                    aNode.ImageKey = "OM_performance"
                Case 2
                    aNode.ImageKey = "OM_product"
                Case 3
                    aNode.ImageKey = "OM_fabrication"
                Case 4
                    aNode.ImageKey = "OM_execution"
                Case 5
                    aNode.ImageKey = "OM_completion"
                Case 6
                    aNode.ImageKey = "OM_fm"
                Case Else
                    If cacheItem.IsDraft Then
                        aNode.Image = My.Resources.OM_Draft
                    Else
                        aNode.Image = My.Resources.OM_Published
                    End If

            End Select

            ' Draft items switch to the draft variant of the key, so "OM_product" becomes
            ' "OMd_product". Nodes that got a direct Image in the Case Else branch have no key and
            ' are skipped.
            If cacheItem.IsDraft Then
                If aNode.ImageKey <> "" Then
                    aNode.ImageKey = aNode.ImageKey.Replace(("OM_"), ("OMd_"))
                End If
            End If

            AdvTree1.Nodes.Add(aNode)
        Next

    End Sub

    ''' <summary>
    ''' Lists the primary item's children as checkable nodes, each tagged with its OfficeMaster_ID
    ''' so btnOK_Click can read back which ones were chosen.
    ''' </summary>
    Private Sub InitForMultiDelete()
        'Set action type info
        If m_primaryOfficeMasterCacheItem.IsDraft Then

            If (Not m_primaryOfficeMasterCacheItem.QuickTags Is Nothing) AndAlso _
                 m_primaryOfficeMasterCacheItem.QuickTags.Contains("[Draft]") Then
                'this is a draft clause which has a published clause beneath
                lblAction.Text = "Delete the draft changes for the following clause from your Office Master:"
            Else
                'this is a unpublished masterclause only
                lblAction.Text = "Delete the following unpublished clause from your Office Master:"
            End If
        Else
            'This is a published clause with no draft parent
            lblAction.Text = "Delete the following published clause from your Office Master:"
        End If


        Dim objWebservice As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim sObfuscatedToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
        Dim colChildren() As QUAVOVEXOnlineService.OfficeMasterInfoLite = objWebservice.GetOMChildrenLite(m_primaryOfficeMasterCacheItem.OfficeMaster_ID, m_primaryOfficeMasterCacheItem.IsDraft, sObfuscatedToken)
        objWebservice.Close()

        Dim cacheItem As OMCacheItem
        Me.AdvTree1.Nodes.Clear()

        For Each om In From omChild In colChildren Order By omChild._Classification

            cacheItem = New OMCacheItem(om)

            'build display text
            Dim sDisplayText As String = GenerateClauseStringFromCacheItem(cacheItem)

            Dim aNode As New DevComponents.AdvTree.Node(sDisplayText)
            ' btnOK_Click casts this Tag back to Guid for each checked node, so every checkable
            ' node needs it.
            aNode.Tag = cacheItem.OfficeMaster_ID


            'Choose icon
            Select Case cacheItem.Entity_Type
                Case 0
                    aNode.ImageKey = "OM_system"
                Case 1
                    aNode.ImageKey = "OM_performance"
                Case 2
                    aNode.ImageKey = "OM_product"
                Case 3
                    aNode.ImageKey = "OM_fabrication"
                Case 4
                    aNode.ImageKey = "OM_execution"
                Case 5
                    aNode.ImageKey = "OM_completion"
                Case 6
                    aNode.ImageKey = "OM_fm"
                Case Else
                    If cacheItem.IsDraft Then
                        aNode.Image = My.Resources.OM_Draft
                    Else
                        aNode.Image = My.Resources.OM_Published
                    End If
            End Select

            If cacheItem.IsDraft Then

                If aNode.ImageKey <> "" Then
                    aNode.ImageKey = aNode.ImageKey.Replace(("OM_"), ("OMd_"))
                End If
            End If

            ' A child is deletable only when its parent count is exactly 1. A count of 0, or of 2
            ' or more, hides its checkbox and greys it out with the cannot-delete style and
            ' suffix.
            If om._HasParents <> 1 Then
                'item can't be deleted. Don't select and grey out instead
                aNode.CheckBoxVisible = False
                ' Hiding the checkbox is what excludes the node in btnOK_Click, which requires
                ' CheckBoxVisible as well as Checked.
                aNode.Style = Me.ElementStyleCantDelete
                aNode.Text &= " - Used by another office master clause"
            Else
                'item can be deleted. Select by default
                aNode.CheckBoxVisible = True
                aNode.Style = Me.ElementStyle1
            End If



            AdvTree1.Nodes.Add(aNode)

        Next

    End Sub

    ''' <summary>
    ''' Builds the deletion list that the caller reads once the dialog has closed with OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click


        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The primary ID is added unconditionally, so in the single-item layout, where the tree
        ' has no nodes, the list holds just that one ID.
        GuidsToDelete.Add(m_primaryOfficeMasterCacheItem.OfficeMaster_ID)

        ' Only top-level nodes are examined, which matches InitForMultiDelete, since it adds every
        ' child at that level.
        For Each toplevelNode As DevComponents.AdvTree.Node In Me.AdvTree1.Nodes
            If toplevelNode.CheckBoxVisible AndAlso toplevelNode.Checked Then
                GuidsToDelete.Add(CType(toplevelNode.Tag, Guid))
            End If
        Next


        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves GuidsToDelete untouched, so after a cancel it is still the empty list created in the
    ''' constructor.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
