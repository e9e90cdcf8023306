' Drives the main form's backstage menu. It rebuilds the recent documents and places lists each
' time the recent panel is shown, and persists print settings whenever the backstage's visibility
' changes. It wires the WPF about control and the help buttons so that they move the control
' between its pages. The open specification and licence ID arrive through the INBSUIManager
' callbacks and reach the about control only when the update diagnostics button is clicked. Every
' about-control step is guarded by the same ElementHost2 check, and Dispose removes the handlers
' the constructor added.
Imports DevComponents.DotNetBar
Imports ElteNex
Imports DorvaBex
Imports NorleZo
Imports DralaRel
Imports SollaZa.AboutApp

Public Class BackStageManager
    Implements INBSUIManager
    Implements IDisposable

#Region " CLASS VARIABLES "
    Private m_objMainForm As frmMain
    Private m_objCurrentlyOpenedSpec As Specification 'Holds a reference to the currently open Specification. Used to update the help information tab for diagnostics purposes only.
    ''' <summary>
    ''' Set by LoginComplete. Until a login completes it is Nothing, and that is what the update
    ''' diagnostics page receives.
    ''' </summary>
    Private m_strLicenceID As String

    ''' <summary>
    ''' Raised only by ForceValidateCheck, which relays the about control's event of the same
    ''' purpose to listeners of this manager.
    ''' </summary>
    Public Event OnForceValidateCheck()

#End Region

#Region " INITIALISATION "
    Public Sub New(objMainForm As frmMain)
        m_objMainForm = objMainForm

        ' After this call, the form's controls hold delegates to this instance until
        ' DisposeMRUEvents removes them.
        HookUpMRUEvents()

        ' The about pages are WPF; where WPF is missing (Mono) the form has no host for them.
        If m_objMainForm.ElementHost2 IsNot Nothing Then InitialiseAboutControl()
    End Sub
#End Region

#Region " MOST RECENTLY USED EVENTS "
    Private Sub HookUpMRUEvents()
        AddHandler m_objMainForm.pnlBackstageRecent.VisibleChanged, AddressOf pnlBackstageRecent_VisibleChanged
        AddHandler m_objMainForm.Backstage.VisibleChanged, AddressOf Backstage_VisibleChanged
    End Sub

    Private Sub DisposeMRUEvents()
        RemoveHandler m_objMainForm.pnlBackstageRecent.VisibleChanged, AddressOf pnlBackstageRecent_VisibleChanged
        RemoveHandler m_objMainForm.Backstage.VisibleChanged, AddressOf Backstage_VisibleChanged
    End Sub

    Private Sub pnlBackstageRecent_VisibleChanged(sender As Object, e As System.EventArgs)
        ' The lists are rebuilt on every show, so they reflect the current MRU settings; hiding
        ' the panel does nothing.
        If (m_objMainForm.pnlBackstageRecent.Visible) Then DisplayRecentlyUsedDocuments()
    End Sub

    Private Sub DisplayRecentlyUsedDocuments()
        'Get the Most Recently Used Documents and Places
        Dim arrMRUDocuments As String() = Settings.MRULists.MRUDocuments
        Dim arrMRUPlaces As String() = Settings.MRULists.MRUPlaces

        'Add the items to the listing
        m_objMainForm.ipRecentDocuments.SuspendPaint = True
        m_objMainForm.ipRecentDocuments.Items.Clear()
        For Each strDocument As String In arrMRUDocuments
            Dim strFileName As String
            ' For "C:\Docs\Plan.spec" the bold line reads "Plan" when extensions are hidden and
            ' "Plan.spec" otherwise; the grey line reads "C:\Docs".
            If (Settings.WindowsSettings.HideFileExt) Then
                strFileName = System.IO.Path.GetFileNameWithoutExtension(strDocument)
            Else
                strFileName = System.IO.Path.GetFileName(strDocument)
            End If
            ' The full path becomes the item's name, tooltip and CommandParameter, so the
            ' recent-document command receives the full path while the visible Text holds only
            ' markup.
            Dim objItem As New DevComponents.DotNetBar.ButtonItem(strDocument)
            With objItem
                .ButtonStyle = eButtonStyle.ImageAndText
                .ImageIndex = m_objMainForm.ilBackStage.Images.IndexOfKey("RecentDocument")
                ' DotNetBar markup: a bold black file name, a line break, then the folder in grey.
                .Text = String.Format("<font color=""#000000""><b>{0}</b></font><br/>" & vbCrLf &
                                      "<font color=""#6f6f6f"">{1}</font>", strFileName, System.IO.Path.GetDirectoryName(strDocument))
                .Tooltip = strDocument
                .Command = QUAVOVEXFatController.SharedController.OpenRecentDocumentCommand
                .CommandParameter = strDocument
            End With
            m_objMainForm.ipRecentDocuments.Items.Add(objItem)
        Next
        m_objMainForm.ipRecentDocuments.SuspendPaint = False

        m_objMainForm.ipRecentPlaces.SuspendPaint = True
        m_objMainForm.ipRecentPlaces.Items.Clear()
        For Each strFolder As String In arrMRUPlaces
            ' Name and FullName are computed from the path string, so a folder that no longer
            ' exists still gets an item.
            Dim objFolder As New System.IO.DirectoryInfo(strFolder)
            Dim objItem As New DevComponents.DotNetBar.ButtonItem(strFolder)
            With objItem
                .ButtonStyle = eButtonStyle.ImageAndText
                .ImageIndex = m_objMainForm.ilBackStage.Images.IndexOfKey("RecentPlace")
                .Text = String.Format("<font color=""#000000""><b>{0}</b></font><br/>" & vbCrLf &
                                      "<font color=""#6f6f6f"">{1}</font>", objFolder.Name, objFolder.FullName)
                .Tooltip = strFolder
                ' Places use the general open command with the folder as its parameter, unlike
                ' documents, which use the recent-document command.
                .Command = QUAVOVEXFatController.SharedController.OpenCommand
                .CommandParameter = strFolder
            End With
            m_objMainForm.ipRecentPlaces.Items.Add(objItem)
        Next
        m_objMainForm.ipRecentPlaces.SuspendPaint = False
    End Sub
