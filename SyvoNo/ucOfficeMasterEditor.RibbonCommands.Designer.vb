Imports System.Xml
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.WindowFrame
Imports ElteNex
Imports LorneRen
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

#Region "Documentation Ribbon Group"

#Region "Standard - Clipboard"

    Public WithEvents m_objCutCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objCopyCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objPasteCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Standard - Formatting"

    Public WithEvents m_objBoldCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objItalicCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objUnderlineCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objStrikethroughCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objSubscriptCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objSuperscriptCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertHyperlinkCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Greek Symbols"

    Public WithEvents m_objInsertSymbolCapitalAlphaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalBetaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalChiCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalDeltaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalLambdaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalSigmaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalOmegaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCapitalPsiCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallAlphaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallBetaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallChiCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallDeltaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallLambdaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolMuCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolPiCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallSigmaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallOmegaCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSmallPsiCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Special Symbols"

    Public WithEvents m_objInsertSymbolDegreeCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolPlusOrMinusCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolRaisedDotCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolDivideCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolRegisteredCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCopyrightCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolTrademarkCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolPowerOfOneCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolSquaredCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolCubedCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolQuarterCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolHalfCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolThreeQuartersCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolGraveAccentedCapitalECommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolGraveAccentedSmallECommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolAccuteAccentedSmallECommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolEmDashCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolGreaterThanOrEqualToCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolLessThanOrEqualToCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objInsertSymbolNotCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Add Guidance Note"

    Public WithEvents m_objAddGuidanceNoteRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Toggle Options"

    Public WithEvents m_objToggleInfoColumnCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objToggleHiddenKeywordsCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objToggleClauseNumbersCommand As DevComponents.DotNetBar.Command

#End Region

#End Region

#Region "Standard - Spellcheck"

    Public WithEvents m_objSpellCheckCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Specifying Ribbon Group"

#Region "Specifying Ribbon Group Section - Row - Delete"

    ''' <summary>Is the text on the selected html tag editable</summary>
    ''' <remarks></remarks>
    Private m_bEditableField As Boolean

    Public WithEvents m_objDeleteClauseRibbonCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Delete keyword Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objDeleteKeywordRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Specifying Ribbon Group Section - Row - Keyword"

    ''' <summary>
    ''' New keyword Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objNewKeywordRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Specifying Ribbon Group Section - Row - Clause Options"

    Public WithEvents m_objSetClauseSuffixRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#End Region

#Region "Park Commands"

    Public WithEvents m_objParkRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Validation Ribbon Group"

    ''' <summary>
    ''' Accept and Move Next Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateAcceptAndMoveNextRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Accept Change Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateAcceptChangeRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Accept Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateAcceptRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Next Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateNextRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Previous Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidatePreviousRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Reject and Move Next Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateRejectAndMoveNextRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Reject Change Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateRejectChangeRibbonCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' Reject Ribbon Command
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents m_objValidateRejectRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Publish"

    Public WithEvents m_objSaveDraftOMRibbonCommand As DevComponents.DotNetBar.Command
    Public WithEvents m_objPublishOMRibbonCommand As DevComponents.DotNetBar.Command

#End Region

#Region "Office Masters Context Menu"
    Private Sub ShowCustomContextMenu(sender As Object, e As HtmlElementEventArgs)
        If m_bReadOnly Then Exit Sub
        m_objUI.ForceSelectedToSave(False)
        If m_enmValidateActionType <> ValidateActionAcceptType.Unknown Then
            ShowValidateCustomContextMenu(Cursor.Position)
        Else
            Select Case m_EditorType
                Case EditorTypes.System, EditorTypes.Clause
                    biSystemEditorContextMenu.Popup(Cursor.Position)
                Case EditorTypes.Scope
                    biScopeEditorContextMenu.Popup(Cursor.Position)
                Case EditorTypes.WorkSection
                    biWorkSectionEditorContextMenu.Popup(Cursor.Position)
            End Select
        End If
    End Sub

    Private Sub ShowValidateCustomContextMenu(posMenuPosition As Point)
        If m_enmValidateActionType = ValidateActionAcceptType.AcceptOrReject Or m_enmValidateActionType = ValidateActionAcceptType.Acknowledge Or m_enmValidateActionType = ValidateActionAcceptType.PendingAddedClause Then
            biValidateAccept.Visible = True
            biValidateReject.Visible = True
            If m_EditorType = EditorTypes.ProjectDetails Then
                biValidateAccept.Visible = False
                biValidateReject.Visible = False
            Else
                If m_enmValidateActionType = ValidateActionAcceptType.Acknowledge Then
                    biValidateReject.Visible = False
                Else
                    biValidateReject.Visible = True
                End If
            End If
            biValidateContextMenu.Popup(posMenuPosition)
        End If
        If ValidateOptions.CurrentOptions().HasPermissionToUpdateOfficeMaster(False) = False Then
            biValidateAccept.Enabled = False
            biValidateReject.Enabled = False
        End If
    End Sub
    Private Sub InitialiseContextMenuCommands()
        Select Case m_EditorType
            Case EditorTypes.System, EditorTypes.Clause
                InitialiseSystemEditorContextMenuCommands()
            Case EditorTypes.Scope
                InitialiseScopeEditorContextMenuCommands()
            Case EditorTypes.WorkSection
                InitialiseWorkSectionEditorContextMenuCommands()
        End Select
        InitialisePopupButtonContextMenuCommands()
        InitialiseValidateContextMenuCommands()
    End Sub
    Private Sub UpdateContextMenu()
        Select Case m_EditorType
            Case EditorTypes.System, EditorTypes.Clause
                UpdateSystemEditorContextMenu()
            Case EditorTypes.Scope
                UpdateScopeEditorContextMenu()
            Case EditorTypes.WorkSection
                UpdateWorkSectionEditorContextMenu()
        End Select
    End Sub
    Private Sub CleanUpContextMenuCommands()
        CleanUpPopupButtonContextMenuCommands()
        CleanUpValidateContextMenuCommands()
        Select Case m_EditorType
            Case EditorTypes.System, EditorTypes.Clause
                CleanUpSystemEditorContextMenuCommands()
            Case EditorTypes.Scope
                CleanUpScopeEditorContextMenuCommands()
            Case EditorTypes.WorkSection
                CleanUpWorkSectionEditorContextMenuCommands()
        End Select
    End Sub
#End Region


End Class
