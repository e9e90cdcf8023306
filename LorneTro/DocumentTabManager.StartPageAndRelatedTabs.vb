Imports System.Collections.ObjectModel
Imports DevComponents.DotNetBar
Imports QUAVOVEXSpecificationAudit
Imports ElteNex
Imports ElteNex.Util
Imports DorvaBex
Imports QuataLix
Imports QUAVOVEXSpecificationMisc
Imports FenneTro
Imports DralaRel
Imports ServiceMessages
Imports ElteNex.Interfaces
Imports FenneTro.Classes.Enums
Imports QUAVOVEXLogging

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region " Events "

    Public Event RefreshProjectNavigator As RefreshProjectNavigatorEventHandler
    Public Event RefreshNavigatorNodeTitles As RefreshNavigatorNodeTitlesEventHandler
    Public Event RefreshSystemNodes As RefreshSystemNodesEventHandler
    Public Event DisableQUAVOVEXPlusAddProduct As DisableQUAVOVEXPlusAddProductEventHandler
    Public Event TabClosed As TabClosedEventHandler

    Public Event AddEntityToOfficeMaster As AddEntityToOfficeMasterEventHandler

    Public Event RefreshValidateActionsInUIForSystem As RefreshValidateActionsInUIForSystemEventHandler         'BHoM

#End Region

