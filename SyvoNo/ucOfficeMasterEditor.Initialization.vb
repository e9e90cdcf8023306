' Hosts a web-browser-based editor for office master systems, clauses, schedules and work
' sections, and handles the events raised by its script bridge. Each Initialize*Editor method
' records the editor type, the target object and the read-only flag, prepares the object model
' through m_objOM, and then calls InitalizeEditor. InitalizeEditor fills the HTML template's
' placeholders and streams the page into wbEditor. Events from m_objUI arrive in the m_objUI_*
' handlers, which update m_objOM, mark the office master as needing saving, and re-raise events
' for the hosting form. Disposal tears down toolbar commands only when initialisation finished,
' then disposes and clears both managers.
Imports DorvaBex
Imports replacement = QUAVOVEXSpecificationMisc.Replacement
Imports clsEditor = QuataLix.clsEditor
Imports WebBrowserToolTipProvider = QuataLix.WebBrowserToolTipProvider
Imports JalriVik.UI.UserControls.TopBarControl
Imports QuataLix
Imports SyvoNo.clsEditorScript
Imports System.Xml
Imports ElteNex
Imports ElteNex.GeneralUtils
Imports System.IO
Imports NorleZo
Imports LorneRen
Imports QUAVOVEXLogging

Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

#Region " Events "
    Public Event ShowQUAVOVEXPlus(ByVal strEntityID As String, ByVal strGuidanceID As String, ByVal strManufacturerName As String, ByVal strProductName As String, ByVal enmSelectedEntityType As DorvaBex.Entity.enumEntityType, ByVal boolHasManufacturerClauseItem As Boolean, ByVal boolForceTab As Boolean)
    Public Event ShowQUAVOVEXPlusManufacturerPage(ByVal DefaultManufacturerID As String) 'check for default manufacturer
    Public Event RefreshSystemEditor(ByVal objSystem As DorvaBex.SystemEntity)
    Public Event RefreshClauseEditor(ByVal objClause As DorvaBex.Entity)
    Public Event RefreshWorksectionEditor(ByVal objWorksection As DorvaBex.ClassificationItem)
    ''' <summary>
    ''' Re-raised from the m_objUI handler below with this control as the sender, so listeners can
    ''' tell which editor asked.
    ''' </summary>
    Public Event GetOriginalKeywordName(ByVal sender As Object, ByVal objKeywordID As System.Guid)
    ''' <summary>
    ''' Raised with both the Guid and the Entity resolved from the current specification, so the
    ''' receiver does not need to look the entity up again.
    ''' </summary>
    Public Event ScrollToEntityInAnotherEditor(ByVal objEntityID As System.Guid, ByVal objEntity As DorvaBex.Entity)
    Public Event ShowSchedule(ByVal objSchedule As DorvaBex.Schedule)
#End Region

