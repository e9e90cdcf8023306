Option Explicit On

Imports DorvaBex

''' <summary>
''' What the editor's other files use and none declares: the events it raises, the delegates of
''' its declared events, its fields, the designer's controls that have no field, and the designer's
''' container and Dispose (the layout built is ucOfficeMasterEditor.Designer.vb; its enums are in
''' ucOfficeMasterEditor.Types.vb).
''' </summary>
Partial Public Class ucOfficeMasterEditor

    ''' <summary>
    ''' ToggleGuidanceAddUserNote's delegate passes only the new enabled state, and
    ''' CtrlAndKeyPressed's passes only the key. Neither carries a sender, unlike SaveAsDraft's.
    ''' </summary>
    Public Delegate Sub ToggleGuidanceAddUserNoteEventHandler(ByVal bEnabled As Boolean)
    Public Delegate Sub SaveAsDraftEventHandler(ByVal sender As Object)
    Public Delegate Sub CtrlAndKeyPressedEventHandler(ByVal key As Keys)

    ''' <summary>
    ''' AddNewClause hands its handler everything needed to add a clause as arguments. These are the
    ''' selected entity and keyword, the suggested classification items and the parent system's ID.
    ''' </summary>
    Public Event AddNewClause(ByVal sender As Object, ByVal objSelectedEntity As Entity, ByVal objSelectedKeyword As Keyword, ByVal objSuggestedClauses() As ElteNex.QUAVOVEXOnlineService.EntityClassificationItem, ByVal objParentSystemID As Guid)
    ''' <summary>
    ''' The new and duplicate prelim clause events carry the same two arguments. Only the event
    ''' raised tells the handler which action was asked for.
    ''' </summary>
    Public Event AddNewPrelimClause(ByVal sender As Object, ByVal objClassificationItem As ClassificationItem, ByVal objSelectedEntity As Entity)
    Public Event DuplicateExistingPrelimClause(ByVal sender As Object, ByVal objClassificationItem As ClassificationItem, ByVal objSelectedEntity As Entity)
    ''' <summary>
    ''' AddNewType and CreateScheduleFromEntity carry no sender. A handler cannot tell from the
    ''' arguments which editor instance raised them.
    ''' </summary>
    Public Event AddNewType(ByVal objClassificationItem As ClassificationItem)
    Public Event CreateScheduleFromEntity(ByVal objEntity As Entity)
    ''' <summary>
    ''' All three guidance note events name the parent object the note belongs to. Edit and delete
    ''' also pass the note itself, while add passes only the parent.
    ''' </summary>
    Public Event AddUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject)
    Public Event EditUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance)
    Public Event DeleteUserGuidanceNote(ByVal sender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance)
    Public Event EditManufacturer(ByVal sender As Object, ByVal objKeyword As Keyword, ByVal objManufacturer As Manufacturer)
    Public Event ShowProjectDetailsWindow(ByVal sender As Object, ByVal objEditorType As ElteNex.Enums.modEnum.ProjectDetailEditorTypes)
    ''' <summary>
    ''' The schedule and work-section events report a change after it has happened, passing the
    ''' affected object along with the sender.
    ''' </summary>
    Public Event ScheduleUpdated(ByVal sender As Object, ByVal objSchedule As Schedule)
    Public Event ScheduleDeleted(ByVal sender As Object, ByVal objSchedule As Schedule)
    Public Event WorkSectionDeleted(ByVal sender As Object, ByVal objWorkSection As ClassificationItem)
    ''' <summary>
    ''' These two events carry no arguments at all. A handler has only the fact that the connection
    ''' was lost or that access to the service was refused.
    ''' </summary>
    Public Event LostConnection()
    Public Event ServiceAccessDenied()

    ''' <summary>
    ''' This is the designer's component container. Dispose releases it along with everything that
    ''' was added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ReadOnlyMode is read when a move submenu opens. While it is True, the move commands are left
    ''' exactly as they were.
    ''' </summary>
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' This flag records whether the office master has changes that still need to be saved.
    ''' </summary>
    Private m_bOfficeMasterNeedsSaving As Boolean
    Private m_intZoom As Integer

    ' What is selected on the page.
    Private m_objSelectedEntity As Entity
    ''' <summary>
    ''' The selected keyword can be Nothing even while the selection type is Keyword.
    ''' UpdateScopeEditorContextMenu and the move popup both check for that before reading it.
    ''' </summary>
    Private m_objSelectedKeyword As Keyword
    Private m_objSelectedClassificationItem As ClassificationItem
    Private m_selectedEntityGUID As String
    Private m_selectedKeywordGUID As String
    Private m_selectedClassificationNotation As String
    Private m_selectedType As enSelectionTypes
    Private m_bHeadingSelected As Boolean
    Private m_bClassificationItemKeywordSelected As Boolean

    ' Restarted when a schedule is refreshed.
    Private tmrSaveEditorContents As New System.Windows.Forms.Timer

    ' The context-menu and validate commands, built in the Initialise*ContextMenuCommands methods.
    Private m_objParkKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objDeleteKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objUnParkKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objKeywordGuidanceAddUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objClauseGuidanceAddUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objKeywordGuidanceCommand As DevComponents.DotNetBar.Command
    Private m_objClauseGuidanceCommand As DevComponents.DotNetBar.Command
    Private m_objClauseKeywordsCommand As DevComponents.DotNetBar.Command
    Private m_objNewKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objNewClauseCommand As DevComponents.DotNetBar.Command
    Private m_objKeywordSetAsIdentifierCommand As DevComponents.DotNetBar.Command
    Private m_objParkClauseCommand As DevComponents.DotNetBar.Command
    Private m_objDeleteClauseCommand As DevComponents.DotNetBar.Command
    Private m_objOutdentKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objMoveKeywordUpCommand As DevComponents.DotNetBar.Command
    Private m_objMoveKeywordDownCommand As DevComponents.DotNetBar.Command
    Private m_objIndentKeywordCommand As DevComponents.DotNetBar.Command
    Private m_objUnParkClauseCommand As DevComponents.DotNetBar.Command
    Private m_objDeleteSystemRibbonCommand As DevComponents.DotNetBar.Command
    Private m_objDuplicateClauseCommand As DevComponents.DotNetBar.Command
    Private m_objClauseKeywordsAddSpecialKeywordCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' The five validate commands are declared here alongside the context-menu commands. None of
    ''' the context-menu methods creates, updates or releases them.
    ''' </summary>
    Private m_objValidateShowReportCommand As DevComponents.DotNetBar.Command
    Private m_objValidateRejectChangeCommand As DevComponents.DotNetBar.Command
    Private m_objValidateRejectAndMoveNextCommand As DevComponents.DotNetBar.Command
    Private m_objValidateAcceptChangeCommand As DevComponents.DotNetBar.Command
    Private m_objValidateAcceptAndMoveNextCommand As DevComponents.DotNetBar.Command
    Private m_objKeywordGuidanceEditUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objKeywordGuidanceDeleteUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objClauseGuidanceEditUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objClauseGuidanceDeleteUserNoteCommand As DevComponents.DotNetBar.Command
    Private m_objClassificationItemKeywordsCommand As DevComponents.DotNetBar.Command
    Private m_objClassificationItemKeywordsAddIdentifierCommand As DevComponents.DotNetBar.Command

    ' The controls ucOfficeMasterEditor.Designer.vb creates and no other file declares.
    Friend WithEvents pnlInvokeCk As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ContextMenuBar1 As DevComponents.DotNetBar.ContextMenuBar
    ''' <summary>
    ''' biSystemEditorContextMenu and biScopeEditorContextMenu head the two editors' menus. The item
    ''' declarations that follow them are the ones the context-menu methods bind commands to.
    ''' </summary>
    Friend WithEvents biSystemEditorContextMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorParkClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorDeleteClause As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorNewKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorUnParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordSetIdentifier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordMoveUp As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordMoveDown As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordDecreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordIncreaseListLevel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorClauseKeywords As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' These label items bracket the identifier keywords in the clause keywords submenu. The scope
    ''' editor has matching pairs for its clause and classification item keywords submenus.
    ''' </summary>
    Friend WithEvents liSystemEditorClauseKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liSystemEditorClauseKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
    Friend WithEvents biSystemEditorClauseGuidance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorClauseGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorClauseGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorClauseGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordGuidance As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordGuidanceAddUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordGuidanceEditUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biSystemEditorKeywordGuidanceDeleteUserNote As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorContextMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorCut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorCopy As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorPaste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorKeywordParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorKeywordUnParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorKeywordDeleteKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorKeywordSetIdentifier As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biScopeEditorClassificationItemKeywords As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liScopeEditorClassificationItemKeywordsIdentifierKeywords As DevComponents.DotNetBar.LabelItem
    Friend WithEvents liScopeEditorClassificationItemKeywordsIdentifierKeywordsEnd As DevComponents.DotNetBar.LabelItem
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
    ''' <summary>
    ''' The park button has its own menu, with a single park keyword item.
    ''' </summary>
    Friend WithEvents biParkButtonContextMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biParkButtonParkKeyword As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents wbEditor As ElteNex.UI.QUAVOVEXWebBrowser
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    ''' <summary>
    ''' tooltipDisplayDelay is declared here together with SuperTooltip1.
    ''' </summary>
    Friend WithEvents tooltipDisplayDelay As System.Windows.Forms.Timer

    ''' <summary>
    ''' The disposing argument is True when Dispose is called in code and False when the finaliser
    ''' runs. Only in the first case are the managed components released.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may still be Nothing, so it is checked before Dispose is called.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running in Finally means the base control is always disposed, even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