#Region " SaveDialogResult Property "

    ''' <summary>
    ''' Starts as none until a save dialog sets it.
    ''' </summary>
    Private _saveDialogResult As Enums.modEnum.SaveDialogResult = Enums.modEnum.SaveDialogResult.none

#Region " Class Constructor & Destructor & Shared Properties "

    ''' <summary>
    ''' Order matters here. The dock manager comes from the bar's Owner, which must be a
    ''' DotNetBarManager, or CType throws. The tab collection must exist before
    ''' InitialiseStartPage, because that adds the start page tab to it.
    ''' </summary>
    Public Sub New(ByVal objDockTabs As Bar)
        'BHoM -- identifier to associate with refresh of Office Master
        m_officeMasterUpdateReportId = Guid.NewGuid()

        'create the shared bars
        '------------------------------------
        m_objDockManager = CType(objDockTabs.Owner, DotNetBarManager)
        BindDockEvents(objDockTabs)

        'initialise the open document container
        '------------------------------------
        m_objDockTabs = objDockTabs
        ' InitialiseStartPage adds to this collection, so it has to be created first.
        m_objOpenDocumentTabs = New ObservableCollection(Of DockContainerItem)

        'initialise classes
        '------------------------------------
        InitialiseCommands()
        InitialiseStartPage()
    End Sub

    Public ReadOnly Property SelectedTabID As Guid
        Get
            Dim objDockTabContainerItem As DockContainerItem
            objDockTabContainerItem = m_objDockTabs.SelectedDockContainerItem
            If objDockTabContainerItem IsNot Nothing Then
                ' Guid.Empty is returned when no tab is selected or when the tab name does not
                ' end in a guid.
                Return GetGuidFromEditorName(CType(objDockTabContainerItem, BaseItem).Name)
            Else
                Return Guid.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedTabName As String
        Get
            If m_objDockTabs.SelectedDockContainerItem IsNot Nothing Then
                ' The tab's tooltip is returned as its name, not its Text.
                Return m_objDockTabs.SelectedDockContainerItem.Tooltip
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Property SaveDialogResult As Enums.modEnum.SaveDialogResult
        Get
            Return _saveDialogResult
        End Get
        Set(ByVal value As Enums.modEnum.SaveDialogResult)
            _saveDialogResult = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the text after the last underscore, so "Scope_&lt;guid&gt;" yields the guid, and a
    ''' name with no underscore is parsed whole. Any text that is not a guid gives Guid.Empty. A
    ''' null name throws on Split.
    ''' </summary>
    Public Shared Function GetGuidFromEditorName(ByVal editorName As String) As Guid
        Dim lastFragment As String = editorName.Split("_"c).LastOrDefault()
        Dim id As Guid
        If Guid.TryParse(lastFragment, id) Then
            Return id
        Else
            Return Guid.Empty
        End If
    End Function

    Public Function IsSystemOpenForEdit(ByVal systemEntityId As Guid) As Boolean
        ' Matches only a tab whose Name is exactly the guid's default string form, so prefixed
        ' names such as "Scope_..." never match. Returns True only when that tab hosts a
        ' ucSpecificationEditor that is not read-only.
        Dim editorTab As DockContainerItem = m_objOpenDocumentTabs.Where(Function(tab) tab.Name = systemEntityId.ToString()).FirstOrDefault()

        If editorTab IsNot Nothing AndAlso TypeOf editorTab.Control Is ucSpecificationEditor Then
            Dim editor As QuataLix.ucSpecificationEditor = DirectCast(editorTab.Control, QuataLix.ucSpecificationEditor)
            If Not editor.IsReadOnly Then
                Return True
            End If
        End If
        Return False
    End Function

#End Region

#End Region

#Region " ** Method Group : PRIVATE : Start Page ** "

    Private Overloads Sub InitialiseStartPage()

        m_objStartPage = QUAVOVEXFatController.SharedController.OwningForm.UcStartPage1

        With m_objStartPage
            AddHandler .NewDocument, AddressOf StartPageNewDocumentClicked
            AddHandler .NewDocumentViaWizard, AddressOf StartPageNewDocumentViaWizardClicked
            AddHandler .OpenDocument, AddressOf StartPageOpenDocumentClicked
            AddHandler .OpenRecentDocument, AddressOf StartPageOpenRecentDocumentClicked

            AddHandler .NavigateToNewsItem, AddressOf StartPageNewsItemClicked
        End With

        ' The start page must sit directly in a PanelDockContainer, or the cast throws. Its
        ' tab is tracked like any other open document and selected at startup.
        Dim objStartPageDockContainer As DockContainerItem = CType(m_objStartPage.Parent, PanelDockContainer).DockContainerItem
        m_objOpenDocumentTabs.Add(objStartPageDockContainer)
        SelectDocumentButtonItem(DirectCast(objStartPageDockContainer, BaseItem).Name)
    End Sub

    Private Sub RefreshLatestNews()
        If m_objStartPage IsNot Nothing Then m_objStartPage.RefreshRSSFeed()
    End Sub

    Friend Overloads Sub RefreshRecentDocuments()
        If m_objStartPage IsNot Nothing Then m_objStartPage.RefreshRecentDocsList()
    End Sub

    Private Sub StartPageNewDocumentClicked()
        RaiseEvent StartPageNewDocument()
    End Sub
    Private Sub StartPageNewDocumentViaWizardClicked()
        RaiseEvent StartPageNewDocumentViaWizard()
    End Sub
    Private Sub StartPageOpenDocumentClicked()
        RaiseEvent StartOpenDocument()
    End Sub
    Private Sub StartPageOpenRecentDocumentClicked(ByVal strFileName As String)
        RaiseEvent StartOpenRecentDocument(strFileName)
    End Sub

    ''' <summary>
    ''' Opens the item's absolute URI outside the application; a null Uri throws here.
    ''' </summary>
    Private Sub StartPageNewsItemClicked(ByVal objUri As Uri)
        GeneralUtils.LaunchExternalApp(objUri.AbsoluteUri, True, Nothing, Nothing)
    End Sub