#End Region

#Region " PUBLISH TAB "
    Private Sub SetPublishTabVisibility(bVisible As Boolean)
        m_objMainForm.stiBackstagePublish.Visible = bVisible
    End Sub

    Public Sub SelectPublishTab()
        m_objMainForm.Backstage.SelectedTab = m_objMainForm.stiBackstagePublish
        ' The tab is selected first and the start button is then expanded, so the backstage opens
        ' directly on Publish.
        m_objMainForm.Office2007StartButton1.Expanded = True
    End Sub

    ''' <summary>
    ''' Fires on both show and hide, so print settings are persisted each time the backstage opens
    ''' and closes.
    ''' </summary>
    Private Sub Backstage_VisibleChanged(sender As Object, e As EventArgs)
        'the Publishing settings should be persisted when the backstage menu clicked
        PublishingManager.PersistPrintSettings()
    End Sub
#End Region

#Region " HELP ABOUT "
    Private Sub InitialiseAboutControl()
        'Also hook up the events on the Help Tab.            
        With CType(m_objMainForm.ElementHost2.Child, ucAbout)
            .SetApplicationInfo(My.Application.Info)
            AddHandler .HyperLinkClicked, AddressOf AboutHyperLinkClicked
            AddHandler .IsBusyChanged, AddressOf IsBusyChanged
            AddHandler .ForceValidateCheck, AddressOf ForceValidateCheck
        End With

        'Now the support center buttons are not being used, hook up events so that we can mimic their functionality
        AddHandler m_objMainForm.biHelpHelpCentre.Click, AddressOf Me.HelpItemClicked
        AddHandler m_objMainForm.biHelpSupportAboutApp.Click, AddressOf Me.HelpItemClicked
        AddHandler m_objMainForm.biHelpSupportFileInfomation.Click, AddressOf Me.HelpItemClicked
        AddHandler m_objMainForm.biHelpSupportDiagnostics.Click, AddressOf Me.HelpItemClicked
        AddHandler m_objMainForm.biHelpSupportUpdateDiagnostics.Click, AddressOf Me.HelpItemClicked
        AddHandler m_objMainForm.biHelpSupportCredits.Click, AddressOf Me.HelpItemClicked
    End Sub

    Private Sub DisposeAboutControl()
        With CType(m_objMainForm.ElementHost2.Child, ucAbout)
            RemoveHandler .HyperLinkClicked, AddressOf AboutHyperLinkClicked
            RemoveHandler .IsBusyChanged, AddressOf IsBusyChanged
            RemoveHandler .ForceValidateCheck, AddressOf ForceValidateCheck
        End With

        'Now the support center buttons are not being used, remove the handlers used previously to mimic their functionality
        RemoveHandler m_objMainForm.biHelpHelpCentre.Click, AddressOf Me.HelpItemClicked
        RemoveHandler m_objMainForm.biHelpSupportAboutApp.Click, AddressOf Me.HelpItemClicked
        RemoveHandler m_objMainForm.biHelpSupportFileInfomation.Click, AddressOf Me.HelpItemClicked
        RemoveHandler m_objMainForm.biHelpSupportDiagnostics.Click, AddressOf Me.HelpItemClicked
        RemoveHandler m_objMainForm.biHelpSupportUpdateDiagnostics.Click, AddressOf Me.HelpItemClicked
        RemoveHandler m_objMainForm.biHelpSupportCredits.Click, AddressOf Me.HelpItemClicked
        ' The child is detached only after the handlers above are removed, because the With block
        ' needs it.
        m_objMainForm.ElementHost2.Child = Nothing
    End Sub

    Private Sub HelpItemClicked(sender As System.Object, e As System.EventArgs)
        'This fires when a support center control button is clicked.  We need to mimic the button click
        'and display the appropriate tab.
        With CType(m_objMainForm.ElementHost2.Child, ucAbout)

            ' Each comparison is by reference against one specific button; a sender matching none
            ' of them does nothing.
            If (sender Is m_objMainForm.biHelpHelpCentre) Then
                ' The help centre button opens the support website instead of changing the about
                ' page.
                ElteNex.Help.HelpManager.ShowSupportWebsite("")
            ElseIf (sender Is m_objMainForm.biHelpSupportAboutApp) Then
                .MoveToAboutPage()
            ElseIf (sender Is m_objMainForm.biHelpSupportFileInfomation) Then
                .MoveToFileInfoPage()
            ElseIf (sender Is m_objMainForm.biHelpSupportDiagnostics) Then
                .MoveToDiagnosticsPage()
            ElseIf (sender Is m_objMainForm.biHelpSupportUpdateDiagnostics) Then
                ' The specification and licence ID are pushed only here, just before the page
                ' shows, so the page reflects the state at the click; either may be Nothing.
                .SetCurrentSpecification(m_objCurrentlyOpenedSpec)
                .SetCurrentOfficeMasterServerID(m_strLicenceID)
                .MoveToUpdateDiagnosticsPage()
            ElseIf (sender Is m_objMainForm.biHelpSupportCredits) Then
                .MoveToCreditsPage()
            End If
        End With
    End Sub

    Public Sub AboutHyperLinkClicked(strUrl As String)
        ' The AppStarting cursor shows while the launch runs and is reset to Default once
        ' LaunchExternalApp returns.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
        Util.GeneralUtils.LaunchExternalApp(strUrl, True, Nothing, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub IsBusyChanged(bIsBusy As Boolean)
        If (bIsBusy) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Application.UseWaitCursor applies the wait cursor to every open form, whereas
            ' Cursor.Current alone resets on the next mouse move.
            System.Windows.Forms.Application.UseWaitCursor = True
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.UseWaitCursor = False
        End If
    End Sub

    Public Sub ForceValidateCheck()
        RaiseEvent OnForceValidateCheck()
    End Sub

#End Region

    ''' <summary>
    ''' bCancel is never set, so this manager never blocks a close, and isErrorState is not read.
    ''' </summary>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objCurrentlyOpenedSpec = Nothing

        ' Returns the about control to its About page when a specification closes.
        If m_objMainForm.ElementHost2 IsNot Nothing Then ShowAboutPage()
    End Sub

    Private Sub ShowAboutPage()
        With CType(m_objMainForm.ElementHost2.Child, ucAbout)
            .MoveToAboutPage()
        End With
    End Sub

    Public Sub OpenSpecification(objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        m_objCurrentlyOpenedSpec = objSpecification
    End Sub

    Public Sub LoginComplete(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete
        ' The ID is kept for the update diagnostics page; the token built from the same licence
        ' info is handed to the publishing manager.
        m_strLicenceID = objLicenceInfo.LicenceID
        PublishingManager.SharedManager.SetLicenceToken(LicensingManager.GetObfuscatedWebServiceToken(objLicenceInfo))
    End Sub

    ''' <summary>
    ''' Intentionally empty: the backstage does not respond to library changes.
    ''' </summary>
    Public Sub LibrariesChanged(objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' This guard makes repeated Dispose calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                DisposeMRUEvents()
                ' This is the same ElementHost2 check as in the constructor, so only handlers that
                ' were actually added get removed.
                If m_objMainForm.ElementHost2 IsNot Nothing Then DisposeAboutControl()
            End If
        End If
        ' The flag is set even when disposing is False, so a later Dispose(True) will not remove
        ' the handlers.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' The standard dispose pattern; this class declares no finalizer of its own.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
