' Keeps the validate ribbon commands in step with the selected keyword or entity, handles tag-edit
' requests raised by m_objUI, and switches contextual help while a tooltip is open.
' UpdateValidateRibbonItems reads the current selection, asks m_objUI whether earlier or later
' validate actions exist, and enables the accept, reject and navigation commands to match the
' action type. Edited tags go from a dialog into m_objOM, then into the UI, and then the shared
' cache is refreshed. The tooltip handlers set the help name when a tooltip is shown and clear it
' when it closes.
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.Help
Imports ElteNex.UI
Imports DorvaBex
Imports QuataLix


Partial Public Class ucOfficeMasterEditor
    Inherits UserControl
    Implements IEditorToolbar


#Region "Private Methods"

    ''' <summary>
    ''' A selected keyword wins over a selected entity. With neither selected, the method returns
    ''' early and every command keeps its current Enabled state.
    ''' </summary>
    Private Sub UpdateValidateRibbonItems(enmValidateActionType As ValidateActionAcceptType)
        Dim gidSelectedItemID As Guid = Guid.Empty

        If m_objSelectedKeyword IsNot Nothing Then
            gidSelectedItemID = m_objSelectedKeyword.KeywordID
        ElseIf m_objSelectedEntity IsNot Nothing Then
            gidSelectedItemID = m_objSelectedEntity.EntityID
        Else
            Exit Sub
        End If

        Dim blnHasNextAction As Boolean = False
        Dim blnHasPreviousAction As Boolean = False

        ' If m_objUI is Nothing, both flags stay False, so Previous and Next end up disabled
        ' whatever the action type.
        If m_objUI IsNot Nothing Then
            blnHasNextAction = m_objUI.HasNextValidateAction(gidSelectedItemID)
            blnHasPreviousAction = m_objUI.HasPreviousValidateAction(gidSelectedItemID)
        End If


        ' Previous and Next follow only the two flags. Accept commands are enabled for
        ' AcceptOrReject and Acknowledge, reject commands only for AcceptOrReject. A value
        ' matching no case changes no command.
        Select Case enmValidateActionType

            Case ValidateActionAcceptType.AcceptOrReject

                m_objValidateAcceptRibbonCommand.Enabled = True
                m_objValidateAcceptChangeRibbonCommand.Enabled = True
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = True

                m_objValidateRejectRibbonCommand.Enabled = True
                m_objValidateRejectChangeRibbonCommand.Enabled = True
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = True

                m_objValidatePreviousRibbonCommand.Enabled = blnHasPreviousAction
                m_objValidateNextRibbonCommand.Enabled = blnHasNextAction

            Case ValidateActionAcceptType.Acknowledge
                m_objValidateAcceptRibbonCommand.Enabled = True
                m_objValidateAcceptChangeRibbonCommand.Enabled = True
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = True

                m_objValidateRejectRibbonCommand.Enabled = False
                m_objValidateRejectChangeRibbonCommand.Enabled = False
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False

                m_objValidatePreviousRibbonCommand.Enabled = blnHasPreviousAction
                m_objValidateNextRibbonCommand.Enabled = blnHasNextAction

            Case ValidateActionAcceptType.None
                m_objValidateAcceptRibbonCommand.Enabled = False
                m_objValidateAcceptChangeRibbonCommand.Enabled = False
                m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = False

                m_objValidateRejectRibbonCommand.Enabled = False
                m_objValidateRejectChangeRibbonCommand.Enabled = False
                m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False

                m_objValidatePreviousRibbonCommand.Enabled = blnHasPreviousAction
                m_objValidateNextRibbonCommand.Enabled = blnHasNextAction

        End Select

    End Sub
#End Region


#Region "Event Handlers - UI Events"
    Private Sub m_objUI_OfficeMasterTags(omID As Guid) Handles m_objUI.OfficeMasterTags
        ' Edit tags on an office master (they are really just simple keywords)

        Dim omItem As OMCacheItem = OfficeMasterCache.SharedManager.GetOMByID(omID, True)
        ' The dialog starts from the cached item's classification, clause number, title and
        ' current tag values.
        Dim frmTags = New frmOMClauseTag(m_objLicenceInfo, False, omItem.Classification, omItem.Clause_Number, omItem.Title, omItem.Tags.Values.ToList(), omItem.OfficeMaster_ID)
        ' Nothing is written unless the dialog returns OK, so a cancel leaves the model, UI and
        ' cache as they were.
        If frmTags.ShowDialog() = DialogResult.OK Then
            Dim tags As List(Of String) = frmTags.Tags
            ' Now that we've got them, set them.
            m_objOM.SetTag(omID, tags)
            ' The new tag list goes to the model first, then to the UI, and only then is the
            ' shared cache update started.
            m_objUI.SetTagInUI(omID, tags)
            OfficeMasterCache.SharedManager.UpdateCacheAsync(False, True)
        End If
    End Sub

#End Region

#Region "Event Handlers - Tooltips"

    Private Sub SuperTooltip1_BeforeTooltipDisplay(sender As Object, e As SuperTooltipEventArgs) Handles SuperTooltip1.BeforeTooltipDisplay
        ' The help name changes only when the override field is exactly "Validate". Otherwise it
        ' is left as it was.
        If _ToolTipHelpOveride = "Validate" Then
            HelpManager.ContextualHelpName = "biUpdateTooltip"
        End If
    End Sub

    Private Sub SuperTooltip1_TooltipClosed(sender As Object, e As EventArgs) Handles SuperTooltip1.TooltipClosed
        ' Every tooltip close clears the help name, whichever tooltip set it.
        HelpManager.ContextualHelpName = String.Empty
    End Sub

#End Region


End Class
