Option Strict On
Option Explicit On
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Files
Imports SelmeLia
Imports DevComponents.TreeGX
Imports DevComponents.DotNetBar
Imports DevComponents.AdvTree
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXLogging
Imports ElteNex.UI
Imports JalriVik.UI.MessageForm

Partial Class ucSpecificationEditor
    Implements IEditorToolbar

#Region "System Editor Public Vars"
    ''' <summary>
    ''' These are created by the initialise routine and set to Nothing by the clean-up routine, so
    ''' they are only usable between those two calls.
    ''' </summary>
    Private m_objNewClauseCommand As Command
    Private m_objParkClauseCommand As Command
    Private m_objUnParkClauseCommand As Command
    Private m_objDeleteClauseCommand As Command
    Private m_objClauseKeywordsCommand As Command
    Private m_objClauseGuidanceCommand As Command
    Private m_objClauseGuidanceAddUserNoteCommand As Command
    Private m_objClauseGuidanceEditUserNoteCommand As Command
    Private m_objClauseGuidanceDeleteUserNoteCommand As Command
    Private m_objClauseKeywordsAddSpecialKeywordCommand As Command
    Private m_objScheduleUnscheduleCommand As Command
    Private m_objClauseCreateScheduleCommand As Command
    Private m_objClauseResetToQUAVOVEXCommand As Command
    Private m_objAddToOfficeMasterSystemCommand As Command
    Private m_objNewKeywordCommand As Command
    Private m_objParkKeywordCommand As Command
    Private m_objUnParkKeywordCommand As Command
    Private m_objDeleteKeywordCommand As Command
    Private m_objMoveKeywordUpCommand As Command
    Private m_objMoveKeywordDownCommand As Command
    Private m_objIndentKeywordCommand As Command
    Private m_objOutdentKeywordCommand As Command
    Private m_objKeywordGuidanceCommand As Command
    Private m_objKeywordGuidanceAddUserNoteCommand As Command
    Private m_objKeywordGuidanceEditUserNoteCommand As Command
    Private m_objKeywordGuidanceDeleteUserNoteCommand As Command
    Private m_objKeywordSetAsIdentifierCommand As Command

    ' Ribbon Commands
    Private m_objAddGuidanceNoteRibbonCommand As Command
    ''' <summary>
    ''' Some ribbon commands run the same handlers as context-menu commands, and each command has
    ''' its own Enabled state. For example, both DeleteKeyword commands run DeleteKeyword, so
    ''' enabling one does not enable the other.
    ''' </summary>
    Private m_objParkRibbonCommand As Command
    Private m_objDeleteSystemRibbonCommand As Command
    Private m_objDeleteClauseRibbonCommand As Command
    Private m_objDeleteKeywordRibbonCommand As Command
    Private m_objNewKeywordRibbonCommand As Command
    Private m_objSetClauseSuffixRibbonCommand As Command
    Private m_objResetToQUAVOVEXCommand As Command
    Private m_objScheduleClauseRibbonCommand As Command
#End Region

    ''' <summary>
    ''' Sets the Move Up, Move Down, Indent and Outdent commands from the selected keyword. With no
    ''' keyword selected, nothing changes and the commands keep their last state, which starts as
    ''' disabled. The four commands must already exist: after the clean-up routine sets them to
    ''' Nothing, a selected keyword here raises a NullReferenceException.
    ''' </summary>
    Private Sub UpdateMoveKeywordContextMenuItems()
        Dim blnCanMoveUp As Boolean
        Dim blnCanMoveDown As Boolean
        Dim blnCanMoveOut As Boolean
        Dim blnCanMoveIn As Boolean

        If m_objSelectedKeyword IsNot Nothing Then
            ' The flags start as False, so any that this call leaves unset keep their command
            ' disabled.
            m_objSelectedKeyword.CanMoveKeyword(blnCanMoveUp, blnCanMoveDown, blnCanMoveOut, blnCanMoveIn)

            m_objMoveKeywordUpCommand.Visible = True            ' always show (or hide in a temp folder) so the user does not get confused if there is no Move Up / Down / Indent / Outdent
            m_objMoveKeywordUpCommand.Enabled = blnCanMoveUp

            m_objMoveKeywordDownCommand.Visible = True          ' always show (or hide in a temp folder) so the user does not get confused if there is no Move Up / Down / Indent / Outdent
            m_objMoveKeywordDownCommand.Enabled = blnCanMoveDown

            m_objOutdentKeywordCommand.Visible = True           ' always show (or hide in a temp folder) so the user does not get confused if there is no Move Up / Down / Indent / Outdent
            m_objOutdentKeywordCommand.Enabled = blnCanMoveOut

            m_objIndentKeywordCommand.Visible = True            ' always show (or hide in a temp folder) so the user does not get confused if there is no Move Up / Down / Indent / Outdent
            m_objIndentKeywordCommand.Enabled = blnCanMoveIn
        End If
    End Sub

    ''' <summary>
    ''' The state is refreshed each time the submenu opens, so it follows the keyword selected at
    ''' that moment rather than at an earlier selection.
    ''' </summary>
    Private Sub biEditorKeywordMove_PopupOpen(sender As Object, e As PopupOpenEventArgs) Handles biSystemEditorKeywordMove.PopupOpen, biWorkSectionEditorKeywordMove.PopupOpen
        UpdateMoveKeywordContextMenuItems()
    End Sub

End Class
