' Removes a system entity from the open specification, lets the user pick a contract, and forwards
' project-navigator events to the matching edit commands. Removal runs as a fixed sequence: status
' check, checkout checks on the system and its parent systems, checkout of the system, a priming
' pass, a block on schedule links checked out by others, confirmation of dependent clauses, then
' the removal itself, telemetry and editor cleanup. Contract selection returns the chosen work
' sections. It also looks up the chosen contract's code through the suggested-values web service
' and writes what it finds into the spec's contract-info XML, which is then saved.
Imports System.Management
Imports DevComponents.DotNetBar
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXSpecificationConstants
Imports DorvaBex
Imports ElteNex
Imports QuataLix
Imports SelmeLia
Imports QUAVOVEXLogging.Logging
Imports QuadaTix
Imports JalriVik.Insights.Client

Partial Public Class QUAVOVEXFatController
    Implements IDisposable
    Implements INBSUIManager


#Region "Members"
#End Region

    ''' <summary>
    ''' Serves the remove request from both the navigator and the document tabs. Each early exit
    ''' before the checkout leaves nothing to release. Exits after it call DoCheckin with the same
    ''' checkouts list.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_RemoveSystem(systemEntity As SystemEntity) Handles m_objProjectNavigatorManager.RemoveSystemClause, m_objDocumentTabManager.RemoveSystemClause
        Cursor.Current = Cursors.WaitCursor

        ' CheckEntityStatus is given the ReEdit post-remove action. A False result stops removal
        ' before any checkout or dialog.
        If SharedController.CheckEntityStatus(systemEntity, ElteNex.Enums.modEnum.PostRemoveAction.ReEdit) = False Then Exit Sub

        Dim Spec As Specification = systemEntity.ParentSpec

        ' Only parent entities that are themselves systems are collected, because each of them
        ' must also be held by the current user before the child can go.
        Dim systemChecks = systemEntity.GetParentEntities().Where(Function(f) TypeOf f Is SystemEntity).ToList

        'remove system checkout
        If systemEntity.IsCheckedOutToCurrentUser = False Then
            ' The system is held by someone else, so its checkout item is fetched to tell the user
            ' who holds it.
            Dim ci = Spec.MultiplayerManager.GetItem(systemEntity.EntityID)
            ElteNex.QUAVOVEXGenericMessageBox.ShowSystemCheckedOutToAnotherUser(systemEntity, ci)
            Exit Sub
        Else
            If systemChecks.Any
                ' The loop stops at the first parent system held by another user, so at most one
                ' message is shown.
                For Each sys As SystemEntity In systemChecks
                    If sys.IsCheckedOutToCurrentUser = False
                        Dim ci = Spec.MultiplayerManager.GetItem(sys.EntityID)
                        ElteNex.QUAVOVEXGenericMessageBox.ShowSystemCheckedOutToAnotherUser(sys, ci)
                        Exit Sub
                    End If
                Next
            End If
        End If

        ' A one-item checkout list for the system. The same list is passed to DoCheckin on the
        ' later exits, so exactly this item is released.
        Dim checkouts As List(Of ICheckoutItem) = New List(Of ICheckoutItem) From {m_objSpec.MultiplayerManager.CreateCheckoutItem(systemEntity.EntityID, systemEntity.Notation)}
        m_objSpec.MultiplayerManager.DoCheckout(checkouts)

        ' The priming pass runs inside a deletion progress dialog. Its Cancel flag ends the
        ' removal.
        Dim prog As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.DeleteNodeProgress))
        prog.PrimeSystemForDeletion(Spec, systemEntity)

        If prog.Cancel = True Then
            Exit Sub
        End If

        ' Flattens the schedule links of every linked child into (ScheduleID, child title) pairs,
        ' skipping children without schedule links and excluded links. Example: child "A" linked
        ' to schedules 3 and 5, with 5 excluded, yields one pair (3, "A").
        Dim scheduleChecks = systemEntity.GetChildEntitiesViaLinkTable().ToList()
        Dim scheduleCheckouts = scheduleChecks.Where(Function(ents) ents.HasScheduleLinks).
            Select(Function(ents) New With {.ents = ents, .childScheduleLinks = ents.GetScheduleLinks().ToList()}).
            SelectMany(Function(a) a.childScheduleLinks, Function(a, scheduleLink) New With {.a = a, .scheduleLink = scheduleLink}).
            Where(Function(a) a.scheduleLink.IsExcluded = False).
            Select(Function(a) New With {.ScheduleID = a.scheduleLink.ScheduleID, .EntityTitle = a.a.ents.Title}).ToList()

        ' Distinct queries each schedule once. Only the first checkout held by another user is
        ' needed to block the removal.
        Dim allScheduleIDs = scheduleCheckouts.Select(Function(f) f.ScheduleID).Distinct.ToList()
        Dim anySchedules = Spec.MultiplayerManager.GetAllCheckoutsForOtherUsers(allScheduleIDs).FirstOrDefault()

        If anySchedules Is Nothing = False Then
            ' The message reports how many pairs carry the system's own title, together with the
            ' foreign checkout found. The system checkout is then released before exiting.
            Dim thisSystemCheckedOut = scheduleCheckouts.Where(Function(w) w.EntityTitle = systemEntity.Title).ToList()
            ElteNex.QUAVOVEXGenericMessageBox.ShowSystemChildClausesCheckedOutBySchedule(thisSystemCheckedOut.First().EntityTitle, thisSystemCheckedOut.Count, anySchedules)

            m_objSpec.MultiplayerManager.DoCheckin(checkouts, False)
            Exit Sub
        End If

        ' The DTO is built for this single entity and collects the clauses that the removal would
        ' take with it. An empty list skips the confirmation dialog entirely.
        Dim saveDeleteDTO As New SaveDeleteDlgDTO({systemEntity.EntityID}, Spec)
        Dim Sections As List(Of SaveDeleteDlgItems) = saveDeleteDTO.GetClausesToRemove(True)

        If Sections.Any Then
            Dim objDlg As New frmDelete(Sections, frmAbstractSaveDelete.ItemType.dlgDeleteChild)
            Dim result = objDlg.ShowDialog(SharedController.OwningForm)
            ' Only Cancel aborts and releases the checkout. Any other dialog result goes ahead
            ' with removal.
            If result = Windows.Forms.DialogResult.Cancel Then
                m_objSpec.MultiplayerManager.DoCheckin(checkouts, False)
                Exit Sub
            End If
        End If

        ' A second progress dialog of the same type performs the actual removal after all checks
        ' have passed.
        Dim removeProgress As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.DeleteNodeProgress))
        removeProgress.RemoveSystem(Spec, systemEntity)

        ' Logs the removed system's title and formatted notation as a telemetry event.
        Telemetry.AddEvent("Remove system", New Dictionary(Of String, String) From {
            {"Title", systemEntity.Title},
            {"FormatedNotation", systemEntity.FormatedNotation}
            }, Nothing)

        ' Matches by reference (Is), so only an editor bound to this exact system instance is
        ' dropped from the active editors.
        Dim removeEditor As ucSpecificationEditor = ActiveEditors.GetInstance().SpecificationEditors.FirstOrDefault(Function(f) f.SystemEntity Is systemEntity)
        If removeEditor Is Nothing = False Then ActiveEditors.GetInstance().SpecificationEditors.Remove(removeEditor)

    End Sub


    ''' <summary>
    ''' Returns the work sections picked in the dialog. Returns Nothing on cancel or on any
    ''' exception, so callers must handle Nothing as well as an array.
    ''' </summary>
    Public Function ShowSelectContractDialogAndGetWorkSections(
                                                              ByVal enmDialogStyle As FenneTro.frmSelectContract.SelectContractDialogType,
                                                              Optional ByVal strDefaultContractCode As String = "") _
                                                              As FenneTro.QUAVOVEXNavigatorNodeTag()

        Try

            Dim projectSelectionDialog As New FenneTro.frmSelectContract(enmDialogStyle, m_objLicenceInfo)

            ' A default contract is preselected only when a non-empty code is passed.
            If String.IsNullOrEmpty(strDefaultContractCode) = False Then
                projectSelectionDialog.SetSelectedContract(strDefaultContractCode)
            End If

            ' On cancel the cursor is reset and no contract details are touched.
            If projectSelectionDialog.ShowDialog(m_objOwner) = DialogResult.Cancel Then
                Cursor.Current = Cursors.Default
                Return Nothing
            End If

            Dim arrWorkSections = projectSelectionDialog.WorkSections

            ' The contract code is looked up online after the dialog closes. If no match is found,
            ' the work sections are still returned without spec changes. A service failure lands
            ' in the Catch, which logs it and returns Nothing, so the chosen work sections are
            ' lost too.
            Dim clientOSV As New QUAVOVEXOnlineService.SuggestedValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
            Dim clientSelectedContract = clientOSV.ReturnSuggestedContractForCode(projectSelectionDialog.SelectedContract.Code)
            If clientSelectedContract Is Nothing = False Then
                SetContractDetailsFromObject(clientSelectedContract)
            End If

            Return arrWorkSections

        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' gen stats and sets a few contract info properties from the web online values 
    ''' </summary>
    ''' <param name="objContract"> the selected contract in the suggested value page</param>
    Public Sub SetContractDetailsFromObject(objContract As QUAVOVEXOnlineService.SuggestedContract)
        ' A missing contract leaves the spec unchanged.
        If objContract Is Nothing Then
            Exit Sub
        End If

        Try

            ' The contract number is set before the XML is parsed. If parsing later fails, this
            ' value stays set while ContractInfo is left untouched and Update is not called.
            m_objSpec.ContractNumber = objContract.Code

            If String.IsNullOrEmpty(m_objSpec.ContractNumber) = False Then
                ' The stat is logged only when the contract supplied a non-empty code.
                StatLogger.Log("Job", "Contract", m_objSpec.ContractNumber, False)
            End If

            ' ContractInfo is parsed with whitespace preserved, so ToString writes back the
            ' original layout. Each property is a Pr element keyed by its ID attribute, with its
            ' text held in a PrV/Txt child.
            Dim docRules As XElement = XElement.Parse(m_objSpec.ContractInfo, LoadOptions.PreserveWhitespace)

            'Full Contract Name 
            Dim nodeValue As XElement = (From e1 In docRules.Descendants("Pr")
                                         Where e1.Attribute("ID") = "CNS12"
                                         Select e1).FirstOrDefault()

            ' Each block finds the first Pr with the given ID and sets its text. An ID missing
            ' from the XML is skipped silently, and the rest are still written.
            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.ContractName

            ' Country 
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "CNS2"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.Country

            ' Publisher full name (Master Publisher Name)
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "CNS5"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.PublisherFullName

            'Client (Master Client Name)  
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR7"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.Client


            '  Client Role
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR8"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.Role

            ' Contract Type
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR9"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.ContractType

            ' Work Type
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR10"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = objContract.WorkType

            ' Sections
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR11"
                             Select e1).FirstOrDefault()

            ' From PAR11 to PAR14, boolean contract flags are stored as the text "Yes" or "No".
            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = If(objContract.Sections = True, "Yes", "No")

            ' Nominated subcontractor
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR12"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = If(objContract.NominatedSubContracts = True, "Yes", "No")

            ' Bills of quantities
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR13"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = If(objContract.BillOfQuantities = True, "Yes", "No")

            ' Contractor design portion
            nodeValue = (From e1 In docRules.Descendants("Pr")
                             Where e1.Attribute("ID") = "PAR14"
                             Select e1).FirstOrDefault()

            If nodeValue Is Nothing = False Then nodeValue.<PrV>.<Txt>.Value = If(objContract.ContractorDesignPortion = True, "Yes", "No")

            'set it back to project header
            m_objSpec.ContractInfo = docRules.ToString()

            ' save it now
            m_objSpec.Update(Nothing, SaveListItemType.Update)

        Catch ex As Exception
            ' Only the message is logged. Any assignments made before the failure stay in memory
            ' on the spec.
            WriteLogEntry(enumItemSeverity.Error, ex.Message)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Restores the default cursor when the download progress bar closes. The sender is not used.
    ''' </summary>
    Private Sub DownloadClauseProgressBarClosed(sender As Object)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each navigator handler below only forwards to a command, so behaviour lives in the commands.
    ''' </summary>
    Private Sub m_objProjectNavigatorManager_DisplayScope() Handles m_objProjectNavigatorManager.DisplayScope
        EditScopeCommand.Execute()
    End Sub

    Private Sub m_objProjectNavigatorManager_DisplaySystemEditor(objSystem As SystemEntity) Handles m_objProjectNavigatorManager.DisplaySystemEditor
        ' The command source pairs the command with the selected system, which is how the command
        ' receives its target.
        EditSystemCommand.Execute(New ElteNex.Util.QUAVOVEXCommandSource(EditSystemCommand, objSystem))
    End Sub

    Private Sub m_objProjectNavigatorManager_DisplayScheduleEditor(objSchedule As Schedule) Handles m_objProjectNavigatorManager.DisplayScheduleEditor
        ' The selected schedule is passed to the schedule edit command the same way.
        EditScheduleCommand.Execute(New ElteNex.Util.QUAVOVEXCommandSource(EditScheduleCommand, objSchedule))
    End Sub

    Private Sub m_objProjectNavigatorManager_DisplayWorkSectionEditor(objWorkSection As ClassificationItem) Handles m_objProjectNavigatorManager.DisplayWorkSectionEditor
        ' The selected classification item is handed to the work-section edit command through a
        ' command source.
        EditWorkSectionCommand.Execute(New ElteNex.Util.QUAVOVEXCommandSource(EditWorkSectionCommand, objWorkSection))
    End Sub

    Private Sub m_objProjectNavigatorManager_VisualiseSystem(objSystem As SystemEntity) Handles m_objProjectNavigatorManager.VisualiseSystem
        ' The system to visualise travels to the command inside the command source.
        ViewSystemVisualisationCommand.Execute(New ElteNex.Util.QUAVOVEXCommandSource(ViewSystemVisualisationCommand, objSystem))
    End Sub

End Class
