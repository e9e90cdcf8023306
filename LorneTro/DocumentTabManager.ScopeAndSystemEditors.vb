Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.Editors
Imports Microsoft.ApplicationInsights.DataContracts
Imports Microsoft.VisualBasic.ApplicationServices
Imports ElteNex
Imports ElteNex.Enums
Imports ElteNex.EventArgs
Imports ElteNex.Structures
Imports DorvaBex
Imports QuataLix
Imports NorleZo
Imports QUAVOVEXSpecificationUtil
Imports System.ServiceModel
Imports JalriVik.Insights


Partial Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region " Member Variables "

    ' m_objDockManager, m_objDockTabs and m_objOpenDocumentTabs (the tabs, tracked as they are
    ' created, before their editor is attached) are the WithEvents fields of DocumentTabManager.vb.

#End Region

    ''' <summary>
    ''' The tab key comes from the member specification's ScopeEditorID, while the systems check
    ''' and the editor use the objSpec argument.
    ''' </summary>
    Public Sub DisplayScopeEditor(objSpec As Specification)
        Dim objItem As DockContainerItem

        ' Scope editor is always the first document to open.
        ' Because of this the scope editors ID is always the specification ID.
        Dim strDockTabTitle As String = String.Format("Scope_{0}", m_objSpecification.ScopeEditorID)

        Dim objDockTabs As Bar = GetBarWithEditor(strDockTabTitle)
        Dim intExisting As Integer = objDockTabs.Items.IndexOf(strDockTabTitle)

        ' The systems check runs even when the outline tab is already open. Without systems
        ' the existing tab is not switched to, and IsScopeEditorOpen is left unchanged.
        Dim hasSystems As Boolean = objSpec.HasSystems()

        If Not hasSystems Then
            MessageBox.Show("To edit the outline specification please add some systems to your job.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Benchmarker.BenchMark.End("Editor.Open.Outline", "No systems to display")
            Return
        End If

        If intExisting = -1 Then
            Dim obj As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.OutlineEditor))

            m_objSpecification.SuppressEmptyValueUpdate = True
            obj.OpenOutlineSpec(m_objSpecification)
            m_objSpecification.SuppressEmptyValueUpdate = False

            ' Cancelling returns before any tab item is created or tracked, and before
            ' IsScopeEditorOpen is set.
            If obj IsNot Nothing AndAlso obj.Cancel Then
                ' This can come back Nothing if the user clicks Cancel
                Return
            End If

            Dim strDockTabText = FormatDockTabTitle("Outline specification")

            ' Create a new editor (hidden)...
            objItem = New DockContainerItem(strDockTabTitle, strDockTabText)
            objItem.Image = My.Resources.outline_spec_16x16
            objItem.Tooltip = "Outline Specification"
            ' The item is added to the observable collection before it has a Control, so
            ' collection observers see it without an editor attached.
            Me.m_objOpenDocumentTabs.Add(objItem)

            ' The outline editor wires a smaller set of events than the system editor in
            ' DisplaySystemEditor. Events such as SystemDeleted, AddNewClause or ShowSchedule
            ' are not handled for this editor.
            Dim objEditor As New ucSpecificationEditor(Me.m_objLicenceInfo)
            AddHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
            AddHandler objEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
            AddHandler objEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
            AddHandler objEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
            AddHandler objEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
            AddHandler objEditor.ShowSpecialValueReport, AddressOf Editor_DisplaySpecialValueReport
            AddHandler objEditor.SystemUpdated, AddressOf Editor_SystemUpdated
            AddHandler objEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
            AddHandler objEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
            AddHandler objEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
            AddHandler objEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
            AddHandler objEditor.RefreshScopeEditor, AddressOf Editor_RefreshScopeEditor
            AddHandler objEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
            AddHandler objEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
            AddHandler objEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
            AddHandler objEditor.OnValidateAcceptAll, AddressOf Editor_ValidateAcceptAll
            AddHandler objEditor.OnValidateAcceptAllRefDocChanges, AddressOf Editor_ValidateAcceptAllRefDocChanges
            AddHandler objEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
            AddHandler objEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
            AddHandler objEditor.OnValidateHideUpdates, AddressOf Editor_ValidateHideUpdates
            AddHandler objEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
            AddHandler objEditor.OnValidateSuppressUpdates, AddressOf Editor_ValidateSuppressUpdates
            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            ' Access-denied events go straight to the shared controller, not to a handler in
            ' this class.
            AddHandler objEditor.ServiceAccessDenied, AddressOf QUAVOVEXFatController.SharedController.ForceTimedPing

            ' Initialise the scope editor
            objEditor.InitializeScopeEditor(objSpec, Me.IsReadOnlyMode())

            ' Set this to whether or not the editor is dirty. (if so it's probably come from file).
            objItem.Text = FormatDockTabTitle("Outline specification", Me.IsEditorDirty(objEditor))

            ' ...and associate the editor with the dock item.
            objItem.Control = objEditor

            ' Control is attached before the item is added to the bar, so the tab never exists
            ' without its editor.
            objDockTabs.Items.Add(objItem)
            If objDockTabs.Visible = False Then objDockTabs.Visible = True

            ' Set the newly added tab to selected.
            objDockTabs.SelectedDockTab = objDockTabs.Items.IndexOf(objItem)

            objDockTabs.RecalcLayout()
            ' DoEvents lets the layout from RecalcLayout process before focusing. It also
            ' pumps other pending messages, so other handlers can run here.
            System.Windows.Forms.Application.DoEvents()
            objItem.Focus()

            ' The event text is the formatted tab text, including doubled ampersands,
            ' compression and any " *" suffix.
            JalriVik.Insights.Client.Telemetry.AddEvent($"{objItem.Text} opened")
        Else
            objDockTabs.SelectedDockTab = objDockTabs.Items.IndexOf(strDockTabTitle)
            objDockTabs.RecalcLayout()

            ' The benchmark is ended here only on the no-systems and already-open paths.
            Benchmarker.BenchMark.End("Editor.Open.Outline", "Outline spec already open")

            System.Windows.Forms.Application.DoEvents()
            ' On the already-open path the bar receives focus, not the item.
            objDockTabs.Focus()
        End If
        ' This is reached on both the new-tab and already-open paths, but not after the
        ' no-systems or cancel returns.
        objSpec.IsScopeEditorOpen = True

    End Sub

    Private Function IsEditorDirty(ByRef objEditor As ucSpecificationEditor) As Boolean
        Dim lstSaveItems As List(Of SaveListItem) = m_objSpecification.SaveListManager.GetEditorSaveItems(objEditor.EditorID)
        ' Any pending save item for this editor's ID counts as dirty.
        If lstSaveItems.Any Then Return True Else Return False
    End Function


    ''' <summary>
    ''' If a tab needs to be dirty then use the * suffix. Use this method to get the
    ''' correct tab title before updating an existing tab, or creating a new one.
    ''' </summary>
    ''' <param name="strTitle"></param>
    ''' <param name="bIsDirty"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FormatDockTabTitle(strTitle As String, Optional bIsDirty As Boolean = False) As String

        ' First replace any ampersand signs with 2 ampersands so the tab shows the correct text.
        strTitle = strTitle.Replace("&", "&&")

        Dim strNewTitle As String
        ' The 30 character threshold is measured after the ampersands are doubled. A 29
        ' character title containing one "&" becomes 30 and is compressed.
        If strTitle.Length >= 30 Then
            strNewTitle = StringOperations.CompressString(strTitle, 17, strTitle.Length - 13)
        Else
            strNewTitle = strTitle
        End If
        ' The dirty marker is appended after compression, so it is never cut off. For example
        ' "Outline specification" becomes "Outline specification *".
        If bIsDirty Then strNewTitle = String.Format("{0} *", strNewTitle)
        Return strNewTitle
    End Function

    Public Sub DisplaySystemEditor(ByVal objSystem As SystemEntity)

        ' A failed status check returns before any tab lookup, so nothing is opened or
        ' selected.
        If QUAVOVEXFatController.SharedController.CheckEntityStatus(objSystem, ElteNex.Enums.modEnum.PostRemoveAction.OpenSystem) = False Then
            Return
        End If

        Dim objItem As DevComponents.DotNetBar.DockContainerItem
        Dim strDockTabTitle As String

        ' In the edit office master scenario we need to generate a unique
        ' dock tab title.
        If objSystem.ParentSpec.IsOfficeMasterEditor = True Then
            ' OpenSystemEntity looks tabs up by the bare EntityID only. For an office master
            ' tab that lookup misses and falls through to DisplaySystemEditor, where this
            ' "OM_" key finds the existing tab and just selects it.
            strDockTabTitle = "OM_" & objSystem.EntityID.ToString
        Else
            strDockTabTitle = objSystem.EntityID.ToString
        End If

        Dim objDockTabs As Bar = GetBarWithEditor(strDockTabTitle)
        Dim intExisting As Integer = objDockTabs.Items.IndexOf(strDockTabTitle)


        If intExisting = -1 Then

            Dim objItemProgress As New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.SystemEditor))

            ' Check if the object is persisted (not in "create mode").
            If objSystem.IsPersisted Then

                ' Suppress the empty value updates while executing the following code, as
                ' a lot of the documents will have the same classification as the systems
                ' which could be many thousands of objects. Working this out can take a long time.
                objSystem.ParentSpec.SuppressEmptyValueUpdate = True
                ' Only persisted systems are loaded through the progress dialog. Otherwise the
                ' entity passed in is used unless Result is set.
                objItemProgress.OpenSystem(Me.m_objSpecification, objSystem)
                objSystem.ParentSpec.SuppressEmptyValueUpdate = False

            End If

            If objItemProgress IsNot Nothing Then

                ' If the object Is Nothing then CancelSpinner setting was hit.
                If objItemProgress IsNot Nothing AndAlso objItemProgress.Cancel Then
                    Return
                End If

                If Not objItemProgress.Result Is Nothing Then
                    ' From here on the loaded instance replaces the argument for the title,
                    ' tooltip and editor.
                    objSystem = DirectCast(objItemProgress.Result, SystemEntity)
                End If

            End If

            ' System tabs take their dirty marker from IsDirtySpidered, not from the save list
            ' as the outline tab does.
            Dim strDockTabText = FormatDockTabTitle(objSystem.ClauseTitleFull, objSystem.IsDirtySpidered)

            objItem = New DevComponents.DotNetBar.DockContainerItem(strDockTabTitle, strDockTabText)
            objItem.Image = My.Resources.system_icon_16x16
            objItem.Tooltip = objSystem.ClauseTitleFull
            Me.m_objOpenDocumentTabs.Add(objItem)

            Dim objEditor As New ucSpecificationEditor(Me.m_objLicenceInfo)
            AddHandler objEditor.ShowGuidance, AddressOf Editor_ShowGuidance
            AddHandler objEditor.ShowQUAVOVEXPlus, AddressOf Editor_ShowQUAVOVEXPlus
            AddHandler objEditor.ShowQUAVOVEXPlusManufacturerPage, AddressOf Editor_ShowQUAVOVEXPlusManufacturer
            AddHandler objEditor.HandleSuperBoxSelections, AddressOf Editor_HandleSuperBoxSelections
            AddHandler objEditor.HandleEditOfficeValueClick, AddressOf Editor_HandleEditOfficeValueClick
            AddHandler objEditor.HandleAsClauseClick, AddressOf Editor_HandleAsClauseClick
            AddHandler objEditor.ShowContractorsChoiceReport, AddressOf Editor_DisplayContractorsChoiceReport
            AddHandler objEditor.ShowSpecialValueReport, AddressOf Editor_DisplaySpecialValueReport
            AddHandler objEditor.SystemUpdated, AddressOf Editor_SystemUpdated
            AddHandler objEditor.SystemDeleted, AddressOf Editor_SystemDeleted
            AddHandler objEditor.RemoveSystemClause, AddressOf Editor_RemoveSystem
            AddHandler objEditor.CreateScheduleFromEntity, AddressOf Editor_CreateSchedule
            AddHandler objEditor.ScrollToEntityInAnotherEditor, AddressOf Editor_ScrollToEntity
            AddHandler objEditor.ShowSchedule, AddressOf Editor_ShowSchedule
            AddHandler objEditor.AddUserGuidanceNote, AddressOf Editor_AddUserGuidanceNote
            AddHandler objEditor.EditUserGuidanceNote, AddressOf Editor_EditUserGuidanceNote
            AddHandler objEditor.DeleteUserGuidanceNote, AddressOf Editor_DeleteUserGuidanceNote
            AddHandler objEditor.AddNewClause, AddressOf Editor_AddNewClause
            AddHandler objEditor.HandleCustomManufacturerClick, AddressOf Editor_HandleCustomManufactuer
            AddHandler objEditor.ShowProjectDetailsWindow, AddressOf Editor_ShowProjectDetailsWindow
            AddHandler objEditor.ShowDocumentsAndDrawingsReport, AddressOf Editor_DisplayDocumentsAndDrawingsReport
            AddHandler objEditor.RefreshSystemEditor, AddressOf Editor_RefreshSystemEditor
            AddHandler objEditor.EditManufacturer, AddressOf Editor_EditCustomManufactuer
            AddHandler objEditor.LostConnection, AddressOf Editor_LostConnection
            AddHandler objEditor.GetOriginalKeywordName, AddressOf Editor_GetOriginalKeywordName
            AddHandler objEditor.GetOrignalClauseName, AddressOf Editor_GetOriginalClauseName
            AddHandler objEditor.ToggleGuidanceAddUserNote, AddressOf Editor_ToggleGuidanceAddUserNote
            AddHandler objEditor.AddEntityToOfficeMaster, AddressOf Editor_AddEntityToOfficeMaster
            AddHandler objEditor.HandleShowBrokenLinkReport, AddressOf Editor_HandleShowBrokenLinkReport
            AddHandler objEditor.ShowUpdateTab, AddressOf Editor_ShowUpdateTab

            AddHandler objEditor.OnValidateAcceptAndMoveNext, AddressOf Editor_ValidateAcceptAndMoveNext
            AddHandler objEditor.OnValidateAcceptChange, AddressOf Editor_ValidateAcceptChange
            AddHandler objEditor.OnValidateAcceptAll, AddressOf Editor_ValidateAcceptAll
            AddHandler objEditor.OnValidateAcceptAllRefDocChanges, AddressOf Editor_ValidateAcceptAllRefDocChanges

            AddHandler objEditor.OnValidateRejectAndMoveNext, AddressOf Editor_ValidateRejectAndMoveNext
            AddHandler objEditor.OnValidateRejectChange, AddressOf Editor_ValidateRejectChange
            AddHandler objEditor.OnValidateHideUpdates, AddressOf Editor_ValidateHideUpdates

            AddHandler objEditor.OnValidateShowReport, AddressOf Editor_ValidateShowReport
            AddHandler objEditor.OnValidateSuppressUpdates, AddressOf Editor_ValidateSuppressUpdates

            AddHandler objEditor.CtrlAndKeyPressed, AddressOf Editor_CtrlAndKeyPressed
            AddHandler objEditor.ServiceAccessDenied, AddressOf QUAVOVEXFatController.SharedController.ForceTimedPing

            ' Read-only if the licence is read-only or its technical content does not cover
            ' the system's total service level.
            objEditor.InitializeSystemEditor(objSystem, Me.IsReadOnlyMode(objSystem))

            ' Force the cursor to wait while  you go!
            QUAVOVEXFatController.SharedController.OwningForm.Cursor = Cursors.WaitCursor

            ' ...and associate the editor with the dock item.
            objItem.Control = objEditor

            objDockTabs.Items.Add(objItem)
            If objDockTabs.Visible = False Then objDockTabs.Visible = True

            ' Set the newly added tab to selected.
            objDockTabs.SelectedDockTab = objDockTabs.Items.IndexOf(objItem)

            objDockTabs.RecalcLayout()
            System.Windows.Forms.Application.DoEvents()

            ' Ask Windows to give the control focus.
            QUAVOVEXFatController.SharedController.OwningForm.Cursor = Cursors.Default
            objItem.Focus()

            ' The event text is the formatted tab text, as in DisplayScopeEditor.
            JalriVik.Insights.Client.Telemetry.AddEvent($"{objItem.Text} opened")
        Else
            objDockTabs.SelectedDockTab = objDockTabs.Items.IndexOf(strDockTabTitle)
            objDockTabs.RecalcLayout()

            ' The benchmark is ended here only on the already-open path.
            Benchmarker.BenchMark.End("Editor.Open.System", "System already open in editor")

            System.Windows.Forms.Application.DoEvents()
            objDockTabs.Focus()
        End If

    End Sub

    Private Function IsReadOnlyMode() As Boolean
        ' With no licence info the editor opens read-only. All three overloads default to
        ' True.
        Dim bResult As Boolean = True
        If Not Me.m_objLicenceInfo Is Nothing Then
            bResult = Me.m_objLicenceInfo.ReadOnlyMode
        End If
        Return bResult
    End Function

    Private Function IsReadOnlyMode(ByVal objSystem As Entity) As Boolean
        Dim bResult As Boolean = True
        If Not Me.m_objLicenceInfo Is Nothing Then
            ' Or is not short-circuited, so GetTotalServiceLevel and HasServiceLevel run even
            ' when the licence is already read-only. The editor is read-only if either
            ' condition holds.
            bResult = Me.m_objLicenceInfo.ReadOnlyMode Or Not ServiceLevelUtil.HasServiceLevel(Me.m_objLicenceInfo.TechnicalContent, objSystem.GetTotalServiceLevel, True)
        End If
        Return bResult
    End Function

    Private Function IsReadOnlyMode(ByVal objWorksection As ClassificationItem) As Boolean
        Dim bResult As Boolean = True
        If Not Me.m_objLicenceInfo Is Nothing Then
            bResult = Me.m_objLicenceInfo.ReadOnlyMode Or Not ServiceLevelUtil.HasServiceLevel(Me.m_objLicenceInfo.TechnicalContent, objWorksection.GetTotalServiceLevel, True)
        End If
        Return bResult
    End Function

