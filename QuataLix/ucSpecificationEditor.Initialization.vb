' Builds and prepares a specification editor control that shows content in a web browser and works
' through an object manager (m_objOM) and a UI manager. The constructor creates both managers, a
' tooltip provider for the browser, and locks down browser behaviour. Each public Initialize
' method follows the same order: clear m_EditorInit, record the editor type, entity and read-only
' flag, set up the title bar, call SetEditorLayout, run the object manager's matching init, and
' finally call InitalizeEditor with the owning specification. Closing reverses the checkout for
' whichever entity the editor holds, shuts down the UI manager and removes the control from
' ActiveEditors.
Imports DevComponents.DotNetBar
Imports DorvaBex

Partial Public Class ucSpecificationEditor
    Inherits UserControl
    Implements ElteNex.UI.IEditorToolbar

#Region "Enum"
    ''' <summary>
    ''' EditorID and Closing branch on this value; the initialization methods here only ever set
    ''' Scope, System, Schedule or WorkSection.
    ''' </summary>
    Public Enum EditorTypes
        Scope
        System
        Schedule
        WorkSection
        Clause
        ProjectDetails
        Specification
        None
        ProjectBreakdown
        TTgGeneratorEditor
        Spaces
        ScopeEditor
    End Enum

    Friend Enum ValidateActionAcceptType
        None
        [AddOn]
        [Add]
        Delete
        NoAccept
        Restore
        Edit
        Renumber
        Keyword
        EditImpactChange
        AcceptOrReject
        Acknowledge
        OfficeMasterLocked
        PendingAddedClause
    End Enum
#End Region

#Region "Fields"


    ''' <summary>
    ''' Set by every Initialize method and exposed through IsReadOnly.
    ''' </summary>
    Private m_bReadOnly As Boolean = False
    Private m_bEditorLoaded As Boolean = False
    Private m_enmValidateActionType As ValidateActionAcceptType = ValidateActionAcceptType.None
    Private m_bIsValidateRenumber As Boolean = False
    Private m_bWasValidatePanelVisible As Boolean = False

    Private m_objToolTipProvider As WebBrowserToolTipProvider

    Private m_objLicenceInfo As NorleZo.LicenceInfo
#End Region

#Region "constructors"
    ''' <summary>
    ''' InitializeComponent must run first, because pnlInvokeCk and wbEditor are designer-created
    ''' controls and would still be Nothing when handed to the object manager and the tooltip
    ''' provider.
    ''' </summary>
    Public Sub New(ByVal objLicenceInfo As NorleZo.LicenceInfo)
        InitializeComponent()
        m_objLicenceInfo = objLicenceInfo
        m_objOM = New clsOMManger(pnlInvokeCk, m_objLicenceInfo)
        _uiManager = New clsUIManager

        m_objToolTipProvider = New WebBrowserToolTipProvider(wbEditor)
        _ToolTipHelpOveride = ""

        ' Turns off drag-and-drop and the browser's own keyboard shortcuts, and suppresses script
        ' error dialogs, so the browser acts only as this editor's display surface.
        With wbEditor
            .AllowWebBrowserDrop = False
            .WebBrowserShortcutsEnabled = False
            .ScriptErrorsSuppressed = True
        End With

    End Sub
#End Region

