' Closes document dock tabs and tracks which one is current in a DotNetBar docking layout that
' hosts specification, generic, office-master, map and report editors. The public close methods
' all go through CloseDockTabs. It runs the save prompt for the affected editors, then CloseEditor
' tears down each editor by control type, then RemoveDockContainerItemFromBar detaches the tab.
' The shared field _saveDialogResult carries the prompt outcome between Save, CloseEditor and the
' closing loop, and it is reset to Discard after every close. m_objDockTabs is the current
' document bar that the query and focus methods scan; the enter handler and bar removal reassign
' it.
Imports DevComponents
Imports DevComponents.DotNetBar
Imports ElteNex
Imports ElteNex.Enums.modEnum

Imports ElteNex.InterFaces
Imports System.Windows.Forms
Imports JalriVik.Insights
Imports System.Linq
Imports DorvaBex
Imports QuataLix
Imports SyvoNo
Imports FenviTo
Imports QUAVOVEXLogging
Imports QUAVOVEXSpecificationUtil

Partial Public Class DocumentTabManager
    Implements INBSUIManager, IDisposable

#Region "Properties"

#End Region

#Region "Public Methods"

#Region "Dock Tab Handling"
    ''' <summary>
    ''' Cross-joins every bar's tabs with the given IDs and keeps a tab if its name contains an ID's
    ''' string form. Compare tabs with a "|" in their name (case-sensitive prefix here) and "OM_"
    ''' tabs are dropped. A tab whose name contains two of the IDs is yielded twice.
    ''' </summary>
    Private Function GetDockTabs(editorIDs As List(Of Guid)) As List(Of DockContainerItem)
        Dim validTabs =
            From bar As Bar In m_objDockManager.Bars.OfType(Of Bar)()
            From tab As DockContainerItem In bar.Items.OfType(Of DockContainerItem)()
            From editorID In editorIDs
            Where tab.Name.Contains(editorID.ToString) AndAlso Not (tab.Text.StartsWith("Compare") AndAlso tab.Name.Contains("|")) AndAlso Not tab.Name.StartsWith("OM_")
            Select tab

        Return validTabs.ToList
    End Function

    ''' <summary>
    ''' Walks every bar, not just m_objDockTabs, and keeps each tab that IsValidTab accepts. The
    ''' Contains check stops a tab being added twice. Each item is DirectCast, so a bar holding any
    ''' other item type throws InvalidCastException.
    ''' </summary>
    Public Function GetAllDockTabs() As List(Of DockContainerItem)
        Dim dockTabs = New List(Of DockContainerItem)

        Dim allTabs = From bar As Bar In m_objDockManager.Bars.OfType(Of Bar)()

        Dim editorIDs = GetActiveEditorIds()

        For Each b In allTabs
            Dim tabCount As Integer = b.Items.Count
            For i As Integer = 0 To tabCount - 1 Step 1
                Dim tab = DirectCast(b.Items.Item(i), DockContainerItem)
                If Not dockTabs.Contains(tab) AndAlso IsValidTab(editorIDs, tab) Then
                    dockTabs.Add(tab)
                End If
            Next
        Next

        Return dockTabs
    End Function

    ''' <summary>
    ''' Accepts tabs of open editors, the start page, comparison reports and office-master tabs.
    ''' Here the "compare" prefix is checked without regard to case. For example, a tab with Text
    ''' "COMPARE A" and a name containing "|" counts, but GetDockTabs would not exclude it.
    ''' </summary>
    Private Function IsValidTab(ByVal editorIds As List(Of Guid), ByVal containerItem As DockContainerItem) As Boolean
        Dim isComparisonReportTab As Boolean = containerItem.Text.ToLower().StartsWith("compare") AndAlso containerItem.Name.Contains("|")
        Dim isOfficeMasterTab As Boolean = containerItem.Name.StartsWith("OM_")
        Return editorIds.Contains(GetGuidFromEditorName(containerItem.Name)) OrElse
               containerItem.Name = START_PAGE_DOCK_TAB_NAME OrElse
               isComparisonReportTab OrElse
               isOfficeMasterTab
    End Function

    ''' <summary>
    ''' Empty GUIDs are filtered out, so a tab name that yields Guid.Empty can never pass the
    ''' editor-ID test in IsValidTab.
    ''' </summary>
    Private Function GetActiveEditorIds() As List(Of Guid)
        Return ActiveEditors.GetInstance().ActiveEditorIDs.Where(Function(id) Not id = Guid.Empty).ToList()
    End Function

    Private Sub DockTabs_DockTabChange(sender As Object, e As DockTabChangeEventArgs)
        Dim objTab As DockContainerItem
        objTab = TryCast(e.NewTab, DockContainerItem)

        ' Focus is removed from the previously selected editor before commands are rebound to the
        ' new tab.
        RemoveFocus(SelectedTabID)
        BindEditorCommands(objTab)
        SelectDocumentButtonItem(objTab.Name)
    End Sub

    Private Sub DockTabs_Enter(sender As Object, e As EventArgs)
        Dim objTab As DockContainerItem = Nothing
        Dim dtcDockTabs As Bar = CType(sender, Bar)

        ' Only document-side bars count. Entering a tool-window bar leaves objTab as Nothing and
        ' the method returns early.
        If dtcDockTabs.DockSide = eDockSide.Document Then
            objTab = dtcDockTabs.SelectedDockContainerItem

            ' Makes the entered bar the current document bar, so later scans such as
            ' AreEditorsOpen and RemoveFocus look at it.
            If m_objDockTabs IsNot dtcDockTabs Then
                m_objDockTabs = dtcDockTabs
            End If
        End If

        If objTab Is Nothing Then Return

        BindEditorCommands(objTab)
        SelectDocumentButtonItem(objTab.Name)
    End Sub

    Private Sub SelectDocumentButtonItem(strContainerName As String)
        Try
            ' Looks up the open-documents menu by the tab's name. Any failure is logged rather
            ' than thrown back to the dock event.
            Dim index As Integer = QUAVOVEXFatController.SharedController.OwningForm.biHomeViewWindowsOpenDocumentTabs.SubItems.IndexOf(strContainerName)

            If index > -1 Then
                Dim biTab As ButtonItem = TryCast(QUAVOVEXFatController.SharedController.OwningForm.biHomeViewWindowsOpenDocumentTabs.SubItems(index), ButtonItem)
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Failure, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Scans only the current document bar, so editors in other bars are not seen. It stops at the
    ''' first specification editor.
    ''' </summary>
    Public Function AreEditorsOpen() As Boolean
        Dim editorOpen As Boolean = False
        For Each item As Object In m_objDockTabs.Items
            Dim tab As DockContainerItem = DirectCast(item, DockContainerItem)

            If TypeOf tab.Control Is ucSpecificationEditor Then
                editorOpen = True
                Exit For
            End If

        Next
        Return editorOpen
    End Function

    Public Function AreGenericEditorsOpen() As Boolean
        Dim editorOpen As Boolean = False
        For Each item As Object In m_objDockTabs.Items
            Dim tab As DockContainerItem = DirectCast(item, DockContainerItem)

            If TypeOf tab.Control Is ucGenericEditor Then
                editorOpen = True
                Exit For
            End If

        Next
        Return editorOpen
    End Function

    Public Function AreOfficeMasterEditorsOpen() As Boolean
        Dim isOfficeMasterEditorOpen As Boolean = False
        For Each item As Object In m_objDockTabs.Items
            Dim tab As DockContainerItem = DirectCast(item, DockContainerItem)

            If TypeOf tab.Control Is ucOfficeMasterEditor Then
                isOfficeMasterEditorOpen = True
                Exit For
            End If

        Next
        Return isOfficeMasterEditorOpen
    End Function

    ''' <summary>
    ''' Unlike the other checks, there is no early exit, so every tab is visited even after a match.
    ''' </summary>
    Public Function IsStartPageOpen() As Boolean
        Dim StartPageOpen As Boolean = False
        For Each item As Object In m_objDockTabs.Items
            Dim tab As DockContainerItem = DirectCast(item, DockContainerItem)

            If tab.Name = START_PAGE_DOCK_TAB_NAME Then
                StartPageOpen = True
            End If

        Next
        Return StartPageOpen
    End Function

    ''' <summary>
    ''' Collects tabs from all bars via GetAllDockTabs. An exception is logged and reported as False
    ''' instead of propagating.
    ''' </summary>
    Public Function CloseAllDockTabs() As Boolean
        Try
            Dim items As List(Of DockContainerItem)
            items = GetAllDockTabs()
            Return CloseDockTabs(items)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Failure, ex.Message)
            Return False
        End Try
    End Function

    Public Function CloseSelectedTabs(tabList As List(Of DockContainerItem)) As Boolean
        Try
            Return CloseDockTabs(tabList)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Failure, ex.Message)
            Return False
        End Try
    End Function

    Public Function CloseSelectedTab(tab As DockContainerItem) As Boolean
        Try
            Return CloseDockTabs(New List(Of DockContainerItem) From {tab})
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Failure, ex.Message)
            Return False
        End Try
    End Function

    Public Function CloseSelectedTabWithoutSave(tab As DockContainerItem) As Boolean
        Try
            ' DoNoSave makes CloseDockTabs skip the whole save prompt. The Finally block there
            ' resets the flag to Discard, so it affects this one call only.
            _saveDialogResult = SaveDialogResult.DoNoSave
            Return CloseDockTabs(New List(Of DockContainerItem) From {tab})
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Failure, ex.Message)
            Return False
        End Try
    End Function

    Public Sub RemoveFocus(systemGuid As Guid)
        Dim lstAllOpenDockTabs As New List(Of DockContainerItem)
        ' Items are copied into a list first, and the list is then scanned for the editor whose
        ' GUID matches.
        Dim AllOpenDockTabs As DotNetBar.SubItemsCollection = m_objDockTabs.Items
        For Each objItem As Object In AllOpenDockTabs
            Dim tItem As DotNetBar.DockContainerItem = CType(objItem, DotNetBar.DockContainerItem)
            lstAllOpenDockTabs.Add(tItem)
        Next

        For Each tabitem As DockContainerItem In lstAllOpenDockTabs
            Dim id As Guid = GetGuidFromEditorName(tabitem.Name)

            ' Only specification and generic editors have their focus released. Other tab types
            ' are ignored even when the ID matches.
            If TypeOf tabitem.Control Is ucSpecificationEditor Then
                Dim ucSpecEd As ucSpecificationEditor = tabitem.Control 'getting the handle to the editor
                If id = systemGuid Then
                    ucSpecEd.FocusOffOnSave()
                End If
            ElseIf TypeOf tabitem.Control Is ucGenericEditor Then
                Dim ucGenericEd As ucGenericEditor = tabitem.Control 'getting the handle to the editor
                If id = systemGuid Then
                    ucGenericEd.FocusOffOnSave()
                End If
            End If

        Next


    End Sub


    ''' <summary>
    ''' Returns False when the user cancels, either at the save prompt or when an editor's own close
    ''' sets Cancel. Tabs already closed earlier in the list stay closed.
    ''' </summary>
    Private Function CloseDockTabs(dockContainerItems As List(Of DockContainerItem), Optional eventSource As DotNetBar.eEventSource = eEventSource.Code) As Boolean


        Try

            RemoveFocus(SelectedTabID)

            ' The prompt runs unless the caller pre-set DoNoSave or ThrowWarning. Its outcome is
            ' read back from _saveDialogResult after Save.
            If Not _saveDialogResult = SaveDialogResult.DoNoSave And Not _saveDialogResult = SaveDialogResult.ThrowWarning Then
                ' Office-master and read-only tabs are excluded from the save prompt.
                Dim listOfOpenEditors = dockContainerItems.Where(Function(f) Not (f.Name.StartsWith("OM_") OrElse f.IsReadOnly())).ToList()

                ' AndAlso binds tighter than OrElse, so Save is skipped only when there are no
                ' saveable editors but at least one "OM_" tab. For example, closing a single "OM_"
                ' tab skips Save, while closing one read-only non-OM tab calls Save with an empty
                ' list.
                If Not listOfOpenEditors.Any AndAlso Not dockContainerItems.Any(Function(f) f.Name.StartsWith("OM_")) OrElse listOfOpenEditors.Any Then
                    Save(listOfOpenEditors.Select(Function(dci) dci.Name).ToList())
                    If _saveDialogResult = SaveDialogResult.Cancel Then Return False
                    If _saveDialogResult = SaveDialogResult.Discard Then Discard(listOfOpenEditors)
                End If
            End If

            If Not _saveDialogResult = SaveDialogResult.Cancel Then

                Dim currentEditorID As Guid = Guid.Empty
                Dim currentEditorName As String = String.Empty

                For Each tabitem As DockContainerItem In dockContainerItems
                    currentEditorName = tabitem.Name
                    currentEditorID = GetGuidFromEditorName(currentEditorName)

                    ' CloseEditor can set _saveDialogResult to Cancel (the office-master path
                    ' does), which stops the loop before this tab is detached.
                    CloseEditor(tabitem, currentEditorID)

                    If _saveDialogResult = SaveDialogResult.Cancel Then
                        Return False
                    End If

                    Dim objBar As Bar = RemoveDockContainerItemFromBar(tabitem)

                    ' For mouse or keyboard closes, the closing event sets RemoveDockTab itself,
                    ' so CloseDockTab is called only for closes started from code.
                    If eventSource = eEventSource.Code Then
                        objBar.CloseDockTab(tabitem)
                    End If
                Next
            Else
                Return False
            End If

            Return True
        Catch
            Throw
        Finally
            ' Resetting to Discard restores the default, so the next close prompts again; this
            ' also runs when an exception is rethrown.
            _saveDialogResult = SaveDialogResult.Discard
        End Try

    End Function

    Private Sub DockTabs_DockTabClosing(sender As Object, e As DockTabClosingEventArgs)
        Benchmarker.BenchMark.Create("Editor.Close", e.DockContainerItem.Text)
        'removing tab focus
        If e.Source = DotNetBar.eEventSource.Mouse OrElse e.Source = DotNetBar.eEventSource.Keyboard Then
            RemoveFocus(SelectedTabID)
            'deals cancel from UI
            Dim tabClosedWithNoErrors As Boolean = CloseDockTabs(New List(Of DockContainerItem) From {e.DockContainerItem}, DotNetBar.eEventSource.Mouse)
            If Not tabClosedWithNoErrors Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            ' For code-initiated closes, only the start page and office-master tabs are detached
            ' here.
            If e.DockContainerItem.Name = START_PAGE_DOCK_TAB_NAME OrElse e.DockContainerItem.Name.StartsWith("OM_") Then
                RemoveDockContainerItemFromBar(e.DockContainerItem)
            End If
        End If
        e.RemoveDockTab = True
    End Sub

    ''' <summary>
    ''' Returns the bar that held the tab, or Nothing if no bar holds it. SingleOrDefault throws if
    ''' more than one bar contains it.
    ''' </summary>
    Private Function RemoveDockContainerItemFromBar(dockContainerItem As DockContainerItem) As Bar
        m_objOpenDocumentTabs.Remove(dockContainerItem)
        Dim objBar As Bar = (From c As Bar In m_objDockManager.Bars.OfType(Of Bar)() Where c.Items.Contains(dockContainerItem)).SingleOrDefault


        ' Only a bar whose last tab is being removed is changed here. Tabs in busier bars are left
        ' for CloseDockTab or RemoveDockTab to remove.
        If objBar IsNot Nothing AndAlso objBar.Items.Count = 1 Then

            'This bar has no title bar and is placed on a tool window docking side
            'so this bar will be present as a tab
            'on removal of all dock tabs, the tab will disappear
            'so move the bar to the documents
            If Not String.IsNullOrEmpty(objBar.Text) Then
                m_objDockManager.Bars.Remove(objBar)
                ' Once the bar is removed, the first remaining document bar, if any, becomes the
                ' current document bar.
                Dim objDocumentBar As Bar = m_objDockManager.Bars.OfType(Of Bar)().FirstOrDefault(Function(b) b.DockSide = eDockSide.Document)
                ' If no document bar remains, m_objDockTabs keeps pointing at the removed bar.
                If objDocumentBar IsNot Nothing Then m_objDockTabs = objDocumentBar
            Else
                'otherwise the empty bar remains on the document area
                'nb this case only happens when the user closes all tabbed windows but leaves 'stacked' windows at the side of the docking area,
                'so that only minimized windows remain on the main document area
                objBar.Items.Remove(0)
            End If
        End If

        Return objBar
    End Function

