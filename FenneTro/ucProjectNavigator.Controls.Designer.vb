<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl

#Region "Class variables"

#Region "Properties"

#Region "System"

    Friend WithEvents tvSpec As DevComponents.AdvTree.AdvTree

#End Region

#Region "Context menu"

    Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar

#Region "Right Click Items"

    Friend WithEvents biProjectNavigatorRightClick As ElteNex.RightClickMenu
    Friend WithEvents biProjectNavigatorRemoveFromMyProject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorExpandThisNode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorExpandAllNodes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorCollapseThisNode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorCollapseAllNodes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorEditTitle As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorDuplicateSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorDuplicateSystemNTimes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorViewScope As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ElementStyleLoading As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleNormal As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleBold As DevComponents.DotNetBar.ElementStyle

#End Region

#End Region

#Region "Listview"

    Friend WithEvents lvwSystems As System.Windows.Forms.ListView

#Region "ColumnHeaders"

    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents biProjectNavigatorEditSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorVisualiseSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colClassification As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLastModified As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents biProjectNavigatorCreateRevisionLabel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorEditAsSchedule As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorViewRevisionHistory As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorEditWorkSection As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biExperimentalExport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorRemoveFromSchedule As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorCreateNewSchedule As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorNewSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents colCheckedout As System.Windows.Forms.ColumnHeader

#End Region

#End Region

#Region "View Menu"

    Friend WithEvents biProjectRefresh As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ElementStyleNoAccess As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents biProjectDetailsGeneral As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsContract As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsDates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsDocument As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsMoney As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsSections As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsSpaces As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorViewSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectNavigatorViewWorksection As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ElementStyleValidate As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents biProjectNavigatorViewAs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnAddToOfficeMaster As DevComponents.DotNetBar.ButtonItem


#End Region


#End Region
#Region "Panels"

    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Public WithEvents biProjectNavigatorCloseJob As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ilQUAVOVEX As System.Windows.Forms.ImageList
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txtSearch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents browser As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents btnEditClause As DevComponents.DotNetBar.ButtonItem

#End Region


#End Region

End Class