#Region "Guidance Clauses"

    ''' <summary>
    ''' Selects a clause currently open within the editor. If not open, opens the entity (system only) within the editor.
    ''' </summary>
    ''' <param name="objParentSystemID">The ID of the parent System</param>
    ''' <param name="objEntity">The clause to select</param>
    Public Sub SelectEntity(objParentSystemID As Guid, objEntity As Entity)

        Dim objDockTab As Bar = Nothing

        'the entity could be a prelim entity and not a system we need to check (preliminaries have their classification ID as the parent system ID)
        'in those instances just pass the entity's Guid to the OpenEditor procedure.

        '1) The calls to open "preliminaries" from the navigator doesn't have a parent ID, and thus the EntityID equates to the ParentSystemID
        '2) the search window may also open preliminaries, but the EntityID would equate to the Keyword ID. In both cases the EntityID is checked 
        '   against the collection of System Entities, if it doesn't exist it assumed that the entity opened is not a system and thus 
        '   the ParentSystemID equates to the EntityID
        '3) In the NavPane when a prelim clause is selected, the prelim Guid is passed as the parent system as the entity will also be the parent.

        OpenSystemEntity(objParentSystemID, objEntity, objDockTab)

        ' The scroll targets the selected tab of the returned bar. After a new open, that is
        ' the tab DisplaySystemEditor just selected.
        If Not objDockTab Is Nothing Then
            If Not objDockTab.SelectedDockContainerItem Is Nothing Then
                If Not objDockTab.SelectedDockContainerItem.Control Is Nothing Then
                    Dim objEditor As ucSpecificationEditor = TryCast(objDockTab.SelectedDockContainerItem.Control, ucSpecificationEditor)
                    If Not objEditor Is Nothing Then
                        objEditor.ScrollToEntity(objEntity.EntityID)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects a clause currently open within the editor. If not open, opens the entity (system only) within the editor.
    ''' </summary>
    ''' <param name="objParentSystemID">The ID of the parent System</param>
    ''' <param name="objEntity">The clause holding the keyword</param>
    ''' <param name="objKeyword">The keyword to select found within the entity</param>
    Public Sub SelectKeyword(objParentSystemID As Guid, objEntity As Entity, objKeyword As Keyword)

        Dim objDockTab As Bar = Nothing

        OpenSystemEntity(objParentSystemID, objEntity, objDockTab)

        If Not objDockTab Is Nothing Then
            If Not objDockTab.SelectedDockContainerItem Is Nothing Then
                If Not objDockTab.SelectedDockContainerItem.Control Is Nothing Then
                    Dim objEditor As ucSpecificationEditor = TryCast(objDockTab.SelectedDockContainerItem.Control, ucSpecificationEditor)
                    If Not objEditor Is Nothing Then
                        objEditor.ScrollToKeyword(objEntity.EntityID, objKeyword.KeywordID)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub OpenSystemEntity(objParentSystemID As Guid, objEntity As Entity, ByRef objDockTab As Bar)
        Cursor.Current = Cursors.WaitCursor

        Dim intExisting As Integer
        Dim strSystemID As Guid

        If TypeOf objEntity Is SystemEntity Then
            ' A system is its own tab key. For any other entity the caller's parent ID is the
            ' key.
            strSystemID = objEntity.EntityID
        Else
            strSystemID = objParentSystemID
        End If

        ' The bar is found by the bare ID, so an existing bar named with it is reused.
        ' Otherwise the main document bar is used.
        objDockTab = GetBarWithEditor(strSystemID.ToString)
        intExisting = objDockTab.Items.IndexOf(strSystemID.ToString)

        If intExisting = -1 Then
            'Tab isn't open so open the system editor.
            'objEntity will either be a system or an entity so this is fine.

            Dim objEditableEntity As Entity
            Dim objSystem As SystemEntity

            'We need to grab the System first (doesn't matter if the entity is in another system, just get the system)
            'the saved ID below could be a system if objEntity came in as a system, which case objEditableEntity will be the system
            'if the ID if for the entity, then it will open the system and return the entity from the system.
            If TypeOf objEntity Is SystemEntity Then
                objEditableEntity = objEntity
            Else
                ' If the ID resolves to an entity that is not a SystemEntity, CType throws
                ' InvalidCastException. Only a missing entity (Nothing) reaches the quiet
                ' return below.
                objEditableEntity = m_objSpecification.GetEntityByID(strSystemID)
            End If

            objSystem = CType(objEditableEntity, SystemEntity)

            If objSystem Is Nothing Then
                ' objDockTab has already been set to a bar, so the calling Select methods
                ' still act on whatever tab that bar has selected, even though nothing was
                ' opened here.
                Return
            End If

            ' DisplaySystemEditor repeats the tab lookup itself and selects the new tab, which
            ' the caller's scroll then relies on.
            DisplaySystemEditor(objSystem)

        Else
            'The tab is already open so just grab the editor and add the focus.
            objDockTab.SelectedDockTab = objDockTab.Items.IndexOf(strSystemID.ToString)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects a "preliminary" currently open within the editor. If not open, opens the "preliminary" within the editor.
    ''' </summary>
    ''' <param name="objParentPrelimID">The ID of the parent Preliminary</param>
    ''' <param name="objEntity">the entity within the prelim to scroll to. This can be Nothing</param>
    Public Sub SelectPrelimEntity(objParentPrelimID As Guid, objEntity As Entity)

        Dim objDockTab As Bar = Nothing

        OpenPrelimEntity(objParentPrelimID, objDockTab)

        ' objEntity may be Nothing. The preliminary is then opened or selected without
        ' scrolling.
        If Not objDockTab Is Nothing And Not objEntity Is Nothing Then

            If Not objDockTab.SelectedDockContainerItem Is Nothing Then

                If Not objDockTab.SelectedDockContainerItem.Control Is Nothing Then

                    Dim objEditor As ucSpecificationEditor = TryCast(objDockTab.SelectedDockContainerItem.Control, ucSpecificationEditor)

                    objEditor.ScrollToEntity(objEntity.EntityID)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Selects a keyword within a preliminary currently open within the editor. If not open, opens the preliminary within the editor.
    ''' </summary>
    ''' <param name="objParentPrelimID">The ID of the parent Preliminary</param>
    ''' <param name="objEntity">The clause holding the keyword</param>
    ''' <param name="objKeyword">The keyword to select found within the entity</param>
    Public Sub SelectPrelimKeyword(objParentPrelimID As Guid, objEntity As Entity, objKeyword As Keyword)

        Dim objDockTab As Bar = Nothing

        OpenPrelimEntity(objParentPrelimID, objDockTab)

        ' objEntity and objKeyword are dereferenced below, so they must not be Nothing.
        If Not objDockTab Is Nothing Then

            If Not objDockTab.SelectedDockContainerItem Is Nothing Then

                If Not objDockTab.SelectedDockContainerItem.Control Is Nothing Then

                    Dim objEditor As ucSpecificationEditor = TryCast(objDockTab.SelectedDockContainerItem.Control, ucSpecificationEditor)

                    objEditor.ScrollToKeyword(objEntity.EntityID, objKeyword.KeywordID)

                End If

            End If

        End If

    End Sub

    Private Sub OpenPrelimEntity(objParentPrelimID As Guid, ByRef objDockTab As Bar)
        Cursor.Current = Cursors.WaitCursor

        Dim intExisting As Integer

        objDockTab = GetBarWithEditor(objParentPrelimID.ToString)
        ' The bar is looked up by the bare ID, but the tab item by the "WorkSection_" prefixed
        ' key.
        intExisting = objDockTab.Items.IndexOf("WorkSection_" & objParentPrelimID.ToString)

        If intExisting = -1 Then
            'Tab isn't open so open the work section editor.

            Dim objClassificationItem As ClassificationItem

            objClassificationItem = Me.m_objSpecification.GetClassificationItemByID(objParentPrelimID)

            ' When no classification item matches, nothing opens, but objDockTab stays set.
            ' SelectPrelimEntity and SelectPrelimKeyword then act on the bar's currently
            ' selected tab.
            If Not objClassificationItem Is Nothing Then
                DisplayWorkSectionEditor(objClassificationItem)
            End If

        Else
            'The tab is already open so just grab the editor and add the focus.
            objDockTab.SelectedDockTab = objDockTab.Items.IndexOf("WorkSection_" & objParentPrelimID.ToString)
        End If

        Cursor.Current = Cursors.Default
    End Sub