#End Region

    Private Function GetRelatedDockTabs(ByVal specObject As QUAVOVEXSpecObject) As List(Of DockContainerItem)
        'gets all dock tabs that refer to the spec object
        '------------------------------------------------------------
        Dim objRelatedDockTabs As New List(Of DockContainerItem)
        ' The parent spec is read here, before the type check, so objSpec is available to
        ' every branch below.
        Dim objSpec As Specification = specObject.ParentSpec

        If TypeOf specObject Is Entity Then
            Dim objEntity As Entity = TryCast(specObject, Entity)

            'execute entity handling
            '-----------------------------------------------
            Dim objThisEntityDockTabs As List(Of DockContainerItem) = GetRelatedEntityDockTabs(objEntity)
            objRelatedDockTabs.AddRange(objThisEntityDockTabs)

            'also refresh the scope editor if it's open
            '-----------------------------------------------
            If objEntity.Type = Entity.enumEntityType.Parent Then
                ' The scope editor is only checked for Parent entities, and only while the
                ' spec reports it open.
                If objSpec.IsScopeEditorOpen Then
                    Dim objScopeEditorDockTabs As List(Of DockContainerItem) = GetRelatedScopeEditorDockTabs(objEntity)
                    objRelatedDockTabs.AddRange(objScopeEditorDockTabs)
                End If
            End If

            'also get the schedule if there is one associated with the entity
            '-----------------------------------------------
            Dim objEntitySchedule As Schedule = objSpec.CacheAccessor.Read(Of Schedule)().Where(Function(schedule) schedule.HasEntityLink(objEntity.EntityID)).FirstOrDefault()
            If objEntitySchedule IsNot Nothing Then
                Dim objScheduleDockTabs As List(Of DockContainerItem) = GetRelatedScheduleDockTabs(objEntitySchedule)
                Dim objScheduleEditorTab As DockContainerItem = GetDockTab(objEntitySchedule.ScheduleID)
                If objScheduleEditorTab IsNot Nothing Then
                    objRelatedDockTabs.Add(objScheduleEditorTab)
                End If
            End If

        ElseIf TypeOf specObject Is Schedule Then
            Dim objSchedule As Schedule = TryCast(specObject, Schedule)

            'execute schedule handling
            '-----------------------------------------------
            Dim objThisScheduleDockTabs As List(Of DockContainerItem) = GetRelatedScheduleDockTabs(objSchedule)
            objRelatedDockTabs.AddRange(objThisScheduleDockTabs)


        ElseIf TypeOf specObject Is JobDetails Then
            Dim objDockTab As DockContainerItem = GetDockTab(GetEditorIDForGenericEditor(Enums.modEnum.ProjectDetailEditorTypes.JobDetails))
            If objDockTab IsNot Nothing Then objRelatedDockTabs.Add(objDockTab)

        ElseIf TypeOf specObject Is DrawingAndDocumentViewModel Then
            Dim objDockTab As DockContainerItem = GetDockTab(GetEditorIDForGenericEditor(Enums.modEnum.ProjectDetailEditorTypes.DocumentsAndDrawings))
            If objDockTab IsNot Nothing Then objRelatedDockTabs.Add(objDockTab)

        ElseIf TypeOf specObject Is SpaceViewModel Then
            Dim objDockTab As DockContainerItem = GetDockTab(GetEditorIDForGenericEditor(Enums.modEnum.ProjectDetailEditorTypes.Space))
            If objDockTab IsNot Nothing Then objRelatedDockTabs.Add(objDockTab)

        ElseIf TypeOf specObject Is ClassificationItem Then
            Dim objDockTab As DockContainerItem = GetDockTab(CType(specObject, ClassificationItem).ClassificationItemID)
            If objDockTab IsNot Nothing Then objRelatedDockTabs.Add(objDockTab)
        ElseIf TypeOf specObject Is OutlineSpecViewModel Then
            Dim objDockTab As DockContainerItem = GetDockTab(objSpec.ScopeEditorID)
            If objDockTab IsNot Nothing Then objRelatedDockTabs.Add(objDockTab)
        Else
            ' Every spec object type that can be refreshed needs a branch above, or this
            ' throws.
            Throw New Exception("Unrecognised type in GetRelatedDockTabs")
        End If

        'filter out compare tabs
        '--------------------------
        objRelatedDockTabs = objRelatedDockTabs.Where(
            Function(x) x IsNot Nothing AndAlso
                (Not x.Text.StartsWith("Compare") OrElse Not x.Name.Contains("|"))).ToList()

        ' The filter above drops null entries, so the helpers may add Nothing freely. It also
        ' drops tabs whose text starts with "Compare" and whose name contains "|"; those tabs
        ' are never returned for refresh.
        Return objRelatedDockTabs
    End Function

    Private Function GetRelatedEntityDockTabs(ByVal entity As Entity) As List(Of DockContainerItem)
        Dim objRelatedDockTabs As List(Of DockContainerItem)

        'get the related tab guids
        '------------------------------------------------------------
        Dim objRelatedDockTabGuids As New List(Of Guid)

        Dim objSystemTabGuids As New List(Of Guid)

        ' The parent classification ID is read with .Value, so it must have a value whenever a
        ' primary classification item is set.
        If TypeOf entity Is PreliminaryEntity Then
            If entity.PrimaryClassificationItem IsNot Nothing Then
                'associated tabs are this classification tree
                objSystemTabGuids.Add(entity.PrimaryClassificationItem.ParentClassificationItemID.Value)
            End If
        Else
            objSystemTabGuids = entity.GetParentSystemIDsSpidered.ToList
        End If

        ' Parent system tabs come first, then the entity's own tab. The Contains check stops
        ' the entity ID from being added twice.
        If objSystemTabGuids.Count > 0 Then
            objRelatedDockTabGuids.AddRange(objSystemTabGuids)
            If Not objRelatedDockTabGuids.Contains(entity.EntityID) Then objRelatedDockTabGuids.Add(entity.EntityID)
        Else
            'the calling control is a tab, so get the guid from that
            objRelatedDockTabGuids.Add(SelectedTabID)
            If entity.EntityID <> SelectedTabID Then objRelatedDockTabGuids.Add(entity.EntityID)
        End If

        'now get the related dock tabs
        '------------------------------------------------------------
        objRelatedDockTabs = GetDockTabs(objRelatedDockTabGuids)

        Return objRelatedDockTabs
    End Function

    Private Function GetRelatedScheduleDockTabs(ByVal schedule As Schedule) As List(Of DockContainerItem)
        Dim objRelatedDockTabs As List(Of DockContainerItem)

        'get the related tab guids
        '------------------------------------------------------------
        Dim objEntityLinks As ScheduleLinkInfo() = schedule.GetScheduleLinks
        ' One ID per schedule link. The schedule's own ID is then added for the schedule itself.
        Dim objRelatedDockTabGuids As List(Of Guid) = (From schedLinkInfo In objEntityLinks Select schedLinkInfo.EntityID).ToList
        'and the schedule
        objRelatedDockTabGuids.Add(schedule.ScheduleID)

        'now get the related dock tabs
        '------------------------------------------------------------
        objRelatedDockTabs = GetDockTabs(objRelatedDockTabGuids)

        Return objRelatedDockTabs
    End Function

    Private Function GetRelatedScopeEditorDockTabs(ByVal entity As Entity) As List(Of DockContainerItem)
        'scope editor
        Dim objScopeEditorDockTabs As New List(Of DockContainerItem)
        Dim strScopeEditorTabID As String = String.Format("Scope_{0}", m_objSpecification.ScopeEditorID)

        Dim lstChangedKeywords As List(Of Keyword) = entity.GetUniversalKeywords.ToList
        If lstChangedKeywords.Any(Function(x) x.Changes.Count > 0) Then
            ' The scope editor tab name is built as "Scope_" plus the spec's ScopeEditorID. If
            ' another tab is active, only the entity's spec editor tab is added, and only if it
            ' is open. Otherwise the scope editor tab is added even if it is not found;
            ' GetRelatedDockTabs removes that null.
            If m_objDockTabs.SelectedDockContainerItem IsNot Nothing AndAlso DirectCast(m_objDockTabs.SelectedDockContainerItem, BaseItem).Name <> strScopeEditorTabID Then
                'a) want to optimise the UI for execution from the spec editor (where active tab will be doc/main editor but scope editor may also be open)
                'therefore, by preference: drop through to the next statement to refresh the spec editor (e.g. doc editor or main editor or insights)
                'therefore, only if the spec editor is not open do we also need to refresh the (restricted) scope editor
                If IsTabOpen(entity.EntityID.ToString) Then
                    Dim objSpecEditorDockTab As DevComponents.DotNetBar.DockContainerItem = GetTabFromEditorID(entity.EntityID.ToString)
                    objScopeEditorDockTabs.Add(objSpecEditorDockTab)
                End If
            Else
                'Spec Editor is not active tab
                'therefore, we want to optimise the UI for execution from the scope editor (by default, when executed from the scope editor the document editor may also be open)
                'therefore, by preference: refresh the scope editor and only drop through to the spec editor if the scope editor is not open
                Dim objScopeEditorDockTab As DevComponents.DotNetBar.DockContainerItem = GetTabFromEditorID(strScopeEditorTabID)
                objScopeEditorDockTabs.Add(objScopeEditorDockTab)
            End If
        Else
            'no data changed -> take no act including no UI refresh for renaming
            Dim objScopeEditorDockTab As DevComponents.DotNetBar.DockContainerItem = GetTabFromEditorID(strScopeEditorTabID)
            ' With no keyword changes, a tab is only returned when its editor has no pending
            ' save items. The Contains checks keep the scope editor and the spec editor from
            ' being listed twice.
            If m_objSpecification.SaveListManager.HasSaveItems(m_objSpecification.ScopeEditorID) = False Then
                If objScopeEditorDockTab IsNot Nothing Then
                    If objScopeEditorDockTabs.Contains(objScopeEditorDockTab) = False Then
                        objScopeEditorDockTabs.Add(objScopeEditorDockTab)
                    End If
                End If
            End If

            Dim objSpecEditorDockTab As DevComponents.DotNetBar.DockContainerItem = GetTabFromEditorID(entity.EntityID.ToString)
            If m_objSpecification.SaveListManager.HasSaveItems(entity.EntityID) = False Then
                If objSpecEditorDockTab IsNot Nothing Then
                    If objScopeEditorDockTabs.Contains(objSpecEditorDockTab) = False Then
                        objScopeEditorDockTabs.Add(objSpecEditorDockTab)
                    End If
                End If
            End If
        End If
        Return objScopeEditorDockTabs
    End Function

    ''' <summary>
    ''' Searches the tabs of every bar owned by the dock manager, not only the document bar.
    ''' SingleOrDefault throws if two tabs share the same name; that exception is logged and
    ''' Nothing is returned, as it is when no tab matches.
    ''' </summary>
    Private Function GetDockTab(ByVal editorID As Guid) As DockContainerItem
        Dim objDockTab As DockContainerItem = Nothing

        Try
            objDockTab = m_objDockManager.Bars.
                OfType(Of Bar).
                SelectMany(Function(bar) bar.Items.OfType(Of DockContainerItem),
                    Function(bar, tab) New With {bar, tab}).
                Where(Function(x) x.tab.Name = GetKeyFromGuid(editorID)).
                Select(Function(a) a.tab).SingleOrDefault
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

        Return objDockTab
    End Function

    ''' <summary>
    ''' The name of the tab of an editor: tabs are named after the editor's ID, alone or after a
    ''' prefix for their kind ("Sched_", "WorkSection_", "OM_", "Scope_", "ProjectDetails_"...). A
    ''' tab named by the ID alone is preferred; with no open tab the ID itself is returned.
    ''' </summary>
    Private Function GetKeyFromGuid(ByVal editorID As Guid) As String
        Dim strID As String = editorID.ToString()
        Dim colNames As List(Of String) = (From bar In m_objDockManager.Bars.OfType(Of Bar)()
                                           From tab In bar.Items.OfType(Of DockContainerItem)()
                                           Select tab.Name).ToList()
        If colNames.Contains(strID) Then Return strID
        Return If(colNames.FirstOrDefault(Function(strName) strName IsNot Nothing AndAlso strName.EndsWith("_" & strID)), strID)
    End Function

End Class
