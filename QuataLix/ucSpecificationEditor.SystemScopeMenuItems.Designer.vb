Imports ElteNex.UI

Imports DevComponents.DotNetBar

Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar
  Friend WithEvents wbEditor As ElteNex.UI.QUAVOVEXWebBrowser
  Friend WithEvents pnlInvokeCk As DevComponents.DotNetBar.PanelEx
  Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar
  Friend WithEvents biSystemEditorContextMenu As ElteNex.RightClickMenu
  Friend WithEvents biSystemEditorCut As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorCopy As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorPaste As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorParkClause As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorDeleteClause As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordMoveDown As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorClauseKeywords As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorClauseGuidance As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorNewKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorParkKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorDeleteKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordDecreaseListLevel As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordIncreaseListLevel As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordGuidance As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorClauseGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorClauseGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorClauseGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biSystemEditorKeywordGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents liSystemEditorClauseKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
  Friend WithEvents liSystemEditorClauseKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
  Friend WithEvents biSystemEditorKeywordSetIdentifier As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorContextMenu As ElteNex.RightClickMenu
  Friend WithEvents biScopeEditorCut As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorCopy As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorPaste As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordSetIdentifier As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorClauseKeywords As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents liScopeEditorClauseKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
  Friend WithEvents liScopeEditorClauseKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
  Friend WithEvents biScopeEditorClauseGuidance As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorClauseGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorClauseGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorClauseGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordGuidance As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorClassificationItemKeywords As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents liScopeEditorClassificationItemKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
  Friend WithEvents liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
  Friend WithEvents biSystemEditorUnParkKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordParkKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordUnParkKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biScopeEditorKeywordDeleteKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
  Friend WithEvents tooltipDisplayDelay As System.Windows.Forms.Timer
  Friend WithEvents biParkButtonContextMenu As ElteNex.RightClickMenu
  Friend WithEvents biParkButtonParkKeyword As DevComponents.DotNetBar.ButtonItem
  Friend WithEvents biParkButtonUnParkKeyword As DevComponents.DotNetBar.ButtonItem
End Class
