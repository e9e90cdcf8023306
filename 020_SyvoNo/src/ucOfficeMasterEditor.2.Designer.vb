<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents biParkButtonUnParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonDeleteClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonUnParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorUnParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorContextMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorUnParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorClauseGuidance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorClauseGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorClauseGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorClauseGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordGuidance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorNewKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorDuplicateKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorksectionEditorKeywordMoveUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordMoveDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordDecreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorksectionEditorKeywordIncreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liSystemEditorClauseKeywordsRelationalKeywords As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liSystemEditorClauseKeywordsRelationalKeywordsEnd As DevComponents.DotNetBar.LabelItem
    Friend WithEvents biWorkSectionEditorNewClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorDuplicateClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnSaveDraft As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPublish As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlPublished As System.Windows.Forms.Panel
    Friend WithEvents btnOMUnlock As DevComponents.DotNetBar.ButtonX
    Friend WithEvents biValidateContextMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAccept As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAcceptChangeAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAcceptChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateReject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateRejectChangeAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateRejectChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateShowReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents biSystemEditorKeywordMove As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordMove As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TitleTopBar As JalriVik.UI.UserControls.TopBarControl
End Class
