Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl
    Implements ElteNex.UI.IEditorToolbar

    Friend WithEvents biParkButtonDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonDeleteClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonUnParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorUnParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorContextMenu As ElteNex.RightClickMenu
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
    Friend WithEvents biScheduleEditorContextMenu As ElteNex.RightClickMenu
    Friend WithEvents biScheduleEditorTranspose As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorUnscheduleEntity As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblSchedSelectedType As DevComponents.DotNetBar.LabelItem

    Friend WithEvents biScheduleEditorParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorKeywordDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorUnParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorUnscheduleEntity As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorCreateNewSchedule As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorClauseKeywords As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liScheduleEditorClauseKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liScheduleEditorClauseKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
    Friend WithEvents biScheduleEditorUnParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorNewKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorksectionEditorKeywordMoveUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordMoveDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorKeywordDecreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorksectionEditorKeywordIncreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liSystemEditorClauseKeywordsRelationalKeywords As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liSystemEditorClauseKeywordsRelationalKeywordsEnd As DevComponents.DotNetBar.LabelItem
    Friend WithEvents biWorkSectionEditorNewClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorDuplicateClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScheduleEditorKeywordSetIdentifier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lblValidatePanel As DevComponents.DotNetBar.LabelX
    Friend WithEvents biValidateContextMenu As ElteNex.RightClickMenu
    Friend WithEvents biValidateAccept As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateReject As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateShowReport As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateHideUpdates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateSuppressUpdates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAcceptChangeAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateAcceptChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateRejectChangeAndMoveNext As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biValidateRejectChange As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biWorkSectionEditorAddToOfficeMaster As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnUnschedule As Button
    Friend WithEvents biValidateOMOpenEditor As DevComponents.DotNetBar.ButtonItem
End Class
