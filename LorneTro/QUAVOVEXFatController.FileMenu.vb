' Runs the file menu of the main controller: it opens spec files and import files, saves the
' selected editor or all editors, handles save-as for quick jobs, and covers closing, options and
' new-job creation. Every open path first closes any current spec. Spec files then go through the
' private OpenDocument, which loads through the spec manager behind a progress form and hands the
' result to OpenSpecification. The save entry points share CanSave and an optional confirmation
' dialog. After that they branch: quick jobs go through SaveAsDocument, and other specs save
' editors through a progress form. The shared state is m_objSpec, which closing and some failed
' opens reset to Nothing.
Imports DevComponents.DotNetBar
Imports QUAVOVEXPlusManager.Plus.DomainLogic.EventDrivenActions
Imports ElteNex
Imports ElteNex.UI
Imports ElteNex.Util
Imports DorvaBex
Imports NorleZo.UpgradeProgress
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXLogging
Imports DevComponents.DotNetBar.Controls
Imports FenneTro
Imports FenneTro.SpecOperations
Imports FenneTro.SpecOperations.[Interface]
Imports FenneTro.SpecOperations.UserChoice
Imports QuataLix
Imports QuataLix.Library
Imports QuataLix.Interface
Imports SollaZa.Helpers
Imports SyvoNo.Sections.GenericSheet

Partial Public Class QUAVOVEXFatController

#Region "Private class level variables"

#End Region

#Region "Public Properties"

#End Region


