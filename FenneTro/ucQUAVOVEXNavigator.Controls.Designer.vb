Partial Class ucQUAVOVEXNavigator
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Friend WithEvents lblLoading As System.Windows.Forms.Label
#Disable Warning BC40000 ' Type or member is obsolete
    Friend WithEvents tvQUAVOVEX As DevComponents.AdvTree.AdvTree
#Enable Warning BC40000 ' Type or member is obsolete
    Friend WithEvents ilQUAVOVEX As System.Windows.Forms.ImageList
    Friend WithEvents txtSearch As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents biQUAVOVEXNavigatorRightClickMenu As ElteNex.RightClickMenu
    Friend WithEvents biQUAVOVEXNavigatorAddSystem As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorExpandThisNode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorExpandAllNodes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorCollapseThisNode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorCollapseAllNodes As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents lvwSystems As System.Windows.Forms.ListView
    Friend WithEvents colTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colClassification As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLastModified As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents NoServiceLevelAccess As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents biQUAVOVEXNavigatorAddSection As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biRefresh As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorAddOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ElementStyleValidate As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyleNotVisible As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents biQUAVOVEXNavigatorRemoveOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biQUAVOVEXNavigatorOpenOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents biQUAVOVEXNavigatorAddToJobWith As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biViewClauseType As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTContractSpec As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTContractComm As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTSystemOut As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTManuProd As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTCustProd As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTExecution As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTPerformance As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTCompletion As DevComponents.DotNetBar.ButtonItem
    Public WithEvents biViewCTFacM As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PanelSearchCount As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Node1 As DevComponents.AdvTree.Node
    Friend WithEvents SearchCountBrowser As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents colTag As ColumnHeader
    Friend WithEvents barSearchFilters As DevComponents.DotNetBar.Bar
    Friend WithEvents btnSearchFilters As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biRefreshSearch As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem5 As DevComponents.DotNetBar.ButtonItem

#End Region
End Class