#End Region

#Region "Dock Tab Closing"

    ''' <summary>
    ''' The first matching control type decides the teardown. Any other control gets only the
    ''' telemetry event, which is sent even when an office-master close is cancelled.
    ''' </summary>
    Private Sub CloseEditor(dockContainerItem As DockContainerItem, editorID As Guid)
        If TypeOf dockContainerItem.Control Is ucSpecificationEditor Then
            CloseSystemEditor(dockContainerItem)
        ElseIf TypeOf dockContainerItem.Control Is ucOfficeMasterEditor Then
            CloseOfficeMasterEditor(dockContainerItem)
        ElseIf TypeOf dockContainerItem.Control Is ucGenericEditor Then
            CloseGenericEditor(dockContainerItem, editorID)
        ElseIf TypeOf dockContainerItem.Control Is ucSystemMap Then
            CloseSystemMap(dockContainerItem)
        ElseIf TypeOf dockContainerItem.Control Is ucComparisonReport Then
            CloseComparisonReport(dockContainerItem)
        ElseIf TypeOf dockContainerItem.Control Is ucSummaryReport Then
            CloseSummaryReport(dockContainerItem)
        End If
        JalriVik.Insights.Client.Telemetry.AddEvent($"{dockContainerItem.Text} closed", Nothing, Nothing)
    End Sub

    Private Sub CloseSystemEditor(dockContainerItem As DockContainerItem)
        ' Closing the outline specification tab, compared without regard to case, also unchecks
        ' the edit-scope command.
        If dockContainerItem.Text.ToLower = "outline Specification".ToLower() Then
            QUAVOVEXFatController.SharedController.EditScopeCommand.Checked = False
        End If

        Dim editor As ucSpecificationEditor = DirectCast(dockContainerItem.Control, ucSpecificationEditor)
        editor.Closing(m_objSpecification)
        DeconstructSpecificationEditor(dockContainerItem, editor)
        ' Passing Nothing unbinds editor commands from the closed editor.
        BindEditorCommands(Nothing)
        RaiseEvent DisableQUAVOVEXPlusAddProduct()
    End Sub

    Private Sub CloseOfficeMasterEditor(dockContainerItem As DockContainerItem)
        Dim editor As ucOfficeMasterEditor = CType(dockContainerItem.Control, ucOfficeMasterEditor)

        ' The save attempt runs only with an Ok licence. Otherwise the editor closes without
        ' saving.
        If m_objLicenceInfo.State = NorleZo.LicenceInfo.LicenceState.Ok Then
            editor.FocusOffOnSave()
            ' A True result is treated as a cancellation: Cancel makes CloseDockTabs return False,
            ' and this editor is left open.
            If SaveOfficeMasterEditor(dockContainerItem) = True Then
                _saveDialogResult = SaveDialogResult.Cancel
                Exit Sub
            End If
        End If

        editor.Closing(m_objSpecification)
        DeconstructOfficeMasterEditor(dockContainerItem, editor)
        RaiseEvent DisableQUAVOVEXPlusAddProduct()
        RaiseEvent OfficeMasterEditorClosing()
    End Sub

#End Region
#End Region

End Class