#Region " File Menu Actions "

    ''' <summary>
    ''' Menu handler that closes any open spec, shows the file picker and sends the chosen file
    ''' either to the import path or to the normal open path.
    ''' </summary>
    Public Sub OpenDocument(ByVal sender As Object, ByVal e As EventArgs)

        Cursor.Current = Cursors.WaitCursor

        ' Closes the start-button popup so the dialog is not shown over it.
        m_objOwner.Office2007StartButton1.ClosePopup()

        If m_objSpec IsNot Nothing Then
            ' The open is abandoned if the close reports failure, so the current spec is only
            ' dropped once it has been closed.
            If Not CloseDocument() Then Exit Sub
            m_objSpec = Nothing
        End If

        Dim objOpen As New OpenFileDialog

        With objOpen
            .Title = "Open"
            .FileName = ""

            ' Read-only licences get a different filter list, which limits the file types the
            ' picker offers.
            .Filter = CStr(IIf(m_objLicenceInfo.ReadOnlyMode _
                , READ_ONLY_FILTER_TEXT _
                , FILTER_TEXT))

            .DefaultExt = ".spex"

            ' A start folder is applied only when the sender is a command source. Its
            ' CommandParameter holds the folder, and a folder that no longer exists falls back to
            ' the documents storage setting.
            Dim commandSource As ICommandSource = TryCast(sender, ICommandSource)

            If commandSource IsNot Nothing Then
                .InitialDirectory = CStr(commandSource.CommandParameter)

                If Not IO.Directory.Exists(.InitialDirectory) Then
                    .InitialDirectory = Settings.StorageSettings.Documents
                End If
            End If

        End With

        If objOpen.ShowDialog(m_objOwner) = DialogResult.OK Then
            ' The extension comparison routes ".smimp" files to the import path and every other
            ' file to the spec open path.
            Dim bIsSmoFile As Boolean = System.IO.Path.GetExtension(objOpen.FileName) = ".smimp"

            If bIsSmoFile Then
                ' Importing is refused in read-only mode, and the cursor is reset before the early
                ' return because the final reset further down would be skipped.
                If m_objLicenceInfo.ReadOnlyMode Then
                    MessageBox.Show("A SpecMaster file cannot be opened in read only mode." & vbCrLf & vbCrLf & "Please sign in and try again.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Cursor.Current = Cursors.Default
                    Return
                End If
                ' The backstage Close item is enabled for both paths. Its command object is
                ' enabled too, so the button and its command stay in step.
                Me.m_objOwner.biBackstageClose.Enabled = True
                Me.m_objOwner.biBackstageClose.Command.Enabled = True
                OpenSMOExport(objOpen.FileName)
            Else
                Cursor.Current = Cursors.WaitCursor
                OpenDocument(objOpen.FileName)
                Me.m_objOwner.biBackstageClose.Enabled = True
                Me.m_objOwner.biBackstageClose.Command.Enabled = True
            End If
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Imports the file inside a progress form and passes the file name together with the resulting
    ''' import report to OpenSMOSpec.
    ''' </summary>
    Public Sub OpenSMOExport(ByVal filename As String)
        Dim progress As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.ImportSmo))
        Dim report As Smo.SmoImporter.ImportReport = progress.ImportSMO(m_objSmoImporter, filename, m_objLicenceInfo)
        OpenSMOSpec(filename, report)
    End Sub


    ''' <summary>
    ''' Expands the start button and selects the Recent tab of the backstage.
    ''' </summary>
    Public Sub ShowBackStage()
        m_objOwner.Office2007StartButton1.Expanded = True
        m_objOwner.Backstage.SelectedTab = m_objOwner.stiBackStageRecent
    End Sub

    ''' <summary>
    ''' Handler for a recent-documents entry. The file path comes from the sender's
    ''' CommandParameter, and nothing happens when the sender is not a command source.
    ''' </summary>
    Public Sub OpenRecentDocument(ByVal sender As Object, ByVal e As EventArgs)
        Cursor.Current = Cursors.WaitCursor

        m_objOwner.Office2007StartButton1.ClosePopup()

        Dim commandSource As ICommandSource = TryCast(sender, ICommandSource)

        If commandSource IsNot Nothing Then
            Dim filePath As String = CStr(commandSource.CommandParameter)

            OpenRecentDocument(filePath)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a recent file after closing any current spec. On failure the file is dropped from the
    ''' recent list only if it no longer exists on disk. A file that exists but failed to open stays
    ''' listed, and the list shown is refreshed in both cases.
    ''' </summary>
    Private Sub OpenRecentDocument(ByVal strFileName As String)

        Cursor.Current = Cursors.WaitCursor

        If m_objSpec IsNot Nothing Then
            If Not CloseDocument() Then Exit Sub
            m_objSpec = Nothing
        End If

        If OpenDocument(strFileName) = False Then
            If IO.File.Exists(strFileName) = False Then
                Settings.MRULists.RemoveRecentDocument(strFileName)
            End If
            m_objDocumentTabManager.RefreshRecentDocuments()
        Else
            Me.m_objOwner.biBackstageClose.Enabled = True
            Me.m_objOwner.biBackstageClose.Command.Enabled = True
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads a spec file and shows it. It returns True on success and False on a read-only file, a
    ''' null or cancelled load, or a DorvaBexException or general exception. Two location-access
    ''' exceptions are passed to the owner's error handler and rethrown. The Finally block closes
    ''' the benchmark on every exit, including the early returns.
    ''' </summary>
    Private Function OpenDocument(ByVal strFileName As String,
                                  Optional ByVal bSkipClose As Boolean = False) As Boolean

        Dim bSuccess As Boolean

        Try
            ' Start bench marking
            Benchmarker.BenchMark.Create("Specification.Open", strFileName)

            Dim upgradeProgress As New clsUpgradeProgressHelper(m_objOwner)

            'Ensure document is closed if an open spec exists.
            'This is needed when the application is minimized
            'in spex download directory and an mru spex file is 
            'selected that is not in the current directory.
            'A message is not needed in this case as the file 
            'is already open.
            If bSkipClose = False Then
                ' Callers that have already run the close command pass bSkipClose True, so the
                ' spec is not closed twice.
                If Not m_objSpec Is Nothing Then CloseCommand.Execute()
            End If

            ' The read-only file attribute is checked before any loading starts, so a read-only
            ' file never reaches the spec manager.
            If My.Computer.FileSystem.GetFileInfo(strFileName).IsReadOnly Then
                'Raise exception and handle message
                MessageBox.Show("Unable to open file as it is currently set as read only.",
                                "QUAVOVEX Create",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)

                Return False
            End If

            Dim progress As New frmCacheProgress(m_objOwner, New CacheProgressDialogType(CacheProgressDialogType.Type.OpenSpecification))

            ' The upgrade helper and the progress form let the spec manager report upgrade and
            ' load progress. The user can cancel through the progress form, which is checked next.
            m_objSpec = m_objSpecMan.OpenSpecification(strFileName, upgradeProgress, progress)

            If m_objSpec Is Nothing OrElse progress.Cancel Then
                ' A null or cancelled load is closed with bCancel True, which disables the add
                ' button before CloseSpecification. The guidance and plus home pages are then
                ' shown directly, because CloseDocument only shows them when bCancel is False.
                CloseDocument(True)
                m_objQUAVOVEXGuidanceManager.ShowGuidanceHomePage()
                m_objQUAVOVEXPlusManager.NavigateToQUAVOVEXPlusStaticPage(QUAVOVEXPlusManager.QUAVOVEXPlusStaticPage.Home)
                m_objOwner.Cursor = Cursors.Default
                Return False
            End If

            OpenSpecification(m_objSpec)

            m_objOwner.Cursor = Cursors.Default

            ' Gather properties for telemetry
            Dim insightsProperties As New Dictionary(Of String, String)
            ' String.Format with "{0}" turns a Nothing value into an empty string, so adding these
            ' telemetry properties does not fail on missing values.
            insightsProperties.Add("URL", String.Format("{0}", m_objSpec.URL))
            insightsProperties.Add("SoftwareVersionCreated", String.Format("{0}", m_objSpec.SoftwareVersionCreated))

            ' Log the opening of a specification in Telemetry 
            JalriVik.Insights.Client.Telemetry.AddEvent("Specification Opened", insightsProperties)

        Catch ex As DorvaBexException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

            MessageBox.Show("Error opening document """ & strFileName & """." & vbNewLine & ex.ErrorMessage, _
                            Application.ProductName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)

            ' Exit Function returns the current value of bSuccess, so setting it to False here
            ' makes the method report failure.
            bSuccess = False

            Exit Function

        Catch ex As SelmeLia.CannotAccessBinaryLocationException
            m_objOwner.HandleError(ex)

            ' After the owner has handled the error, the exception is rethrown, so the caller also
            ' sees it.
            Throw

        Catch ex As DorvaBex.CannotAccessSpecLocationException
            m_objOwner.HandleError(ex)

            Throw

        Catch ex As Exception
            ' This is a fatal error as in may mean that the spec data
            ' is not consistent with the revision data.
            ' Prevent continued access to the spec.

            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

            MessageBox.Show("Error opening document """ & strFileName & """." & vbNewLine & ex.Message, _
                            Application.ProductName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)

            ' Only in the general-exception path is a partly loaded spec closed, with isErrorState
            ' True, and the field cleared.
            If m_objSpec IsNot Nothing Then
                CloseDocument(False, True)
                m_objSpec = Nothing
            End If

            bSuccess = False

            Exit Function
        Finally
            ' End bench marking
            Benchmarker.BenchMark.End("Specification.Open", strFileName)
        End Try

        ' This line is reached only when the Try block finished without returning or throwing.
        bSuccess = True

        Return bSuccess

    End Function

    ''' <summary>
    ''' Asks whether to save the named editor. For a spec that is not a quick job and has no save
    ''' items, it returns ResultNo at once without showing a dialog. Quick jobs always see the
    ''' dialog.
    ''' </summary>
    Private Function ShowSaveDialog(ByVal editorTitle As String) As ElteNex.Enums.modEnum.SaveDialogResult
        'Don't bother if we've added an item like a side panel or a Heading elsewhere which isn't caught in the standard Save Items list
        If m_objSpec.IsQuickJob = False Then
            If m_objSpec.SaveListManager.HasSaveItems = False Then
                Return Enums.modEnum.SaveDialogResult.ResultNo
            End If
        End If

        Dim frmSave As New ElteNex.UI.frmSaveChanges(editorTitle, Nothing)

        ' When the licence state is not Ok the Cancel button is disabled, so the user must answer
        ' yes or no.
        If m_objLicenceInfo.State <> NorleZo.LicenceInfo.LicenceState.Ok Then
            frmSave.DisableCancelButton()
        End If


        frmSave.ShowDialog()
        Dim result As Enums.modEnum.SaveDialogResult = frmSave.Result

        frmSave.Close()

        ' Gather properties for telemetry
        Dim telemetryProperties As New Dictionary(Of String, String)
        ' The enum value is logged by name, for example "ResultYes", not as a number.
        telemetryProperties.Add("Result", [Enum].GetName(GetType(ElteNex.Enums.modEnum.SaveDialogResult), result))

        ' Update telemetry following save dialog results
        JalriVik.Insights.Client.Telemetry.AddEvent("Save Dialog result", telemetryProperties)

        Return result

    End Function

    ''' <summary>
    ''' Asks which open editors to save. It returns ResultNo when a non-quick spec has no save items
    ''' or when no editor is open. Cancelling the dialog gives ResultCancel, and any other close
    ''' returns the dialog's own SaveDialogResult.
    ''' </summary>
    Private Function ShowSaveAllDialog() As ElteNex.Enums.modEnum.SaveDialogResult
        'Don't bother if we've added an item like a side panel or a Heading elsewhere which isn't caught in the standard Save Items list
        If m_objSpec.IsQuickJob = False Then
            If m_objSpec.SaveListManager.HasSaveItems = False Then
                Return Enums.modEnum.SaveDialogResult.ResultNo
            End If
        End If

        ' The editor ID snapshot is taken once with ToArray, and both the emptiness check and the
        ' dialog's item list are built from that same snapshot.
        Dim openEditorIds = ActiveEditors.GetInstance().ActiveEditorIDs.ToArray()
        Dim isEditorOpened = openEditorIds.Any()
        If isEditorOpened = False Then Return Enums.modEnum.SaveDialogResult.ResultNo

        '' Display the save dialogue
        Dim saveAllDto = New ElteNex.SaveDeleteDlgDTO(openEditorIds, m_objSpec)
        Dim saveItemList = saveAllDto.GetAllSaveItems()
        Dim saveAllDlg = New ElteNex.frmSaveAll(saveItemList,
                                                               ElteNex.frmSaveAll.
                                                                   SaveAllType.AllOpen,
                                                               Nothing)
        If m_objLicenceInfo.State <> NorleZo.LicenceInfo.LicenceState.Ok Then
            saveAllDlg.DisableCancelButton()
        End If

        Dim dlgResult = saveAllDlg.ShowDialog(QUAVOVEXFatController.SharedController.OwningForm)
        If dlgResult = DialogResult.Cancel Then Return Enums.modEnum.SaveDialogResult.ResultCancel

        Return saveAllDlg.SaveDialogResult
    End Function

    Public Sub Save(ByVal sender As Object, ByVal e As EventArgs)
        SaveDocument(False)
    End Sub

    Public Sub SaveAll(ByVal sender As Object, ByVal e As EventArgs)
        SaveAllDocument(False)
    End Sub

    Public Sub SaveAs(ByVal sender As Object, ByVal e As EventArgs)
        SaveAsDocument(False)
    End Sub

    ''' <summary>
    ''' Saves the spec. It returns ResultUndefined in a crash state and ResultCancel if a progress
    ''' dialog is open or a quick-job save-as fails. With showDialog True, any answer other than
    ''' ResultYes is returned without saving. Otherwise the result is ResultYes.
    ''' </summary>
    Public Function SaveDocument(ByVal showDialog As Boolean) As Enums.modEnum.SaveDialogResult

        If Me.IsCrash Then Return Enums.modEnum.SaveDialogResult.ResultUndefined

        Cursor.Current = Cursors.WaitCursor

        If Not CanSave() Then
            Return Enums.modEnum.SaveDialogResult.ResultCancel
        End If

        If m_objDocumentTabManager.AreGenericEditorsOpen Or m_objDocumentTabManager.AreEditorsOpen Then
            ' Takes focus off the selected tab, but only when an editor of either kind is open.
            m_objDocumentTabManager.RemoveFocus(m_objDocumentTabManager.SelectedTabID)
        End If

        If showDialog Then
            Dim dialogResult As Enums.modEnum.SaveDialogResult = ShowSaveDialog(m_objDocumentTabManager.SelectedTabName)

            If dialogResult <> Enums.modEnum.SaveDialogResult.ResultYes Then
                Return dialogResult
            End If
        End If

        ' A quick job has no saved file of its own yet, so saving goes through save-as without
        ' reopening. Other specs save only the selected editor.
        If m_objSpec.IsQuickJob Then
            If SaveAsDocument(False) = False Then
                Return Enums.modEnum.SaveDialogResult.ResultCancel
            End If
        Else
            ' Perform save
            SaveEditor()
        End If

        'Reset state as the test has changed since dialog result was checked
        m_objDocumentTabManager.SaveDialogResult = Enums.modEnum.SaveDialogResult.ResultNo

        Cursor.Current = Cursors.Default

        Return Enums.modEnum.SaveDialogResult.ResultYes

    End Function

    ''' <summary>
    ''' Same flow as SaveDocument, but it covers all open editors, and a cancelled save-all progress
    ''' form also gives ResultCancel.
    ''' </summary>
    Public Function SaveAllDocument(ByVal showDialog As Boolean) As Enums.modEnum.SaveDialogResult

        If Me.IsCrash Then Return Enums.modEnum.SaveDialogResult.ResultUndefined

        Cursor.Current = Cursors.WaitCursor

        If Not CanSave() Then
            Return Enums.modEnum.SaveDialogResult.ResultCancel
        End If

        If m_objDocumentTabManager.AreGenericEditorsOpen Or m_objDocumentTabManager.AreEditorsOpen Then
            m_objDocumentTabManager.RemoveFocus(m_objDocumentTabManager.SelectedTabID)
        End If

        If showDialog Then
            Dim dialogResult As Enums.modEnum.SaveDialogResult
            ' A quick job with no save items would make the save-all dialog return ResultNo
            ' straight away. Such a job is therefore asked with the single dialog under the spec
            ' title, which ShowSaveDialog always shows for quick jobs.
            If m_objSpec.IsQuickJob AndAlso Not m_objSpec.SaveListManager.HasSaveItems Then
                dialogResult = ShowSaveDialog(m_objSpec.Title)
            Else
                dialogResult = ShowSaveAllDialog()
            End If
            If dialogResult <> Enums.modEnum.SaveDialogResult.ResultYes Then
                Return dialogResult
            End If
        End If

        If m_objSpec.IsQuickJob Then
            If SaveAsDocument(False) = False Then Return Enums.modEnum.SaveDialogResult.ResultCancel
        Else
            ' Perform save editors
            If SaveAllEditors() = False Then Return Enums.modEnum.SaveDialogResult.ResultCancel
        End If

        'Reset state as the test has changed since dialog result was checked
        m_objDocumentTabManager.SaveDialogResult = Enums.modEnum.SaveDialogResult.ResultNo

        Cursor.Current = Cursors.Default

        Return Enums.modEnum.SaveDialogResult.ResultYes

    End Function

    ''' <summary>
    ''' Saves the selected tab of the spec behind a save progress form and then cleans up generic
    ''' editors if any are open. It returns True on every path that completes.
    ''' </summary>
    Public Function SaveEditor() As Boolean

        Dim progress As New frmCacheProgress(SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.SaveSpecification))

        progress.SaveEditor(m_objSpec,
                            m_objDocumentTabManager.SelectedTabID,
                            m_objDocumentTabManager.SelectedTabName)

        If m_objDocumentTabManager.AreGenericEditorsOpen Then
            m_objDocumentTabManager.CleanUpGenericEditors()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves every editor of the spec behind a progress form. It returns False only when the user
    ''' cancelled the progress form, and in that case generic editors are not cleaned up.
    ''' </summary>
    Public Function SaveAllEditors() As Boolean

        Dim progress As New frmCacheProgress(SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.SaveEditorAll))

        progress.SaveAll(m_objSpec)

        If progress.Cancel Then
            Return False
        End If

        If m_objDocumentTabManager.AreGenericEditorsOpen Then
            m_objDocumentTabManager.CleanUpAllGenericEditors()
        End If

        Return True
    End Function

    ''' <summary>
    ''' When reopenDocument is True, dock tabs and the spec are closed and the file is reopened
    ''' under its saved name. Save and Save All pass False. Exceptions are logged and shown, and the
    ''' method returns False.
    ''' </summary>
    Public Function SaveAsDocument(Optional ByVal reopenDocument As Boolean = True) As Boolean
        ' The wait cursor is reset before each return inside the Try block and in the Catch block.
        Cursor.Current = Cursors.WaitCursor

        ' While a progress dialog is open, nothing is saved and the method still returns True.
        If Not CanSave() Then
            Return True
        End If

        Try
            Dim objNew As New CreateNewDocument(m_objOwner, m_objDocumentTabManager)

            ' SaveQuickJob must succeed before anything else happens. If it returns False, which
            ' may happen when the user declines, the method returns False.
            If objNew.SaveQuickJob(m_objSpec) = True Then
                '** Quick Job **

                If SaveAllEditors() = False Then
                    Return False
                End If

                If reopenDocument Then
                    CloseAllDockTabs()

                    'Force a close without save, except for options and dialogs (title, master)
                    CloseCommand.Execute()

                    'Open saved document
                    OpenDocument(m_objSpec.FileName, True)
                End If

                'Log Stat
                QuadaTix.StatLogger.Log("Job", "SaveAs", m_objSpec.FileName.Replace("/", "\").Split("\"c).LastOrDefault())

            Else
                Return False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

            MessageBox.Show("Error saving specification file. Error message: " & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return False
        End Try

        Cursor.Current = Cursors.Default

        Return True
    End Function

    ''' <summary>
    ''' Refuses a save while any modal frmCacheProgress is open, so a second save or open does not
    ''' start while a progress operation runs. Modal forms of other types do not block.
    ''' </summary>
    Private Function CanSave() As Boolean
        'If a "please wait" dialog is open, the operation cannot be canuled.

        For Each f As Form In Application.OpenForms()
            If f.Modal Then
                If TypeOf f Is frmCacheProgress Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

#End Region

#Region " Close Specification "

    ''' <summary>
    ''' Menu handler that closes the document with the default arguments.
    ''' </summary>
    Public Sub CloseDocument(ByVal sender As Object, ByVal e As EventArgs)
        CloseDocument()
    End Sub

    ''' <summary>
    ''' Closes the spec and returns True only when bCancel is False. With bCancel True, the plus add
    ''' button is disabled before CloseSpecification and the home pages are not shown. With bCancel
    ''' False, the button is disabled afterwards and the guidance and plus home pages are shown.
    ''' isErrorState is passed through to CloseSpecification.
    ''' </summary>
    Public Function CloseDocument(Optional ByVal bCancel As Boolean = False, Optional ByVal isErrorState As Boolean = False) As Boolean

        ' Open modal dialogs are closed first, so none remains tied to the spec being closed.
        CloseModalForms()

        m_objOwner.Office2007StartButton1.ClosePopup()


        'Failure to open a spex or cancelled CloseDocument().  
        If bCancel Then
            m_objQUAVOVEXPlusManager.DisableQUAVOVEXPlusAddButton()
        End If

        CloseSpecification(bCancel, isErrorState)

        If bCancel = False Then
            m_objQUAVOVEXPlusManager.DisableQUAVOVEXPlusAddButton()
            m_objQUAVOVEXGuidanceManager.ShowGuidanceHomePage()
            m_objQUAVOVEXPlusManager.NavigateToQUAVOVEXPlusStaticPage(QUAVOVEXPlusManager.QUAVOVEXPlusStaticPage.Home)
        End If

        Return (bCancel = False)

    End Function

    Public Sub CloseOfficeMasterEditor()
        ' Guid.Empty is passed as the editor ID to the tab manager's close call.
        m_objDocumentTabManager.CloseOfficeMasterEditor(Guid.Empty)
    End Sub

    Public Sub ExitApplication(ByVal sender As Object, ByVal e As EventArgs)

        ' The stat is logged and the main form closed only after CloseDocument returns True.
        If CloseDocument() Then
            QuadaTix.StatLogger.Log("Application", "Closing", "OK", True)
            m_objOwner.Close()
        End If

    End Sub

    ''' <summary>
    ''' Closes every modal form. The open-forms collection is copied with ToList first, because
    ''' closing a form removes it from Application.OpenForms, which would break an enumeration over
    ''' the live collection.
    ''' </summary>
    Private Sub CloseModalForms()
        For Each f As Form In (From frm As Form In Application.OpenForms()).ToList()
            If f.Modal Then
                CloseForm(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes a form on the thread that owns it. When called from another thread, it invokes itself
    ''' on the form's thread, where InvokeRequired is False and Close runs.
    ''' </summary>
    Private Sub CloseForm(ByVal form As Form)

        If form.InvokeRequired Then
            form.Invoke(Sub() CloseForm(form))
        Else
            form.Close()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Shows the options form and compares five sign-in settings from before and after it. If the
    ''' user pressed OK and any of the five changed, the guidance manager reposts its data.
    ''' </summary>
    Public Sub ShowOptions(ByVal sender As Object, ByVal e As EventArgs)

        If m_objOwner IsNot Nothing Then
            m_objOwner.Office2007StartButton1.ClosePopup()
        End If

        Dim options As frmOptions

        ' Without licence information the options form gets an empty token.
        If m_objLicenceInfo IsNot Nothing Then
            Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            ' CanUnlockOfficeMaster is passed as a delegate, so the options form can ask whether
            ' unlocking is allowed at the moment it needs to.
            options = New frmOptions(token, m_objSpec, GetRemoveLocks(), AddressOf CanUnlockOfficeMaster)
        Else
            options = New frmOptions("", m_objSpec, GetRemoveLocks(), AddressOf CanUnlockOfficeMaster)
        End If

        ' The settings are read before the dialog opens, so they can be compared with the values
        ' the dialog may have changed.
        Dim Bldreguser As String = Settings.SilentLoginSettings.BuildRegUsername
        Dim Bldregpass As String = Settings.SilentLoginSettings.BuildRegPassword
        Dim cisuser As String = Settings.SilentLoginSettings.CISUsername
        Dim cispass As String = Settings.SilentLoginSettings.CISPassword
        Dim Cisproduct As String = Settings.SilentLoginSettings.CISProduct

        If options.ShowDialog(OwningForm) = DialogResult.OK Then
            If Bldreguser <> Settings.SilentLoginSettings.BuildRegUsername Or Bldregpass <> Settings.SilentLoginSettings.BuildRegPassword Or cisuser <> Settings.SilentLoginSettings.CISUsername Or cispass <> Settings.SilentLoginSettings.CISPassword Or Cisproduct <> Settings.SilentLoginSettings.CISProduct Then
                m_objQUAVOVEXGuidanceManager.RepostData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Task dialog button handler: turns on the backup-server setting and closes the dialog with
    ''' the Custom1 result, which the caller can test.
    ''' </summary>
    Private Sub UseBackUpServer(sender As Object, e As EventArgs)
        Settings.OnlineResourceSettings.UseBackUpServer = True
        TaskDialog.Close(eTaskDialogResult.Custom1)
    End Sub

    ''' <summary>
    ''' Task dialog button handler that closes the dialog with the None result.
    ''' </summary>
    Private Sub ReadOnlyMode(sender As Object, e As EventArgs)
        TaskDialog.Close(eTaskDialogResult.None)
    End Sub

    ''' <summary>
    ''' Allows an unlock only when no office master editor is open. Otherwise it shows a message and
    ''' returns False.
    ''' </summary>
    Public Function CanUnlockOfficeMaster() As Boolean
        Dim allowUnlock As Boolean = False
        Dim allowOfficeMasterTabOpen = Me.m_objDocumentTabManager.AreOfficeMasterEditorsOpen()

        If allowOfficeMasterTabOpen = False Then
            Try
                Cursor.Current = Cursors.WaitCursor
                allowUnlock = True
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

                Cursor.Current = Cursors.Default

                MessageBox.Show("There was an error unlocking the project. Please try again later.",
                                "Unlock error", MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        Else
            MessageBox.Show("Please close all office master editor windows before continuing to unlock.",
                            "Unlock unavailable", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
        End If

        Return allowUnlock
    End Function

    ''' <summary>
    ''' Closes any current spec and asks for the new job's details. It then creates the spec file,
    ''' marks it as a quick job, opens it, and loads the sections chosen for automatic inclusion.
    ''' Errors are logged and shown, and a DorvaBexException shows its inner exception's message
    ''' when it has one.
    ''' </summary>
    Public Sub CreateNewProject(ByVal sender As Object, ByVal e As EventArgs)

        Cursor.Current = Cursors.WaitCursor

        Try
            m_objOwner.Office2007StartButton1.ClosePopup()

            If m_objSpec IsNot Nothing Then
                If Not CloseDocument() Then Exit Sub
                m_objSpec = Nothing
            End If

            Dim objFrmNewQ As New frmNewQuick

            If objFrmNewQ.ShowDialog(m_objOwner) = DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor

                Dim strTitle As String = objFrmNewQ.JobTitle
                Dim strRef As String = objFrmNewQ.JobRef
                Dim strLocation As String = objFrmNewQ.FileLocation

                ' IsQuickJob is set right after creation, so later saves of this spec go through
                ' the save-as path.
                m_objSpec = m_objSpecMan.CreateNewSpecificationFile(strLocation, strRef, strTitle)
                m_objSpec.IsQuickJob = True
                ' Track in Telemetry
                JalriVik.Insights.Client.Telemetry.AddEvent("New Job")
                OpenSpecification(m_objSpec)
                Dim arrItems = objFrmNewQ.AutomaticallyIncludedSections

                If arrItems.Length > 0 Then
                    ' The file path is built by plain concatenation, with no separator added after
                    ' the location. For example, location "D:\Jobs\", ref "J12" and title "Office"
                    ' give "D:\Jobs\J12 Office.spex".
                    LoadWorkSectionsIntoSpec(arrItems.ToList, False, String.Format("{0}{1} {2}.spex", strLocation, strRef, strTitle))
                End If
            End If

        Catch ex As DorvaBexException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

            If ex.InnerException IsNot Nothing Then
                MessageBox.Show(ex.InnerException.Message, _
                                Application.ProductName, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)

            Else
                MessageBox.Show(ex.Message, _
                                Application.ProductName, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

            MessageBox.Show(ex.Message, _
                            Application.ProductName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

        End Try

        ' The cursor is reset after both the success path and the Catch blocks. The early Exit Sub
        ' after a failed close skips this reset.
        Cursor.Current = Cursors.Default

    End Sub


End Class