#Region "Public Intialization functions"

    Public Sub InitializeScopeEditor(ByVal objSpecification As Specification, ByVal bIsReadonly As Boolean)
        ' m_EditorInit is cleared before anything else, so the control can be initialized again
        ' for a different entity.
        m_EditorInit = False
        m_EditorType = EditorTypes.Scope
        m_bReadOnly = bIsReadonly
        ' Scope and Schedule editors hide the title bar, while System and WorkSection editors fill
        ' it with the entity's notation and title.
        TitleTopBar.Visible = False
        SetEditorLayout()
        ' The object manager is set up for the editor type before InitalizeEditor runs, and every
        ' Initialize method keeps this order.
        m_objOM.InitForScopeEditor(objSpecification)
        InitalizeEditor(objSpecification)
    End Sub

    Public Sub InitializeSystemEditor(ByVal objSystem As SystemEntity, ByVal bIsReadonly As Boolean)
        m_EditorInit = False
        m_EditorType = EditorTypes.System
        m_objSystem = objSystem
        m_bReadOnly = bIsReadonly
        TitleTopBar.ChangeCodeText(m_objSystem.FormatedNotation)
        TitleTopBar.ChangeTitleText(m_objSystem.ClauseTitleFull)
        SetEditorLayout()
        m_objOM.InitForSystemEditor(objSystem)
        InitalizeEditor(objSystem.ParentSpec)
    End Sub

    Public Sub InitializeScheduleEditor(ByVal objSchedule As Schedule, ByVal bIsReadOnly As Boolean)
        m_EditorInit = False
        m_EditorType = EditorTypes.Schedule
        m_bReadOnly = bIsReadOnly
        m_objSchedule = objSchedule
        TitleTopBar.Visible = False
        SetEditorLayout()
        m_objOM.InitForSchedule(objSchedule)
        InitalizeEditor(objSchedule.ParentSpec)
    End Sub

    Public Sub InitializeWorkSectionEditor(ByVal objClassificationItem As ClassificationItem, ByVal bIsReadonly As Boolean)
        m_EditorType = EditorTypes.WorkSection
        m_EditorInit = False
        m_objClassificationItem = objClassificationItem
        m_bReadOnly = bIsReadonly
        TitleTopBar.ChangeCodeText(m_objClassificationItem.FormatedNotation)
        TitleTopBar.ChangeTitleText(m_objClassificationItem.Title)
        ' GetTitleBarIconType reads m_objClassificationItem, so it must be called after that field
        ' is assigned above.
        Dim objIconType As JalriVik.UI.UserControls.TopBarControl.IconTypes = GetTitleBarIconType()
        TitleTopBar.ChangeTopBarIcon(objIconType)
        SetEditorLayout()
        m_objOM.InitForWorkSection(objClassificationItem)
        InitalizeEditor(objClassificationItem.ParentSpec)
    End Sub

    ''' <summary>
    ''' A SpecialItems classification item gets the Redacted icon, and any other type gets the
    ''' WorkSection icon.
    ''' </summary>
    Private Function GetTitleBarIconType() As JalriVik.UI.UserControls.TopBarControl.IconTypes
        If m_objClassificationItem.Type = ClassificationItem.ClassificationItemType.SpecialItems Then
            Return JalriVik.UI.UserControls.TopBarControl.IconTypes.Redacted
        Else
            Return JalriVik.UI.UserControls.TopBarControl.IconTypes.WorkSection
        End If
    End Function

    Public Sub Closing(ByVal objSpecification As Specification)
        Cursor.Current = Cursors.WaitCursor
        Try
            ' The branches are tried in order: a held system, then a classification item, then the
            ' editor type for Scope and Schedule.
            If Me.m_objSystem IsNot Nothing Then
                UnCheckoutSystem(m_objSystem)
            ElseIf m_objClassificationItem IsNot Nothing Then
                UnCheckoutClassificationItem(m_objClassificationItem)
            ElseIf m_EditorType = EditorTypes.Scope Then
                UnCheckoutSystemsFromScopeEditor(objSpecification, m_lstSystemEntityIDs)
            ElseIf m_EditorType = EditorTypes.Schedule Then
                UnCheckoutSchedule(m_objSchedule)
            End If
        Catch ex As Exception
            ' Unlock failures are logged as a warning and not rethrown, so the UI manager still
            ' closes and the editor is still removed from the active list.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.WARNING, "Error unlocking in spec editor. " & ex.Message)
        End Try

        If _uiManager IsNot Nothing Then _uiManager.Closing()
        ' Removes this control from the shared ActiveEditors registry of open specification
        ' editors.
        ActiveEditors.GetInstance.SpecificationEditors.Remove(Me)
        Cursor.Current = Cursors.Default

    End Sub

    Public Sub FocusOffOnSave()
        _uiManager.ForceSelectedToSave(True)
    End Sub

    Public Sub UnCheckoutSystem(ByVal objSystem As SystemEntity)
        Try
            Dim strLoggedInUser As String = UserUtility.LoggedInUserID
            ' The system is checked back in only when it is not Nothing and a user is logged in;
            ' otherwise nothing happens.
            If objSystem IsNot Nothing And Not String.IsNullOrEmpty(strLoggedInUser) Then
                objSystem.Checkin()
            End If
        Catch ex As Exception
            ' The exception is rethrown with the system's EntityID added; when this method is
            ' called from Closing, it ends up logged there.
            Throw New Exception("Error unchecking out system " & objSystem.EntityID.ToString, ex)
        End Try

    End Sub

#End Region

End Class