#End Region 'Guidance Clauses

    ''' <summary>
    ''' Returns the fill dock site bar whose control Name equals the key, or the main document
    ''' bar otherwise. The main bar is returned even if the tab is not on it, so callers detect
    ''' absence with IndexOf = -1.
    ''' </summary>
    Private Function GetBarWithEditor(strKey As String) As Bar
        Dim intIndex As Integer
        Dim objBar As Bar = Nothing


        intIndex = m_objDockManager.FillDockSite.Controls.IndexOfKey(strKey)
        If intIndex <> -1 Then

            ' Have the editor control.
            objBar = DirectCast(m_objDockManager.FillDockSite.Controls(strKey), Bar)

        Else

            ' No existing editor control present, all open editors are on the main app dock tab bar.
            objBar = m_objDockTabs

        End If

        Return objBar
    End Function

    ''' <summary>
    ''' Iterates through the open document tabs and determines if the 
    ''' correct tab is open
    ''' </summary>
    ''' <param name="strKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsTabOpen(strKey As String) As Boolean

        ' Iterate through all the bars, tabs on all bars, and try to match the tab key against 
        ' the passed in value.
        Dim objOpenTab = (From bar In m_objDockManager.Bars.OfType(Of Bar)()
                          From tab In bar.Items.OfType(Of DockContainerItem)()
                          Where tab.Name = strKey
                          Select tab).FirstOrDefault()

        If objOpenTab Is Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