#Region " Variables "
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on the m_objUI_* handlers below bind to it;
    ''' replacing or clearing this field rebinds or drops those handlers.
    ''' </summary>
    Private WithEvents m_objUI As clsUIManager
    Private m_objToolTipProvider As WebBrowserToolTipProvider

    'variables to indicate what syle we are setting
    Private m_bItalic As Boolean
    ''' <summary>
    ''' Each style flag is kept equal to the Checked state of its toolbar command by
    ''' m_objUI_FormatChange.
    ''' </summary>
    Private m_bBold As Boolean
    Private m_bUnderline As Boolean
    Private m_bStrikethrough As Boolean
    Private m_bSubscript As Boolean
    Private m_bSuperscript As Boolean
    ''' <summary>
    ''' Holds the chosen highlight code as a string; nothing in this part of the class assigns it.
    ''' </summary>
    Private m_strHighlightCode As String

    Private m_objEntity As Entity = Nothing
    Private m_objClassificationItem As ClassificationItem = Nothing
    Private m_objSchedule As Schedule = Nothing
    ''' <summary>
    ''' Only the system, clause and work-section initialisers set m_objEntity; the schedule
    ''' initialiser sets m_objSchedule instead.
    ''' </summary>
    Private m_lstSystemEntityIDs As List(Of Guid) = Nothing

    Private m_bReadOnly As Boolean = False
    Private m_EditorType As EditorTypes
    ''' <summary>
    ''' Set False at the start of every Initialize*Editor call; the Disposed handler cleans up
    ''' toolbar and context menu commands only when this is True.
    ''' </summary>
    Private m_EditorInit As Boolean
    ''' <summary>
    ''' Pending scroll targets, stored as Guid strings while the browser is still loading; a new
    ''' request overwrites the previous one.
    ''' </summary>
    Private m_strScrolltoEntityWhenReady As String
    Private m_strScrolltoKeywordWhenReady As String
    Private m_telThread As Threading.Thread

    ''' <summary>
    ''' Last validate state shown for this editor, re-applied to the ribbon whenever the control is
    ''' entered; Leave shows None without changing this field.
    ''' </summary>
    Private m_enmValidateActionType As ValidateActionAcceptType = ValidateActionAcceptType.None
    Private m_bWasValidatePanelVisible As Boolean = False

    Private _ToolTipHelpOveride As String
    Private m_isActionClicked As Boolean
#End Region

#Region "Constants"
    ''' <summary>
    ''' Values that UpdateValidateRibbonItems receives; None is both the field's starting value and
    ''' the state shown after the control loses focus.
    ''' </summary>
    Public Enum ValidateActionAcceptType
        None
        Management
        AcceptType1
        AcceptType2
        AcceptOrReject
        Acknowledge
        OfficeMasterLocked
        PendingAddedClause
        Unknown
    End Enum

#End Region
#Region " Public Properties"
    Public Property DocumentText As String
        Get
            ' Reads the outer HTML of the element with id MainDoc, which needs a loaded document
            ' containing that element.
            Return wbEditor.Document.GetElementById("MainDoc").OuterHtml
        End Get
        Set(ByVal value As String)
            ' Setting OuterHtml replaces the MainDoc element itself rather than only its contents,
            ' so the new value must carry the MainDoc element again for later reads to succeed.
            wbEditor.Document.GetElementById("MainDoc").OuterHtml = value
        End Set
    End Property

    Public ReadOnly Property ToolTipProvider As WebBrowserToolTipProvider
        Get
            Return m_objToolTipProvider
        End Get
    End Property

    Public Property ToolTipHelpOveride As String
        Set(value As String)
            _ToolTipHelpOveride = value
        End Set
        Get
            Return _ToolTipHelpOveride
        End Get
    End Property

#End Region

#Region "Constructor"
    ''' <summary>
    ''' With error set to True the compiler refuses any call to this constructor, so code must use
    ''' the overload that takes licence information.
    ''' </summary>
    <Obsolete("", True)> Public Sub New()
        InitializeComponent()
        m_objOM = New ObjectModelManager(Me.pnlInvokeCk, m_objLicenceInfo)
        m_objUI = New clsUIManager()
        m_objToolTipProvider = New WebBrowserToolTipProvider(Me.wbEditor)
        With Me.wbEditor  'avoid 'no document' js errors
            .AllowWebBrowserDrop = False
            .WebBrowserShortcutsEnabled = False
            .ScriptErrorsSuppressed = True
        End With
    End Sub

    Public Sub New(objLicenceInfo As NorleZo.LicenceInfo)
        InitializeComponent()
        ' Licence info must be stored before the ObjectModelManager is built, because the manager
        ' receives it.
        m_objLicenceInfo = objLicenceInfo
        m_objOM = New ObjectModelManager(Me.pnlInvokeCk, m_objLicenceInfo)
        m_objUI = New clsUIManager()
        m_objToolTipProvider = New WebBrowserToolTipProvider(Me.wbEditor)
        _ToolTipHelpOveride = ""
        ' With drop and shortcuts disabled, the page cannot be replaced by a dropped file or
        ' changed by browser keys such as back and refresh; script errors are hidden from the
        ' user.
        With Me.wbEditor  'avoid 'no document' js errors
            .AllowWebBrowserDrop = False
            .WebBrowserShortcutsEnabled = False
            .ScriptErrorsSuppressed = True
        End With
        m_isActionClicked = False

        'Setting editor locations
        Me.LabelX1.Location = New Point(1, Me.TitleTopBar.Height)
        ' Moves the label, panels and browser down so they sit just below the title bar, which
        ' starts at y = 0; for example, a 30 pixel bar puts Panel1 at y = 31.
        Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.TitleTopBar.Height + 1)
        Me.pnlPublished.Location = New Point(Me.pnlPublished.Location.X, Me.TitleTopBar.Height + 1)
        Me.wbEditor.Location = New Point(1, Me.TitleTopBar.Height + Me.LabelX1.Height)
    End Sub
#End Region

#Region "Initialise"
    Public Sub InitializeSystemEditor(ByVal objSystem As DorvaBex.SystemEntity, ByVal bIsReadonly As Boolean)
        ' The editor type, entity and read-only flag must be set before SetTopBar, because
        ' GetTitleBarIconType reads all three.
        Me.m_EditorInit = False
        Me.m_EditorType = EditorTypes.System
        Me.m_objEntity = objSystem
        Me.m_bReadOnly = bIsReadonly
        Me.TitleTopBar.SetTopBar(objSystem.FormatedNotation, objSystem.ClauseTitleFull, Me.GetTitleBarIconType)

        Me.m_objOM.InitForSystemEditor(objSystem)
        ' InitalizeEditor sets pnlPublished.Visible and the unlock button's enabled state, so the
        ' checks below must follow it; they can only disable controls, never enable them.
        Me.InitalizeEditor(objSystem.ParentSpec)


        'CHECK IF OFFICE MASTER ALREADY HAVE IS FORK
        If (OfficeMasterCache.SharedManager.DoesOMHaveDraftVersion(objSystem.EntityID) And btnOMUnlock.Enabled) Then
            btnOMUnlock.Enabled = False
            btnOMUnlock.Tooltip = "Office Master already has draft version"
        ElseIf Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSystem.GetTotalServiceLevel, True) Then
            btnOMUnlock.Enabled = False
            btnOMUnlock.Tooltip = "Office Master not in service level"
        End If

        'Check if office master is in service level and is in draft
        If Me.pnlPublished.Visible = False Then
            If Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSystem.GetTotalServiceLevel, True) Then
                Me.m_objPublishOMRibbonCommand.Enabled = False
                Me.m_objSaveDraftOMRibbonCommand.Enabled = False
                btnPublish.Enabled = False
                btnSaveDraft.Enabled = False
                btnPublish.Tooltip = "Office Master not in service level"
                btnSaveDraft.Tooltip = "Office Master not in service level"
            End If
        End If
    End Sub

    Public Sub InitializeClauseEditor(ByVal objClause As DorvaBex.Entity, ByVal bIsReadonly As Boolean)
        'enumItemType removed
        Me.m_EditorInit = False
        Me.m_EditorType = EditorTypes.Clause
        Me.m_objEntity = objClause
        Me.m_bReadOnly = bIsReadonly
        Me.TitleTopBar.SetTopBar(objClause.FormatedNotation, objClause.ClauseTitleFull, Me.GetTitleBarIconType)

        Me.m_objOM.InitForClauseEditor(objClause)
        Me.InitalizeEditor(objClause.ParentSpec)

        'CHECK IF OFFICE MASTER ALREADY HAVE IS FORK
        If (OfficeMasterCache.SharedManager.DoesOMHaveDraftVersion(objClause.EntityID) And btnOMUnlock.Enabled) Then
            btnOMUnlock.Enabled = False
            btnOMUnlock.Tooltip = "Office Master already has draft version"
        ElseIf Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objClause.GetTotalServiceLevel, True) Then
            btnOMUnlock.Enabled = False
            btnOMUnlock.Tooltip = "Office Master not in service level"
        End If

        'Check if office master is in service level and is in draft
        If Me.pnlPublished.Visible = False Then
            If Not ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objClause.GetTotalServiceLevel, True) Then
                Me.m_objPublishOMRibbonCommand.Enabled = False
                Me.m_objSaveDraftOMRibbonCommand.Enabled = False
                btnPublish.Enabled = False
                btnSaveDraft.Enabled = False
                btnPublish.Tooltip = "Office Master not in service level"
                btnSaveDraft.Tooltip = "Office Master not in service level"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets no title bar and leaves m_objEntity untouched, so a schedule editor keeps whatever
    ''' header the designer gave it; the SpecEditor template is used.
    ''' </summary>
    Public Sub InitializeScheduleEditor(ByVal objSchedule As DorvaBex.Schedule,
                                    ByVal bIsReadOnly As Boolean)
        Me.m_EditorInit = False
        Me.m_EditorType = EditorTypes.Schedule

        Me.m_bReadOnly = bIsReadOnly
        Me.m_objSchedule = objSchedule

        Me.m_objOM.InitForSchedule(objSchedule)
        Me.InitalizeEditor(objSchedule.ParentSpec)
    End Sub

    Public Sub InitializeWorkSectionEditor(ByVal objClassificationItem As DorvaBex.PreliminaryEntity,
                                           ByVal bIsReadonly As Boolean)
        Me.m_EditorType = EditorTypes.WorkSection
        Me.m_EditorInit = False

        ' The work-section item is stored in m_objEntity, so the refresh handler sees it there and
        ' not in m_objClassificationItem.
        Me.m_objEntity = objClassificationItem
        Me.m_bReadOnly = bIsReadonly

        ' Uses Title rather than ClauseTitleFull, and the icon comes from IconTypes.Worksection
        ' because m_EditorType was set first.
        Me.TitleTopBar.SetTopBar(objClassificationItem.FormatedNotation, objClassificationItem.Title, Me.GetTitleBarIconType)

        Me.m_objOM.InitForWorkSection(objClassificationItem)
        Me.InitalizeEditor(objClassificationItem.ParentSpec)
    End Sub

    ''' <summary>
    ''' Each icon value has a read-only variant one higher; for example, an editable entity whose
    ''' Type converts to 2 gives 2*2+5 = 9, and the read-only form gives 10.
    ''' </summary>
    Private Function GetTitleBarIconType()
        Dim intIconTypeValueToAdd As Integer = 0
        If Me.m_EditorType = EditorTypes.WorkSection Then
            intIconTypeValueToAdd = IconTypes.Worksection
        Else
            intIconTypeValueToAdd = Me.GetIconTypeFromEntityType
        End If

        If Me.m_bReadOnly Then
            Return intIconTypeValueToAdd + 1
        Else
            Return intIconTypeValueToAdd
        End If
    End Function

    Public Sub FocusOffOnSave()
        ' Forces the selected field to save only when the editor is not published and the UI
        ' manager still exists.
        If m_objUI IsNot Nothing AndAlso Not IsPublished() Then
            m_objUI.ForceSelectedToSave(True)
        End If
    End Sub
    Private Function GetIconTypeFromEntityType()
        ' Maps the entity type to an icon value: Type 0 gives 5, Type 1 gives 7, and so on in
        ' steps of two, leaving room for the read-only value one higher. Throws if m_objEntity is
        ' Nothing, as it is for schedule editors.
        Return CInt(m_objEntity.Type) * 2 + 5
    End Function

    Public Sub Closing(ByVal objSpecification As Specification)
        Cursor.Current = Cursors.WaitCursor
        'unregsiter events
        If (Not (Me.m_objUI Is Nothing)) Then
            ' Lets the UI manager unregister its events before a full garbage collection runs, so
            ' released browser objects can be collected.
            Me.m_objUI.Closing()
        End If

        'garbage collection after closing each editor
        GC.Collect()
        Cursor.Current = Cursors.Default
    End Sub

    Public Sub UnCheckoutClause(ByVal objClause As Entity)
        Try
            Dim strUserID As String
            ' Check-in is skipped when no user is logged in or the clause is Nothing; any failure
            ' is rethrown with the clause id in the message.
            strUserID = UserUtility.LoggedInUserID

            If (objClause IsNot Nothing) And (Not String.IsNullOrEmpty(strUserID)) Then
                objClause.Checkin()
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out Clause " & objClause.EntityID.ToString, ex)
        End Try

    End Sub

    Public Sub UnCheckoutSystemsFromScopeEditor(ByVal objSpecification As Specification, ByVal lstSystemEntityIDs As List(Of Guid))
        Try
            Dim strUserID As String
            strUserID = UserUtility.LoggedInUserID

            ' Only the universal keywords of the specification are checked in; the list of system
            ' entity ids is not consulted here.
            If (objSpecification IsNot Nothing) And (Not String.IsNullOrEmpty(strUserID)) Then

                'Checkin all universal keywords
                DorvaBex.Keyword.CheckinAllUniversalKeywords(objSpecification)
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out systems in scope editor", ex)
        End Try

    End Sub

    Public Sub UnCheckoutClassificationItem(ByVal objClassificationItem As ClassificationItem)
        Try
            Dim strUserID As String
            strUserID = UserUtility.LoggedInUserID

            ' Same pattern as UnCheckoutClause, but the rethrown message carries the
            ' ClassificationItemID.
            If (objClassificationItem IsNot Nothing) And (Not String.IsNullOrEmpty(strUserID)) Then
                objClassificationItem.Checkin()
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out prelim " & objClassificationItem.ClassificationItemID.ToString, ex)
        End Try

    End Sub

    Public Sub CheckinSchedule(ByVal objSchedule As Schedule)
        Try
            Dim strUserID As String
            strUserID = UserUtility.LoggedInUserID

            ' Same pattern again; the rethrown message carries the ScheduleID.
            If (objSchedule IsNot Nothing) And (Not String.IsNullOrEmpty(strUserID)) Then
                objSchedule.Checkin()
            End If
        Catch ex As Exception
            Throw New Exception("Error unchecking out schedule " & objSchedule.ScheduleID.ToString, ex)
        End Try

    End Sub

    Private Sub ucOfficeMasterEditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Commands are cleaned up only when an Initialize*Editor call finished and both managers
        ' still exist, so disposing a control that was never initialised skips that step.
        If (Not Me.m_objOM Is Nothing) AndAlso (Not Me.m_objUI Is Nothing) AndAlso
            Me.m_EditorInit Then

            'close our specific cammand bars and clean up our commands
            Me.CleanupToolbarCommands()
            Me.CleanUpContextMenuCommands()

        End If

        'clean up the object model and the UI
        If (Not Me.m_objOM Is Nothing) Then
            ' Each manager is disposed and then set to Nothing; handlers such as
            ' m_objUI_EditorItemUpdated check for Nothing after yielding to the message loop.
            Me.m_objOM.Dispose()
            Me.m_objOM = Nothing
        End If

        If (Not Me.m_objUI Is Nothing) Then
            Me.m_objUI.Dispose()
            Me.m_objUI = Nothing
        End If

        Me.m_objSuperBoxManager = Nothing
        Me.m_objSuperPanelManager = Nothing

    End Sub

    Private Sub ucOfficeMasterEditor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Restores the validate ribbon state this editor last stored, because Leave replaced it
        ' with None.
        Me.UpdateValidateRibbonItems(m_enmValidateActionType)
    End Sub

    Private Sub ucOfficeMasterEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Turns off formatting and clipboard commands and clears the validate ribbon state so
        ' another control does not inherit this editor's commands.
        Me.UpdateFormattingItems(False)
        Me.UpdateCutCopyPaste(False)
        Me.UpdateValidateRibbonItems(ValidateActionAcceptType.None)
    End Sub

#End Region

#Region " Private Methods "

    Private Sub InitalizeEditor(ByVal objSpec As Specification)
        Dim strEditorHTML As String = ""
        ' System, clause and schedule editors share the SpecEditor template; ProjectDetails leaves
        ' the HTML empty, and any other type throws.
        Select Case Me.m_EditorType
            Case EditorTypes.System, EditorTypes.Clause, EditorTypes.Schedule
                strEditorHTML = My.Resources.SpecEditor
            Case EditorTypes.WorkSection
                strEditorHTML = My.Resources.WorksectionEditor
            Case EditorTypes.ProjectDetails
            Case Else
                Throw New ArgumentException("Invalid editor type")
        End Select

        'init the sub managers
        Me.m_objSuperBoxManager = New QuataLix.QUAVOVEXSuperBoxManager(m_objLicenceInfo, objSpec.SaveReminderManager)
        Me.m_objSuperPanelManager = New QuataLix.QUAVOVEXSuperPanelManager(objSpec, Me)

        'Call a command that creates the toolbars
        Me.InitialiseToolbarCommands()

        'Call a command that creates the contextmenu
        Me.InitialiseContextMenuCommands()

        ' The published panel is shown exactly when the editor is read-only; the initialisers test
        ' its visibility later to decide whether to restrict publishing.
        pnlPublished.Visible = m_bReadOnly

        'Display/hide unlock button in (en/dis)abled based on permissions
        btnOMUnlock.Enabled = PermissionsManager.SharedManager.CanPerformOfficeMastersActions

        ' Read-only editors cannot save a draft or publish; the initialisers may later disable
        ' these commands for a further reason.
        m_objSaveDraftOMRibbonCommand.Enabled = Not m_bReadOnly
        m_objPublishOMRibbonCommand.Enabled = Not m_bReadOnly

        'load the validate CSS and JS if the user has a valid validate licence
        Dim strValidateCSS As String = ""

        ' Without notification permission the placeholder is replaced with an empty string, so the
        ' template still loads, just without validate styling or script.
        If ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(False) Then
            strValidateCSS = My.Resources.Resources.ValidateCSS
        End If

        strEditorHTML = strEditorHTML.Replace("#VALIDATE_CSS_PLACEHOLDER#", strValidateCSS)

        Dim strValidateJS As String = ""

        If ValidateOptions.CurrentOptions.HasPermissionToSeeNotifications(False) Then
            strValidateJS = My.Resources.Resources.ValidateJS
        End If

        strEditorHTML = strEditorHTML.Replace("#VALIDATE_JS_PLACEHOLDER#", strValidateJS)
        ' The template's placeholders are filled with plain string replacement; a placeholder
        ' missing from the template is left unchanged and causes no error.
        strEditorHTML = strEditorHTML.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath)

        strEditorHTML = strEditorHTML.Replace("#JQUERY#", JavaScriptResources.JQuery)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_SCROLL_TO#", JavaScriptResources.JQueryScrollTo)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_BLOCK_UI#", JavaScriptResources.JQueryBlockUI)

        ' The page is encoded with the system default ANSI code page and handed to the browser as
        ' a stream; loading finishes asynchronously, which is why the scroll methods check
        ' ReadyState.
        Dim objBrowserMemoryStream As New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strEditorHTML))
        wbEditor.DocumentStream = objBrowserMemoryStream

        ' Links the browser to the same save reminder manager that the super box manager uses.
        wbEditor.SetSaveReminderManager(objSpec.SaveReminderManager)

    End Sub
    ''' <summary>
    ''' Loads the webbrowser to html so that the toolbar, etc loading does not time the editor loading
    ''' </summary>
    Private Sub InitalizeBlankEditor()
        ' Accepts only system and clause types, plus the empty ProjectDetails case; schedule and
        ' work-section editors throw here. No validate placeholders, sub-managers or save reminder
        ' are set up.
        Dim strEditorHTML As String = ""
        Select Case Me.m_EditorType
            Case EditorTypes.System, EditorTypes.Clause
                strEditorHTML = My.Resources.SpecEditor
            Case EditorTypes.ProjectDetails
            Case Else
                Throw New ArgumentException("Invalid editor type")
        End Select

        'Call a command that creates the toolbars
        Me.InitialiseToolbarCommands()

        'Call a command that creates the contextmenu
        Me.InitialiseContextMenuCommands()

        strEditorHTML = strEditorHTML.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath)

        strEditorHTML = strEditorHTML.Replace("#JQUERY#", JavaScriptResources.JQuery)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_SCROLL_TO#", JavaScriptResources.JQueryScrollTo)
        strEditorHTML = strEditorHTML.Replace("#JQUERY_BLOCK_UI#", JavaScriptResources.JQueryBlockUI)

        Dim objBrowserMemoryStream As New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strEditorHTML))
        wbEditor.DocumentStream = objBrowserMemoryStream

    End Sub

    ''' <summary>
    ''' Scrolls now if the document has finished loading; otherwise keeps the id as a string for
    ''' later.
    ''' </summary>
    Public Sub ScrollToEntity(ByVal objEntityID As System.Guid)
        'check the readystate of the webbrowser
        If wbEditor.ReadyState = WebBrowserReadyState.Complete Then
            'move the browser to the relevent entity
            Me.m_objUI.ScrollToEntity(objEntityID.ToString)
        Else
            'save the status untill the browser is ready
            Me.m_strScrolltoEntityWhenReady = objEntityID.ToString
        End If
    End Sub

    ''' <summary>
    ''' Both ids are kept when the document is not ready, because a keyword is found inside its
    ''' parent entity.
    ''' </summary>
    Public Sub ScrollToKeyword(ByVal objparentEntityID As System.Guid, ByVal objKeywordID As System.Guid)
        'check the readystate of the webbrowser
        If wbEditor.ReadyState = WebBrowserReadyState.Complete Then
            'move the browser to the relevent entity
            Me.m_objUI.ScrollToKeyword(objparentEntityID.ToString, objKeywordID.ToString)
        Else
            'save the status untill the browser is ready
            Me.m_strScrolltoKeywordWhenReady = objKeywordID.ToString
            Me.m_strScrolltoEntityWhenReady = objparentEntityID.ToString
        End If
    End Sub

    Private Sub m_objUI_GetOriginalKeywordName(ByVal objKeywordID As System.Guid) Handles m_objUI.GetOriginalKeywordName
        RaiseEvent GetOriginalKeywordName(Me, objKeywordID)
    End Sub

    ''' <summary>
    ''' Refreshes the entity after the bulk update has been completed
    ''' </summary>
    Private Sub m_objUI_RefreshEditor() Handles m_objUI.RefreshEditor
        ' System, clause and work-section initialisers all set m_objEntity, so the editor type
        ' decides which refresh event is raised.
        If Not Me.m_objEntity Is Nothing Then
            ' Only system and clause editors raise a refresh from m_objEntity; a work-section
            ' editor stored there raises none.
            If Me.m_EditorType = EditorTypes.System Then
                RaiseEvent RefreshSystemEditor(Me.m_objEntity)
            ElseIf Me.m_EditorType = EditorTypes.Clause Then
                RaiseEvent RefreshClauseEditor(Me.m_objEntity)
            End If
        ElseIf Not Me.m_objClassificationItem Is Nothing Then
            RaiseEvent RefreshWorksectionEditor(Me.m_objClassificationItem)
        ElseIf Not Me.m_objSchedule Is Nothing Then
            'schedule should not be refreshed
        End If

    End Sub
    Private Sub m_objUI_ShowParkButtonPopupMenu(ByVal quavovexID As String, ByVal rect As System.Drawing.Rectangle) Handles m_objUI.ShowParkButtonPopupMenu
        ' The rectangle is in browser client coordinates; the menu opens 3 pixels below its
        ' bottom-left corner. For example, rect (10, 20, 50, 15) gives client point (10, 38),
        ' which is converted to screen coordinates.
        Dim point As Point = wbEditor.PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))
        Me.biParkButtonContextMenu.Popup(point)

    End Sub
    ''' <summary>
    ''' Updates the object model, relevent controls and adds the entry to the log
    ''' </summary>
    ''' <param name="UpdatedItemType">A string to indicate what was updated by the user</param>
    Private Sub m_objUI_EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As System.Collections.Hashtable) Handles m_objUI.EditorItemUpdated
        Try

            'we need to detect if the was was made in the current session
            Me.m_bOfficeMasterNeedsSaving = True

            'allow an update to the screen
            System.Windows.Forms.Application.DoEvents()
            ' DoEvents can process other messages, including disposal, which clears m_objUI; stop
            ' here if that happened.
            If Me.m_objUI Is Nothing Then
                Exit Sub
            End If

            Dim bIsNameChange As Boolean = False

            ' bIsNameChange is filled by reference when the update renamed a keyword, so the
            ' browser is told the new name taken from objData("data").
            Dim bResult As Boolean = Me.m_objOM.EditorItemUpdated(UpdatedItemType, objData, bIsNameChange)

            If bIsNameChange Then
                Me.m_objUI.UpdatedKeywordName(CStr(objData("GUID")), CStr(objData("data")))
            End If

            'Get the old value and restore it
            If bResult = False Then
                If objData.ContainsKey("oldData") Then
                    m_objUI.UpdatedKeyword(CType(objData.Item("oldData"), Xml.Linq.XElement), objData.Item("GUID"), True, False, False)
                End If
            End If
            Me.UpdateContextMenu()

        Catch ex As Exception
            ' Errors are logged as warnings and not rethrown, so a failed update does not break
            ' the script event chain.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Set the user's wish to change the status of a keyword
    ''' </summary>
    ''' <param name="strItemID">The id of the keyword to change the status of</param>
    ''' <param name="objNewStatus">The new status of the keyword (Confirmed or Omitted)</param>
    Private Sub m_objUI_SetKeywordStatus(ByVal strItemID As String, ByVal objNewStatus As Keyword.KeywordStatuses, ByVal strEntityID As String, ByRef bResult As Boolean) Handles m_objUI.SetKeywordStatus
        Cursor.Current = Cursors.WaitCursor

        ' bResult is ByRef, so the value goes back to the raiser of SetKeywordStatus in m_objUI.
        bResult = Me.m_objOM.SetKeywordStatus(strItemID, objNewStatus, strEntityID)

        'we need to detect if the was was made in the current session
        Me.m_bOfficeMasterNeedsSaving = True

        If bResult Then

            ' With no keyword selected but a classification item selected, the id is rewritten to
            ' the element id used for that item's description; for example, id abc becomes
            ' CLA_abc_U_Des.
            If Me.m_objSelectedKeyword Is Nothing AndAlso
                Not m_objSelectedClassificationItem Is Nothing Then
                strItemID = "CLA_" & strItemID & "_U_Des"
            End If
            'update interface
            Me.m_objUI.SetKeywordVisibility(strItemID, objNewStatus)
            UpdateContextMenu() 'set context menu visibility for 'attach noteattachment'
        End If

        ' The wait cursor is reset on both outcomes; an exception thrown by the object model would
        ' leave it showing.
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Events recived from the editor when a text fomat chagne is detected
    ''' </summary>
    ''' <param name="strID">The ID of the text format that has changed</param>
    ''' <param name="bSetTo">Detail on if it is set or not</param>
    Private Sub m_objUI_FormatChange(ByVal strID As String, ByVal bSetTo As Boolean) Handles m_objUI.FormatChange

        'change the status of the relevent piece of formatting
        Select Case strID
            ' Each known id sets both the stored flag and its toolbar command's checked state;
            ' unknown ids change nothing but still mark the document dirty.
            Case "Bold" : Me.m_bBold = bSetTo : Me.BoldCommand.Checked = bSetTo
            Case "Italic" : Me.m_bItalic = bSetTo : Me.ItalicCommand.Checked = bSetTo
            Case "Underline" : Me.m_bUnderline = bSetTo : Me.UnderlineCommand.Checked = bSetTo
            Case "StrikeThrough" : Me.m_bStrikethrough = bSetTo : Me.StrikethroughCommand.Checked = bSetTo
            Case "Subscript" : Me.m_bSubscript = bSetTo : Me.SubscriptCommand.Checked = bSetTo
            Case "Superscript" : Me.m_bSuperscript = bSetTo : Me.SuperscriptCommand.Checked = bSetTo
        End Select

        'we need to detect if the was was made in the current session
        Me.m_bOfficeMasterNeedsSaving = True

    End Sub
    Private Sub m_objUI_ScrollToEntityInAnotherEditor(ByVal strEntityID As String) Handles m_objUI.ScrollToEntityInAnotherEditor
        Try
            Dim objUID As Guid
            ' A value that is not a Guid is ignored silently; any exception from the lookup or the
            ' raised event is logged as a warning and not rethrown.
            If Not Guid.TryParse(strEntityID, objUID) Then Return

            Dim objEntity As Entity = Me.m_objOM.GetSpecification.GetEntityByID(objUID)
            RaiseEvent ScrollToEntityInAnotherEditor(objEntity.EntityID, objEntity)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub

    Private Sub m_objUI_ShowSchedule(ByVal strScheduleID As String) Handles m_objUI.ShowSchedule
        Try
            Dim objUID As Guid
            If Not Guid.TryParse(strScheduleID, objUID) Then Return

            ' Follows the same parse, look up, raise and log pattern as the entity scroll handler,
            ' using the schedule lookup instead.
            Dim objSchedule As Schedule = Me.m_objOM.GetSpecification.GetScheduleByID(objUID)
            RaiseEvent ShowSchedule(objSchedule)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub
    Private Sub m_objUI_ViewUserComment(ByVal strEntityID As String, ByVal strElementID As String) Handles m_objUI.ViewUserComment
        ' Comment viewing is handled only in system editors; other editor types ignore the event.
        If Me.m_EditorType = EditorTypes.System Then
            Dim objTemp As DorvaBex.QUAVOVEXSpecObject = Nothing
            Dim objUserGuidance As DorvaBex.UserGuidance = Nothing
            Dim objSystemEntity As DorvaBex.SystemEntity = m_objOM.GetSystemEntity

            Dim objEntity As DorvaBex.Entity
            Dim objUID As Guid
            If Guid.TryParse(strEntityID, objUID) Then
                objEntity = objSystemEntity.GetEntityByID(objUID)
                If objEntity IsNot Nothing Then

                    ' Keyword comment element ids have the form KWComment_ followed by the
                    ' keyword's Guid; the prefix is removed before parsing, and an unparsable or
                    ' unknown keyword ends the handler.
                    If strElementID.StartsWith("KWComment_") Then
                        'get the keyword 
                        strElementID = strElementID.Replace("KWComment_", "")

                        Dim otherelelemtnid As Guid
                        If Not Guid.TryParse(strElementID, otherelelemtnid) Then Return
                        Dim objKeyword As DorvaBex.Keyword = objEntity.GetKeywordByID(otherelelemtnid)
                        If objKeyword Is Nothing Then Return
                        objTemp = objKeyword
                        ' Only the first item of the user guidance collection is edited, for both
                        ' keywords and entities.
                        objUserGuidance = objKeyword.GetUserGuidance()(0)

                    ElseIf strElementID.StartsWith("EntComment_") Then
                        'get the entity
                        objTemp = objEntity
                        objUserGuidance = objEntity.GetUserGuidance()(0)

                    End If

                    ' Reached with objTemp and objUserGuidance still Nothing when the element id
                    ' has neither prefix.
                    EditUserNote(objTemp, objUserGuidance)
                End If
            End If

        End If


    End Sub


    Private Sub m_objUI_TextSelected(ByVal bSelected As Boolean) Handles m_objUI.TextSelected
        If bSelected Then
            ' Cut needs both a selection and an editable field; copy needs only a selection.
            If Me.EditableField Then
                Me.m_objCutCommand.Enabled = True
            Else
                Me.m_objCutCommand.Enabled = False
            End If

            Me.m_objCopyCommand.Enabled = True
        Else
            Me.m_objCutCommand.Enabled = False
            Me.m_objCopyCommand.Enabled = False
        End If
    End Sub
#End Region

End Class
