Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents biValidateOMFeedback As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateOMFeedbackQUAVOVEX As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateOMFeedbackOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorAddToOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents biValidateAcceptAllChanges As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAcceptAllRefDocChanges As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordMove As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordMoveUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordMove As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorDeleteClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TitleTopBar As JalriVik.UI.UserControls.TopBarControl
End Class
