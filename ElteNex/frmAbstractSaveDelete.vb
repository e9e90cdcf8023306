Option Explicit On
Option Strict On
Option Infer Off

Imports ElteNex.UI

Public MustInherit Class frmAbstractSaveDelete

    Public Enum ItemType
        System
        Section
        Document
        Other
        NoItem
        ' The names other parts use: clauses (a system's child clauses among them) read as
        ' System, work sections and preliminaries sections as Section.
        Clause = System
        dlgDeleteChild = System
        WorkSection = Section
        Preliminaries = Section
    End Enum

#Region "Properties"


    Protected _maxSize As Size = New Size(540, 376)
    Protected _minSize As Size = New Size(540, 196)
    Protected _listItems As List(Of SaveDeleteDlgItems)            'List of items to be saved or deleted
    Private _strHelpPage As String
    Protected _itemType As ItemType

    Protected Property HelpPage As String
        Get
            Return (_strHelpPage)
        End Get
        Set(value As String)
            _strHelpPage = value
        End Set
    End Property

    Private lvwColumnSorter As ListViewColumnSorter
#End Region

    Protected Sub New(listItems As List(Of SaveDeleteDlgItems), Optional itemType As ItemType = ItemType.System)
        InitializeComponent()

        'Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

        _itemType = itemType

        _listItems = listItems

        ' PopulateListView and InitColumns run from the base constructor, before a derived class's
        ' field initializers and constructor body have run, so overrides must not rely on derived
        ' fields set there.
        PopulateListView()
        InitColumns()
        ' The form always opens collapsed (540x196) with the details list hidden. It grows to
        ' _maxSize (540x376) only when details are shown.
        Me.Size = Me._minSize

    End Sub

    Protected MustOverride Sub InitColumns()


    ''' <summary>
    ''' Fills the listview control with the items to be saved or deleted
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub PopulateListView()

    Protected Sub InitHelpLink(strHelpMsgText As String)

        Me.LinkLabelHelp.LinkBehavior = LinkBehavior.HoverUnderline
        Me.LinkLabelHelp.Text = strHelpMsgText
    End Sub

    Protected Sub InitExtraLinkLabel(strHelpMsgText As String, extraLinkAction As Action(Of Form))

        Me.ExtraLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline
        Me.ExtraLinkLabel.Text = strHelpMsgText
        Me.ExtraLinkLabel.Visible = True

        ' Each call adds another Click handler, so calling this twice runs the action twice per
        ' click.
        AddHandler Me.ExtraLinkLabel.Click, Sub(sender As Object, e As EventArgs)

                                                ' With no action, the link still shows but clicking
                                                ' it does nothing.
                                                If extraLinkAction IsNot Nothing Then
                                                    extraLinkAction(Me)
                                                End If
                                            End Sub
    End Sub

    ''' <summary>
    ''' Returned keys must match names set in ilQUAVOVEX. Any type not listed here falls back to the
    ''' "clause" icon.
    ''' </summary>
    Protected Overloads Function GetImageKey(type As SaveDeleteDlgItems.ListItemTypes) As String
        Dim strImageKey As String = ""

        Select Case type
            Case SaveDeleteDlgItems.ListItemTypes.SystemPerformance
                strImageKey = "performance"
            Case SaveDeleteDlgItems.ListItemTypes.ManufacturerProduct
                strImageKey = "products"
            Case SaveDeleteDlgItems.ListItemTypes.Fabrication
                strImageKey = "fabrication"
            Case SaveDeleteDlgItems.ListItemTypes.Execution
                strImageKey = "execution"
            Case SaveDeleteDlgItems.ListItemTypes.SystemCompletion
                strImageKey = "completion"
            Case SaveDeleteDlgItems.ListItemTypes.FacilitiesManagement
                strImageKey = "fm"
            Case SaveDeleteDlgItems.ListItemTypes.Preliminary
                strImageKey = "PM-CC"
            Case SaveDeleteDlgItems.ListItemTypes.SystemEntity
                strImageKey = "system"
            Case SaveDeleteDlgItems.ListItemTypes.Documents
                strImageKey = "documents"
            Case SaveDeleteDlgItems.ListItemTypes.SpaceViewModel
                strImageKey = "spaces"
            Case SaveDeleteDlgItems.ListItemTypes.Specification
                strImageKey = "outline"
            Case SaveDeleteDlgItems.ListItemTypes.JobDetails
                strImageKey = "general-details"
            Case SaveDeleteDlgItems.ListItemTypes.Schedule
                strImageKey = "schedule"
            Case SaveDeleteDlgItems.ListItemTypes.ClassificationItem
                strImageKey = "prelims-doc"
            Case SaveDeleteDlgItems.ListItemTypes.ContractSpecificClassificationItem
                strImageKey = "contract-specific"
            Case SaveDeleteDlgItems.ListItemTypes.OfficeMaster
                strImageKey = "office-masters-draft"
            Case Else
                strImageKey = "clause"
        End Select

        Return strImageKey

    End Function

    Private Sub btnShowDetails_Click(sender As Object, e As EventArgs) Handles btnShowDetails.Click
        'Change the visibleness of the Show/Hide detail controls and toggle to (un)expand this form to accomodate more or less information
        Me.btnShowDetails.Visible = False
        ' Make the button visible before focusing it, because a hidden control cannot take focus.
        Me.btnHideDetails.Visible = True

        Me.btnHideDetails.Focus()

        ListView1.Visible = True

        ' Derived classes can change _maxSize and _minSize before the user toggles the details.
        Me.Size = Me._maxSize
    End Sub

    Private Sub btnHideDetails_Click(sender As Object, e As EventArgs) Handles btnHideDetails.Click
        'Change the visibleness of the Show/Hide detail controls and toggle to (un)expand this form to accomodate more or less information
        Me.btnShowDetails.Visible = True
        ' Focus moves here before btnHideDetails is hidden, so focus does not stay on a hidden
        ' button.
        Me.btnShowDetails.Focus()

        Me.btnHideDetails.Visible = False
        ListView1.Visible = False

        Me.Size = Me._minSize
    End Sub

    Private Sub LinkLabelHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelHelp.LinkClicked
        Help.HelpManager.ShowSupportWebsite(Me.HelpPage)
    End Sub

    ''' <summary>
    ''' Clicking the sorted column again reverses its order. Clicking a new column always starts
    ''' ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.ListView1.Sort()
    End Sub

End Class
