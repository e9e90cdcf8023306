Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Web
Imports System.Runtime.InteropServices
Imports DevComponents
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Editors
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar.Rendering
Imports PriraVio
Imports DorvaBex
Imports ElteNex
Imports SyvoNo.Services
Imports ElteNex.QUAVOVEXPlusService
Imports LorneRen
Imports QUAVOVEXLogging

<ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class QUAVOVEXGuidanceManager
    Implements INBSUIManager, IDisposable

    ' Events raised to the owning form
    Public Event ClauseAddedFromGuidance(strNotation As String)
    Public Event AddManufacturerFromGuidance(strLastNotation As String)
    Public Event ShowQUAVOVEXPlusProductsForNotation(notation As String)

#Region "Private Variables"
    Private WithEvents m_objGuidanceBrowser As QUAVOVEXGuidanceBrowser
    Private WithEvents m_objSearchBox As TextBoxX
    Private m_objValidatePanel As LabelX
    Private m_bWasValidatePanelVisible As Boolean = False
    Private m_objOwningForm As frmMain
    Private m_objBackCommand As DevComponents.DotNetBar.Command
    Private m_objForwardCommand As DevComponents.DotNetBar.Command
    Private m_objHomeCommand As DevComponents.DotNetBar.Command
    Private m_objRefreshCommand As DevComponents.DotNetBar.Command
    Private m_objAddNoteCommand As DevComponents.DotNetBar.Command
    Private m_objSyncCommand As DevComponents.DotNetBar.Command
    Private m_objPrintCommand As DevComponents.DotNetBar.Command
    Private m_objSpecification As Specification
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    Private m_bIsOfficeMasterEditor As Boolean = False
    Private m_objQUAVOVEXPlusService As NextGenQUAVOVEXPlusService
    Private mQuavovexPlusPanelAlert As ToolTip
    Private m_objOfficeMasterSpecOverride As Specification = Nothing

    ' Records what Guidance the user was last looking at, so that browsing can be syncronized to the current specification or the required notation
    Private m_strLastNotation As String = ""
    Private m_enmSyncType As SyncType
    Private m_enmGuidanceType As UserGuidanceType
    Private m_objLastEntityID As Guid = Nothing
#End Region

#Region "Public Control Handles"
    ' Hold a reference back to some important commands so they can be reinitialized in code
    Public QUAVOVEXGuidanceCommand As DevComponents.DotNetBar.Command
    Public ManufacturersCommand As DevComponents.DotNetBar.Command
#End Region

    Private Enum SyncType As Integer
        None = 0
        Group = 1
        SubGroup = 2
        Worksection = 3
        Entity = 4
        Keyword = 5
    End Enum

    Public Property OfficeMasterSpecOverride As Specification
        Get
            Return m_objOfficeMasterSpecOverride
        End Get
        Set(value As Specification)
            m_objOfficeMasterSpecOverride = value
        End Set
    End Property

#Region "Constructor"

    Public Sub New(objOwningForm As frmMain)
        ' Receive notifications
        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)

        m_objGuidanceBrowser = objOwningForm.ucQuavovexGuidanceBrowser
        m_objSearchBox = objOwningForm.txtSearchGuidance
        m_objValidatePanel = objOwningForm.lblValidatePanel
        m_objOwningForm = objOwningForm

        InitializeToolbar(objOwningForm)

        m_objGuidanceBrowser.RootUrl = Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL
        ' Initialise web brower properties
        m_objGuidanceBrowser.ObjectForScripting = Me

        m_objGuidanceBrowser.ScriptErrorsSuppressed = True
        m_objGuidanceBrowser.AllowWebBrowserDrop = False
        m_objGuidanceBrowser.WebBrowserShortcutsEnabled = False

        ' Setup the tooltip control to alert the user of the newly shown QUAVOVEX Panel
        mQuavovexPlusPanelAlert = New ToolTip()
        mQuavovexPlusPanelAlert.ForeColor = Color.FromArgb(0, 0, 0)
        mQuavovexPlusPanelAlert.IsBalloon = True
        mQuavovexPlusPanelAlert.ToolTipIcon = ToolTipIcon.None
        mQuavovexPlusPanelAlert.UseAnimation = True
        mQuavovexPlusPanelAlert.ToolTipTitle = "This is the QUAVOVEX Plus panel"


        ' Initialise QUAVOVEX Service
        Try
            m_objQUAVOVEXPlusService = New NextGenQUAVOVEXPlusService
            m_objQUAVOVEXPlusService.Proxy = Settings.ProxySettings.GetProxyServerFromSettings()

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            ' If the web service is unavailable, don't worry, we just won't put in the QUAVOVEX Plus button
            m_objQUAVOVEXPlusService = Nothing

        End Try

        ' Hook up commands for toggling panels from the docking window
        HookUpPanelCommands()

        ' Initializes the legacy commands
        InitialiseRibbonCommands()

    End Sub
#End Region

#Region "Initialise Toolbar"
    Private Sub InitializeToolbar(objOwningForm As frmMain)
        With objOwningForm
            ' Create new DotNetBar Commands
            .biGuidanceBack.Command = New DevComponents.DotNetBar.Command()
            .biGuidanceForward.Command = New DevComponents.DotNetBar.Command
            .biGuidanceHome.Command = New DevComponents.DotNetBar.Command
            .biGuidanceRefresh.Command = New DevComponents.DotNetBar.Command
            .biGuidanceAddNote.Command = New DevComponents.DotNetBar.Command
            .biGuidanceSync.Command = New DevComponents.DotNetBar.Command
            .biGuidancePrint.Command = New DevComponents.DotNetBar.Command

            ' Assign the ribbon bar references to local variables
            m_objBackCommand = .biGuidanceBack.Command
            m_objForwardCommand = .biGuidanceForward.Command
            m_objHomeCommand = .biGuidanceHome.Command
            m_objRefreshCommand = .biGuidanceRefresh.Command
            m_objAddNoteCommand = .biGuidanceAddNote.Command
            m_objSyncCommand = .biGuidanceSync.Command
            m_objPrintCommand = .biGuidancePrint.Command


            ' Shared commands
            .biInsertGuidanceAddUserNote.Command = m_objAddNoteCommand

        End With

        'Hook up commands
        AddHandler m_objBackCommand.Executed, AddressOf Back
        AddHandler m_objForwardCommand.Executed, AddressOf Forward
        AddHandler m_objHomeCommand.Executed, AddressOf Home
        AddHandler m_objRefreshCommand.Executed, AddressOf Refresh
        AddHandler m_objAddNoteCommand.Executed, AddressOf AddNote
        AddHandler m_objSyncCommand.Executed, AddressOf Sync
        AddHandler m_objPrintCommand.Executed, AddressOf Print
    End Sub

    Private Sub DisposeToolbar()
        'Unhook up events
        RemoveHandler m_objBackCommand.Executed, AddressOf Back
        RemoveHandler m_objForwardCommand.Executed, AddressOf Forward
        RemoveHandler m_objHomeCommand.Executed, AddressOf Home
        RemoveHandler m_objRefreshCommand.Executed, AddressOf Refresh
        RemoveHandler m_objAddNoteCommand.Executed, AddressOf AddNote
        RemoveHandler m_objSyncCommand.Executed, AddressOf Sync
        RemoveHandler m_objPrintCommand.Executed, AddressOf Print

        ' Disposing of the commands, dispose children
        m_objBackCommand.Dispose()
        m_objForwardCommand.Dispose()
        m_objHomeCommand.Dispose()
        m_objRefreshCommand.Dispose()
        m_objAddNoteCommand.Dispose()
        m_objSyncCommand.Dispose()
        m_objPrintCommand.Dispose()

        m_objBackCommand = Nothing
        m_objForwardCommand = Nothing
        m_objHomeCommand = Nothing
        m_objRefreshCommand = Nothing
        m_objAddNoteCommand = Nothing
        m_objSyncCommand = Nothing
        m_objPrintCommand = Nothing

    End Sub

#End Region

#Region "Display Guidance"
    Public Sub DisplayGroupGuidance(ByVal strNotation As String)
        Try
            ' If in read only mode, don't display anything
            If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

            ' Keep note of what notation and what type of document the use is now looking at
            m_objLastEntityID = Nothing
            m_strLastNotation = strNotation
            m_enmSyncType = SyncType.Group

            ' Disable Add Button
            m_objAddNoteCommand.Enabled = False

            m_objGuidanceBrowser.DisplayGroupGuidance(strNotation)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try

    End Sub

    Public Sub DisplaySubGroupGuidance(ByVal strNotation As String)
        ' Show the guidance for the given group
        Try
            ' If in read only mode, don't display anything
            If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

            ' Keep note of what notation and what type of document the use is now looking at
            m_objLastEntityID = Nothing
            m_strLastNotation = strNotation
            m_enmSyncType = SyncType.SubGroup

            ' Disable Add Button
            m_objAddNoteCommand.Enabled = False

            m_objGuidanceBrowser.DisplaySubGroupGuidance(strNotation)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Public Sub DisplayWorkSectionGuidance(ByVal strNotation As String)
        ' Show the guidance for the given worksection
        Try
            ' If in read only mode, don't display anything
            If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

            ' Keep note of what notation and what type of document the use is now looking at
            m_objLastEntityID = Nothing
            m_strLastNotation = strNotation
            m_enmSyncType = SyncType.Worksection

            ' Disable Add Button
            m_objAddNoteCommand.Enabled = False

            m_objGuidanceBrowser.DisplayWorkSectionGuidance(strNotation)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Public Sub DisplayEntityGuidance(ByVal strNotation As String, ByVal objEntityID As Guid, Optional ByVal bIsOfficeMasterEditor As Boolean = False)
        ' Show the guidance for the given clause
        Try
            ' If in read only mode, don't display anything
            If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

            m_bIsOfficeMasterEditor = bIsOfficeMasterEditor

            Dim bIsOfficialDoc = Not m_bIsOfficeMasterEditor
            m_objGuidanceBrowser.ValidateSuppressedOrHidden = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(bIsOfficialDoc)

            ' Keep note of what notation and what type of document the use is now looking at
            m_objLastEntityID = objEntityID
            m_strLastNotation = strNotation
            m_enmSyncType = SyncType.Entity

            ' Disable Add Button
            m_objAddNoteCommand.Enabled = False

            m_objGuidanceBrowser.DisplayEntityGuidance(strNotation, bIsOfficeMasterEditor)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try

    End Sub

    Public Sub DisplayKeywordGuidance(ByVal strNotation As String, ByVal objParentEntityID As Guid, Optional ByVal bIsOfficeMasterEditor As Boolean = False)
        ' Show the guidance for the given clause
        Try
            ' If in read only mode, don't display anything
            If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

            m_bIsOfficeMasterEditor = bIsOfficeMasterEditor

            Dim bIsOfficialDoc = Not m_bIsOfficeMasterEditor
            m_objGuidanceBrowser.ValidateSuppressedOrHidden = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(bIsOfficialDoc)

            ' Keep note of what notation and what type of document the use is now looking at
            m_objLastEntityID = objParentEntityID
            m_strLastNotation = strNotation
            m_enmSyncType = SyncType.Keyword

            m_objGuidanceBrowser.DisplayKeywordGuidance(strNotation)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try

    End Sub

    Public Sub ShowQUAVOVEXPlusProducts(strKeywordID As String)
        ' Handles the top level notification that QUAVOVEX Plus products should be 'revealed'
        ' Basically, rough handling, maximise if not already displayed and then show the help bubble as well.

        Try
            ' Get the Ribbon Item container, show the QUAVOVEX Plus Panel if required
            Dim rbQuavovexPlusPanel As DockContainerItem = DirectCast(m_objOwningForm.DotNetBarManager1.GetItem("DockContainerItemQUAVOVEXPlus"), DockContainerItem)

            If Not rbQuavovexPlusPanel Is Nothing AndAlso Not rbQuavovexPlusPanel.Parent Is Nothing Then
                If Not rbQuavovexPlusPanel.Displayed Then
                    TogglePanel(m_objOwningForm.DockContainerItemQUAVOVEXPlus, True)
                Else
                    ' Just show the panel alert as required
                    Dim parentBar As DevComponents.DotNetBar.Bar = TryCast(rbQuavovexPlusPanel.ContainerControl, DevComponents.DotNetBar.Bar)

                    If Not parentBar Is Nothing Then
                        ' Refresh the alert state so it reset it's timers
                        mQuavovexPlusPanelAlert.Show(String.Empty, parentBar, 0)
                        mQuavovexPlusPanelAlert.Show("Manufacturers' product information is listed here," & vbCrLf & "linked to the associated QUAVOVEX clauses.", parentBar, 50, 15, 10000)
                    End If
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

        RaiseEvent ShowQUAVOVEXPlusProductsForNotation(gLastBrowsedNotation)
    End Sub

    Public Sub HideQuavovexPlusPanelAlert()
        Try
            'Hide the QUAVOVEX Plus Panel Alert
            If mQuavovexPlusPanelAlert.Active Then
                Dim parentBar As DevComponents.DotNetBar.Bar = TryCast(m_objOwningForm.DotNetBarManager1.GetItem("DockContainerItemQUAVOVEXPlus").ContainerControl, DevComponents.DotNetBar.Bar)
                mQuavovexPlusPanelAlert.Hide(parentBar)
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

#End Region

#Region "Toolbar Commands"

    Private Sub RefreshNavCommands()
        'Enable/Disable Back/Forward buttons on the Browser
        m_objBackCommand.Enabled = m_objGuidanceBrowser.CanGoBack
        m_objForwardCommand.Enabled = m_objGuidanceBrowser.CanGoForward
    End Sub

    Private Sub Back(ByVal sender As Object, ByVal e As EventArgs)
        If m_objGuidanceBrowser.CanGoBack Then
            m_objGuidanceBrowser.GoBack()
        End If
    End Sub

    Private Sub Forward(ByVal sender As Object, ByVal e As EventArgs)
        If m_objGuidanceBrowser.CanGoForward Then
            m_objGuidanceBrowser.GoForward()
        End If
    End Sub

    Private Sub Print(ByVal sender As Object, ByVal e As EventArgs)
        m_objGuidanceBrowser.Print()
    End Sub

    Private Sub Home(ByVal sender As Object, ByVal e As EventArgs)
        'show the CAWS index page
        m_objAddNoteCommand.Enabled = False

        m_objGuidanceBrowser.DisplayCAWSIndex()

        ' Disable the Add Button to the Ribbon bar for Add to Job
        RibbonAddToJobCommand.Enabled = False

    End Sub

    Private Sub Refresh(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub AddNote(ByVal sender As Object, ByVal e As EventArgs)
        'get the notation from the page
        Dim strNotation As String = m_objGuidanceBrowser.GetNotation
        If m_objGuidanceBrowser.Document Is Nothing Then strNotation = gLastBrowsedNotation ' (no page where the browser has no engine: Mono; the page last loaded)

        If Not String.IsNullOrEmpty(strNotation) Then OnAddCommentClick(strNotation)

    End Sub

    Private Sub Sync(ByVal sender As Object, ByVal e As EventArgs)
        Select Case m_enmSyncType

            Case SyncType.Group
                DisplayGroupGuidance(m_strLastNotation)

            Case SyncType.SubGroup
                DisplaySubGroupGuidance(m_strLastNotation)

            Case SyncType.Worksection
                DisplayWorkSectionGuidance(m_strLastNotation)

            Case SyncType.Entity
                DisplayEntityGuidance(m_strLastNotation, m_objLastEntityID, m_bIsOfficeMasterEditor)

            Case SyncType.Keyword
                DisplayKeywordGuidance(m_strLastNotation, m_objLastEntityID, m_bIsOfficeMasterEditor)

        End Select
    End Sub

#End Region

#Region "Add/Edit/Delete User Guidance"
    Public Sub AddUserGuidanceNote(ByVal objSender As Object, objParentObject As QUAVOVEXSpecObject, ByVal enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource)
        Dim strClassificationId As String = ""
        Dim parentEntityID As Guid = Nothing

        If TypeOf objParentObject Is ClassificationItem Then
            ' Get the relevant classification item from the source value
            strClassificationId = DirectCast(objParentObject, ClassificationItem).Notation
        ElseIf TypeOf objParentObject Is Entity Then
            strClassificationId = DirectCast(objParentObject, Entity).Notation
            parentEntityID = DirectCast(objParentObject, Entity).EntityID
        ElseIf TypeOf objParentObject Is Keyword Then
            strClassificationId = DirectCast(objParentObject, Keyword).QUAVOVEXKeywordID
            parentEntityID = DirectCast(objParentObject, Keyword).ParentEntity.EntityID
        Else
            Throw New ArgumentException("Object type not supported")
        End If

        If Not String.IsNullOrEmpty(strClassificationId) Then OnAddCommentClick(strClassificationId)
    End Sub

    Private Sub AddGuidanceToProject(ByVal strClassificationID As String, ByVal enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource, ByVal strCommentTitle As String, ByVal strCommentBodyXML As String, ByVal bCommentIsPrivate As Boolean, ByVal bCommentIsImportant As Boolean)
        ' Get parent object
        Dim objParentObject As QUAVOVEXSpecObject = GetParentObject(strClassificationID)

        If objParentObject Is Nothing = False Then

            ' Insert user comment to database
            Dim objUserGuidance As UserGuidance = AddGuidanceToParentObject(objParentObject,
                strCommentTitle, strCommentBodyXML, bCommentIsPrivate, bCommentIsImportant, strClassificationID)

            If objUserGuidance Is Nothing = False Then

                If strClassificationID.Contains("_USR") Then
                    Dim idBuilder() As String = strClassificationID.Split(CChar("_"))
                    strClassificationID = String.Format("{0}_{1}_{2}_{3}_USR", idBuilder(0), idBuilder(1), idBuilder(2), idBuilder(3))
                End If

                ' Display user comment in browser
                m_objGuidanceBrowser.AppendUserProjectCommentHTML(strClassificationID, GetProjectGuidanceHTML(objUserGuidance), True, objUserGuidance.UserGuidanceID.ToString)
            Else
                Throw New Exception("Error inserting user comment to database.")
            End If
        End If
    End Sub

    Public Sub EditUserGuidanceNote(ByVal objSender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance, ByVal enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource)
        Try
            If objUserGuidance Is Nothing Then Throw New Exception("No note has been set.")

            ' Launch edit window
            Dim frmEditComment As New frmAddGuidanceComment(objUserGuidance.Title, objUserGuidance.BodyXml, objUserGuidance.Private, objUserGuidance.Important, enmGuidanceDataSource, False)
            If frmEditComment.ShowDialog() = DialogResult.OK Then
                With objUserGuidance
                    .BodyXml = frmEditComment.CommentBodyXML
                    .DateUpdated = DateTime.Now
                    .Important = frmEditComment.CommentIsImportant
                    .Private = frmEditComment.CommentIsPrivate
                    .Title = frmEditComment.CommentTitle
                    .UpdatedBy = GetUserAccountKey()
                    .UpdatedByDID = GetUserAccountDID()
                End With

                ' Update database
                objUserGuidance.Update()
                m_objSpecification.CacheAccessor.Commit()
                m_objSpecification.SaveListManager.SaveStructure()

                ' Update display
                m_objGuidanceBrowser.UpdateUserProjectCommentHTML(objUserGuidance.UserGuidanceID.ToString, GetProjectGuidanceHTML(objUserGuidance))

            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem updating the guidance note.{0}{0}Please try re-entering the note again.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Public Sub DeleteUserGuidanceNote(ByVal objSender As Object, ByVal objParentObject As QUAVOVEXSpecObject, ByVal objUserGuidance As UserGuidance)
        Try
            If objUserGuidance Is Nothing Then Throw New Exception("No note has been set.")

            ' Show delete confirmation window 
            If MessageBox.Show(String.Format("Are you sure you wish to delete comment '{0}'?", objUserGuidance.Title), "Delete note?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Delete note from db
                objUserGuidance.Remove(New List(Of Guid), True, True, True)
                m_objSpecification.CacheAccessor.Commit()
                m_objSpecification.SaveListManager.SaveStructure()

                ' Remove note from display
                m_objGuidanceBrowser.DeleteUserProjectComment(objUserGuidance.UserGuidanceID.ToString)
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem removing the guidance note.{0}{0}The note may have already been removed from the project.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

    Public Sub RepostData()
        ' Disable Add Button
        m_objAddNoteCommand.Enabled = False

        ' show the CAWS index page
        m_objGuidanceBrowser.DisplayCAWSIndex()
    End Sub

#Region "Interaction from Disabled Panel"
    Public Sub ToggleAddUserNoteButton(bEnabled As Boolean)
        ' This shouldn't be called until
        ' We have a open specification
        ' The current notation is addable
        m_objAddNoteCommand.Enabled = bEnabled
    End Sub
#End Region

    Public Sub UpdateUItoReflectPermissions()
        ' Atm does nothing
    End Sub

#Region "Public Methods Called From Browser"
    Public Sub SearchRPS(ByVal strClauseTitle As String)
        strClauseTitle = Uri.EscapeUriString(strClauseTitle.Replace(" "c, "+"c))
        System.Diagnostics.Process.Start(String.Format("http://www.ribaproductselector.com/SearchAll.aspx?s={0}", strClauseTitle))
    End Sub

    Public Sub CreateNewCompany()
        RaiseEvent AddManufacturerFromGuidance(String.Empty)
    End Sub

    Public Sub OnShowLibrarySeats()
        ' Load up the Universal Library Choices
        QUAVOVEXFatController.SharedController.ChangeLibrariesCommand.Execute()
    End Sub

    Public Sub OnAddCommentClick(ByVal strClassificationID As String)
        ' strClassificationID is the unique ID of the Classification Item, Entity, Keyword, or the user's guidance on these
        ' ie. L10_30_40_34_USR, L10_30_40_34, L10_30_40_34_10

        Try
            If String.IsNullOrEmpty(strClassificationID) Then Throw New Exception("No classification ID has been set.")

            Dim enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource = Nothing
            ' Without an open specification, or in the office master editor, notes can only be saved to the cloud
            If m_objSpecification Is Nothing OrElse m_bIsOfficeMasterEditor Then enmGuidanceDataSource = Enums.modEnum.GuidanceDataSource.Cloud

            ' Notations above classification item level can only hold cloud notes
            Dim lstBits() As String = strClassificationID.Split(CChar("_"))
            If lstBits.Length < 4 Then enmGuidanceDataSource = Enums.modEnum.GuidanceDataSource.Cloud

            If Me.m_enmGuidanceType = UserGuidanceType.QUAVOVEXGuidance Then
                enmGuidanceDataSource = Enums.modEnum.GuidanceDataSource.Cloud
            End If

            ' Launch sub-dialog
            Dim frmAddComment As New frmAddGuidanceComment(enmGuidanceDataSource)

            If strClassificationID.Contains("_USR") = True Then
                strClassificationID = String.Format("{0}_{1}_{2}_{3}_USR", lstBits(0), lstBits(1), lstBits(2), lstBits(3))
            End If

            If frmAddComment.ShowDialog() = DialogResult.OK Then

                If frmAddComment.GuidanceSource = Enums.modEnum.GuidanceDataSource.Cloud Then
                    ' Save to Cloud
                    Dim objUserGuidance As QUAVOVEXOnlineService.clsUserGuidanceComment
                    objUserGuidance = AddGuidanceToCloud(strClassificationID, frmAddComment.CommentTitle, frmAddComment.CommentBodyXML, frmAddComment.CommentIsPrivate, frmAddComment.CommentIsImportant)
                    If Not objUserGuidance Is Nothing Then
                        ' Display user comment in browser
                        m_objGuidanceBrowser.AppendUserPracticeCommentHTML(strClassificationID, GetPracticeGuidanceHTML(objUserGuidance), True, objUserGuidance._ID.ToString)
                    Else
                        Throw New Exception("Sorry, the guidance comment could not be added. Please ensure that you have a working internet connection and that you are still logged in.")
                    End If

                ElseIf frmAddComment.GuidanceSource = Enums.modEnum.GuidanceDataSource.Project Then
                    ' Save to project and insert to browser
                    AddGuidanceToProject(strClassificationID, Enums.modEnum.GuidanceDataSource.Project, frmAddComment.CommentTitle, frmAddComment.CommentBodyXML, frmAddComment.CommentIsPrivate, frmAddComment.CommentIsImportant)

                Else
                    ' Note: GuidanceDataSource.None The user has chosen to cancel adding the comment
                End If

            End If
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            If exc.Message.Contains("Object reference not set") Then
                MessageBox.Show("Sorry, this content is not permitted in a guidance comment.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(String.Format("Sorry, there was an error adding your guidance comment.{0}{0}More information about the error:{0}{0}{1}", Environment.NewLine, exc.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Public Sub OnReportIssueClick(ByVal strClassificationID As String)
        Try
            If String.IsNullOrEmpty(strClassificationID) Then Throw New Exception("No classification ID has been set.")

            Dim svcCAWS As New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Dim strClassificationItemTitle As String = svcCAWS.GetClassificationItemTitle(strClassificationID)

            Dim strUri As String = String.Format("mailto:{0}?subject=", Settings.GeneralSettings.SupportEmailAddress)
            Dim strSubject As String = Uri.EscapeDataString(String.Format("QUAVOVEX Create Guidance Issue regarding {0} {1}", strClassificationID.Replace("_", "-"), strClassificationItemTitle))
            Dim strMailToLink As String = strUri & strSubject

            Util.GeneralUtils.LaunchExternalApp(strMailToLink, True, Nothing, Nothing)

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem creating the issue report email.{0}{0}Please ensure you have a working email client such as Microsoft Outlook to send the email.", Environment.NewLine),
                    Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Function GetParentObject(strClassificationID As String) As QUAVOVEXSpecObject
        Try
            If String.IsNullOrEmpty(strClassificationID) Then Throw New Exception("No classification ID has been set.")

            Dim lstIdBuilder() As String = strClassificationID.Split(CChar("_"))

            Dim scope As Integer = lstIdBuilder.Length
            Dim objParentObject As QUAVOVEXSpecObject = Nothing

            Select Case scope
                Case 4
                    'This is a classification item ID/notation
                    objParentObject = m_objSpecification.GetEntityByCawsNotation(strClassificationID)
                Case Is >= 5
                    If lstIdBuilder.Last.Equals("USR") Then
                        'This is an entity's user guidance id
                        Dim strEntityID As String = String.Format("{0}_{1}_{2}_{3}", lstIdBuilder(0), lstIdBuilder(1), lstIdBuilder(2), lstIdBuilder(3))
                        objParentObject = m_objSpecification.GetEntityByCawsNotation(strEntityID)
                    Else
                        'This is a keyword command
                        objParentObject = m_objSpecification.GetKeywordByQUAVOVEXKeywordID(strClassificationID)
                    End If
                Case Else

            End Select

            Return objParentObject

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Throw
        End Try
    End Function

    Private Function AddGuidanceToParentObject(ByVal objParentObject As QUAVOVEXSpecObject, ByVal strTitle As String, ByVal strBodyXML As String, ByVal bIsPrivate As Boolean, bCommentIsImportant As Boolean, strClassificationId As String) As UserGuidance
        Try
            ' Build new guidance object
            Dim objUserGuidance As UserGuidance = UserGuidance.CreateUserGuidance(m_objSpecification)

            With objUserGuidance
                .AddedBy = GetUserAccountKey()
                .BodyXml = strBodyXML
                .DateAdded = DateTime.Now
                .DateUpdated = DateTime.Now
                .Important = bCommentIsImportant
                .Private = bIsPrivate
                .Priority = 0 ' Not used as of yet
                .Title = strTitle
                .Type = CInt(m_enmGuidanceType)
                .UpdatedBy = GetUserAccountKey()
                .AddedByDID = GetUserAccountDID()
                .UpdatedByDID = GetUserAccountDID()
            End With


            ' Add to parent object
            If TypeOf objParentObject Is Keyword Then
                Dim objKeyword = DirectCast(objParentObject, Keyword)
                objUserGuidance.EntityID = objKeyword.ParentEntityID
            End If

            If TypeOf objParentObject Is IHasUserGuidance Then
                Dim objIHasUserGuidance As IHasUserGuidance = DirectCast(objParentObject, IHasUserGuidance)
                objUserGuidance.SetParent(objIHasUserGuidance, strClassificationId)
                objUserGuidance.Add()
                m_objSpecification.CacheAccessor.Commit()
                m_objSpecification.SaveListManager.SaveStructure()

            Else
                Throw New ArgumentException("Object type not supported")
            End If

            ' Return new guidance object
            Return objUserGuidance

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)

            ' Return nothing
            Return Nothing
        End Try
    End Function

    Private Function AddGuidanceToCloud(ByVal strClassificationID As String, ByVal strTitle As String, ByVal strBodyXML As String,
            ByVal bIsPrivate As Boolean, bCommentIsImportant As Boolean) As QUAVOVEXOnlineService.clsUserGuidanceComment
        Try
            ' Build new guidance object
            Dim objUserGuidance As New QUAVOVEXOnlineService.clsUserGuidanceComment()
            With objUserGuidance
                ._AddedBy = GetUserAccountKey()
                ._BodyXML = strBodyXML
                ._DateAdded = DateTime.Now
                ._DateUpdated = DateTime.Now
                ._IsPrivate = bIsPrivate
                ._LicenceID = GetLicenceKey()
                ._DataStoreID = GetDataSourceID()
                ._Title = strTitle
                ._UpdatedBy = GetUserAccountKey()
                ._IsImportant = bCommentIsImportant
                ._ClassificationID = strClassificationID
                ._GuidanceType = CInt(m_enmGuidanceType)
                ._AddedByDID = GetUserAccountDID()
                ._UpdatedByDID = GetUserAccountDID()
            End With

            Dim svcUserGuidance As New QUAVOVEXOnlineService.UserGuidanceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_UserGuidance)
            Dim strToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            Dim intCommentID As Integer = svcUserGuidance.InsertGuidanceComment(objUserGuidance, strToken)

            ' If an integer is returned, working
            If intCommentID > 0 Then
                objUserGuidance._ID = intCommentID
                ' Return new guidance object
                Return objUserGuidance
            Else
                Return Nothing
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)

            ' Return nothing
            Return Nothing
        End Try
    End Function


    Public Sub OnEditCommentClick(ByVal strCommentID As String)
        Try
            If String.IsNullOrEmpty(strCommentID) Then Throw New Exception("No comment ID has been set.")

            Dim svcUserGuidance As New QUAVOVEXOnlineService.UserGuidanceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_UserGuidance)
            Dim strToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Dim objUserGuidance As QUAVOVEXOnlineService.clsUserGuidanceComment

            ' Retrieve existing note from db
            objUserGuidance = svcUserGuidance.GetGuidanceComment(CInt(strCommentID), strToken)
            If objUserGuidance Is Nothing Then Throw New Exception("Comment could not be found.")

            ' Check user is the author of the note
            Dim bUserAble As Boolean
            If objUserGuidance._AddedBy = m_objLicenceInfo.CurrentUser.EmailAddress Then
                bUserAble = True
            Else
                bUserAble = False
            End If

            ' Update comment
            Dim frmEditComment As New frmAddGuidanceComment(objUserGuidance._Title, objUserGuidance._BodyXML, objUserGuidance._IsPrivate, objUserGuidance._IsImportant, Enums.modEnum.GuidanceDataSource.Cloud, bUserAble)
            If frmEditComment.ShowDialog() = DialogResult.OK Then
                With objUserGuidance
                    ._BodyXML = frmEditComment.CommentBodyXML
                    ._DateUpdated = DateTime.Now
                    ._IsImportant = frmEditComment.CommentIsImportant
                    ._IsPrivate = frmEditComment.CommentIsPrivate
                    ._Title = frmEditComment.CommentTitle
                    ._UpdatedBy = GetUserAccountKey()
                    ._UpdatedByDID = GetUserAccountDID()
                End With

                ' Update database and browser
                If svcUserGuidance.UpdateGuidanceComment(objUserGuidance, strToken) Then
                    m_objGuidanceBrowser.UpdateUserPracticeCommentHTML(CStr(objUserGuidance._ID), GetPracticeGuidanceHTML(objUserGuidance))
                Else
                    Throw New Exception("Error updating user comment in database. Ensure you have a working internet connection.")
                End If
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem updating the guidance note.{0}{0}Please ensure you have a working internet connection and try re-entering the note again.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Sub OnEditProjectCommentClick(ByVal strCommentID As String, ByVal strParentID As String, ByVal strParentType As String)
        Try
            If String.IsNullOrEmpty(strCommentID) Then Throw New Exception("No comment ID has been set.")

            ' Get existing note from project document
            Dim objParentObject As IHasUserGuidance = GetGuidanceParentObjectById(strParentID, strParentType)
            If objParentObject Is Nothing = False Then

                ' Find user guidance in parent object
                Dim objUserGuidance As UserGuidance = objParentObject.GetUserGuidance().Single(Function(x) x.UserGuidanceID.ToString = strCommentID)
                If Not objUserGuidance Is Nothing Then

                    ' Edit guidance note
                    EditUserGuidanceNote(Me, objParentObject, objUserGuidance, Enums.modEnum.GuidanceDataSource.Project)
                End If
            End If


        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem updating the guidance note.{0}{0}Please try re-entering the note again.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Sub OnDeleteCommentClick(ByVal strCommentID As String, ByVal strTitle As String)
        Try
            If String.IsNullOrEmpty(strCommentID) Then Throw New Exception("No comment ID has been set.")

            ' Show delete confirmation window
            If MessageBox.Show(String.Format("Are you sure you wish to delete comment '{0}'?", strTitle), "Delete comment?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Delete from db and browser
                Dim svcUserGuidance As New QUAVOVEXOnlineService.UserGuidanceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_UserGuidance)
                Dim strToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

                If svcUserGuidance.DeleteGuidanceComment(CInt(strCommentID), strToken) Then
                    m_objGuidanceBrowser.DeleteUserPracticeComment(strCommentID)
                Else
                    Throw New Exception()
                End If
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem removing the guidance note.{0}{0}Please ensure you have a working internet connection and try removing the note again.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Function GetGuidanceParentObjectById(ByVal strParentId As String, ByVal type As String) As IHasUserGuidance
        Select Case type
            Case "ENTITY"
                Return m_objSpecification.GetEntityByID(Guid.Parse(strParentId))

            Case "KEYWORD"
                Return m_objSpecification.GetKeywordByID(Guid.Parse(strParentId))

        End Select

        Return Nothing

    End Function

    Public Sub OnDeleteProjectCommentClick(ByVal strCommentID As String, ByVal strParentID As String, ByVal strParentType As String, ByVal strTitle As String)
        Try
            If String.IsNullOrEmpty(strCommentID) Then Throw New Exception("No comment ID has been set.")

            ' Load existing note from project document
            Dim objParentObject As IHasUserGuidance = GetGuidanceParentObjectById(strParentID, strParentType)
            If objParentObject Is Nothing = False Then

                ' Find user guidance in parent entity
                Dim objUserGuidance As UserGuidance = objParentObject.GetUserGuidance().Single(Function(x) x.UserGuidanceID.ToString = strCommentID)
                If Not objUserGuidance Is Nothing Then

                    ' Remove note
                    DeleteUserGuidanceNote(Me, objParentObject, objUserGuidance)
                End If
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            MessageBox.Show(String.Format("There was a problem removing the guidance note.{0}{0}The note may have already been removed from the project.", Environment.NewLine),
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Sub OnFileLinkClick(ByVal strLinkLocation As String)
        Try
            'Replace protocol and decode special chars within url
            strLinkLocation = strLinkLocation.Replace("file:///", "")
            strLinkLocation = HttpUtility.UrlDecode(strLinkLocation)

            If String.IsNullOrEmpty(strLinkLocation) Then Exit Sub

            ' Check file exists
            Dim objFileinfo As New FileInfo(strLinkLocation)
            If Not objFileinfo.Exists Then
                MessageBox.Show(String.Format("Sorry. The file located at '{0}' could not be found.", strLinkLocation), "File not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Launch file
            If MessageBox.Show(String.Format("Do you wish to open the file '{0}'?", strLinkLocation), "Open file?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Process.Start(strLinkLocation)
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

#End Region

#Region "Guidance Browser Events"

    Public Enum UserGuidanceType As Integer
        None = 0
        Entity = 1
        QUAVOVEXGuidance = 2
    End Enum

    Public Sub OnGuidancePageLoad(strNotation As String, guidanceType As UserGuidanceType, bGetChildEntityComments As Boolean)
        ' Called when a page is loaded
        If m_objLicenceInfo.ReadOnlyMode Then Exit Sub

        m_enmGuidanceType = guidanceType

        'Enable Add Button
        m_objOwningForm.biInsertGuidanceAddUserNote.Tooltip = String.Empty
        m_objOwningForm.biGuidanceAddNote.Tooltip = "Add Note"
        m_objAddNoteCommand.Enabled = True

        InsertPracticeGuidanceHTML(strNotation, guidanceType, bGetChildEntityComments)
        If Not m_objSpecification Is Nothing Then InsertProjectGuidanceHTML(strNotation)

        gLastBrowsedNotation = strNotation

        RenderDynamicContent(strNotation)

        ' If there is a latest id, we search for our validate guidance ids
        Dim isRenumber As Boolean = False
        If m_objLastEntityID <> Nothing AndAlso m_objLastEntityID <> Guid.Empty Then
            If m_enmGuidanceType = UserGuidanceType.Entity Then
                DisplayValidateGuidance(m_objLastEntityID, isRenumber)
            End If
        End If
        ShowValidateChangedPanel(isRenumber)

    End Sub

    Private Sub DisplayValidateGuidance(clauseId As Guid, ByRef isRenumber As Boolean)
        If clauseId <> Nothing And clauseId <> Guid.Empty Then
            Dim objSpecification = If(m_bIsOfficeMasterEditor, m_objOfficeMasterSpecOverride, m_objSpecification)

            If objSpecification Is Nothing Then Exit Sub

            ' First we check if there is a clause added validate flag, if so that takes precedence over any other validate flags:
            Dim validateClauseAdded = objSpecification.GetClaseAddedValidateGuidanceId(clauseId)
            Dim coll As New Dictionary(Of Guid, IEnumerable(Of Guid))
            If Not validateClauseAdded.HasValue Then
                coll = objSpecification.GetValidateGuidanceIdsBySourceId(clauseId, isRenumber)
            Else
                coll.Add(clauseId, New List(Of Guid)({validateClauseAdded.Value}))
            End If

            If Not coll Is Nothing AndAlso coll.Any() Then
                m_objGuidanceBrowser.ShowValidateFlags(coll)
            End If
        End If
    End Sub

    Private Sub InsertPracticeGuidanceHTML(ByVal strClassificationID As String, guidanceType As UserGuidanceType, bGetChildEntityComments As Boolean)
        ' Inserts all guidance of a certain classification ID to the browser
        ' Assumes the window has already been rendered
        Try
            ' If we have a classification ID
            If Not String.IsNullOrEmpty(strClassificationID) Then

                ' Get guidance object for ID
                Dim svcUserGuidance As New QUAVOVEXOnlineService.UserGuidanceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_UserGuidance)
                Dim strToken As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

                ' Remove USR bits of classification item so that liveData & projectData are displayed together
                If strClassificationID.Contains("_USR") = True Then
                    Dim lstBits() As String = strClassificationID.Split(CChar("_"))
                    strClassificationID = String.Format("{0}_{1}_{2}_{3}_USR", lstBits(0), lstBits(1), lstBits(2), lstBits(3))
                End If

                Dim objUserGuidance() As QUAVOVEXOnlineService.clsUserGuidanceComment = Nothing
                Try
                    objUserGuidance = svcUserGuidance.GetGuidanceCommentByClassification(strClassificationID, guidanceType, bGetChildEntityComments, strToken)
                Finally
                    If svcUserGuidance.State = System.ServiceModel.CommunicationState.Faulted Then svcUserGuidance.Abort() Else svcUserGuidance.Close()
                End Try
                If objUserGuidance Is Nothing Then Exit Sub

                ' Group notes and order by date added
                Dim lstUserGuidance = From g In objUserGuidance
                Dim looGuidance = lstUserGuidance.ToLookup(Function(g) g._ClassificationID)
                For Each grpGuidance In looGuidance

                    ' Order notes by date added and convert back to list
                    Dim lstUserGuidanceSingleID = From g In grpGuidance
                        Order By g._DateAdded _
                        Select g

                    Dim oGuidanceCollection = lstUserGuidanceSingleID.ToList()
                    ' Get the user guidance html
                    Dim strGuidanceHTML As String = GetAllPracticeGuidanceHTML(strClassificationID, oGuidanceCollection)
                    If Not String.IsNullOrEmpty(strGuidanceHTML) Then
                        ' Add guidance html to display
                        m_objGuidanceBrowser.AppendUserPracticeCommentHTML(grpGuidance.Key, strGuidanceHTML, False, "")

                        ' Here we set the Global User Comments TITLE if there are USR comments
                        If strClassificationID.Contains("_USR") = True AndAlso Not m_objSpecification Is Nothing Then
                            m_objGuidanceBrowser.SetUserPracticeCommentTitle(m_objSpecification.GetEntityByCawsNotation(strClassificationID.Replace("_USR", "")).Title)
                        End If
                    End If
                Next
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Private gLastBrowsedNotation As String = String.Empty

    Private Sub RenderDynamicContent(notation As String)
        Try

            Dim bHasQuavovexPlusProducts As Boolean = False
            Dim bHasSpecificationLoaded = Not (m_objSpecification Is Nothing)

            ' First check if an QUAVOVEX Plus service handle exists
            If Not m_objQUAVOVEXPlusService Is Nothing AndAlso Not String.IsNullOrEmpty(notation) Then
                ' If it does, check if the current notation has QUAVOVEX Plus products
                bHasQuavovexPlusProducts = m_objQUAVOVEXPlusService.AreQUAVOVEXPlusProductsForNotation(notation)
            End If

            ' Toggle QUAVOVEX Plus buttons on the form
            m_objGuidanceBrowser.RenderQUAVOVEXPlusContent(bHasSpecificationLoaded, bHasQuavovexPlusProducts)

            ' Toggle the Add To Job buttons on the form
            m_objGuidanceBrowser.RenderAddToJobContent(bHasSpecificationLoaded)

            If m_objOwningForm.biSystemsAddToJob.Command Is Nothing Then m_objOwningForm.biSystemsAddToJob.Command = RibbonAddToJobCommand
            ' Enable the Add Button to the Ribbon bar for Add to Job
            If bHasSpecificationLoaded AndAlso Not RibbonAddToJobCommand Is Nothing AndAlso IsLastBrowsedAddableToAJob() Then
                RibbonAddToJobCommand.Enabled = True
            Else
                ' Disable the Add Button to the Ribbon bar for Add to Job
                RibbonAddToJobCommand.Enabled = False
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.ToString)
        End Try
    End Sub

    Private Function IsLastBrowsedAddableToAJob() As Boolean
        If String.IsNullOrEmpty(gLastBrowsedNotation) Then Return False

        Try
            Dim hasSeperatedUSR = gLastBrowsedNotation.Split(CChar("_"))
            If hasSeperatedUSR.Count = 4 Then
                Dim svcCAWS As New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                Try
                    Dim quavovexId = svcCAWS.GetNBSIDFromNotation(gLastBrowsedNotation)

                    If svcCAWS.GetEntType(quavovexId) = 0 OrElse svcCAWS.HasParentSystems(quavovexId) Then Return True
                Finally
                    If svcCAWS.State = System.ServiceModel.CommunicationState.Faulted Then svcCAWS.Abort() Else svcCAWS.Close()
                End Try
            End If

            Return False
        Catch exc As Exception
            ' Occasional failure is fine, just might not show an add button because of it
            Return False
        End Try
    End Function

    Private Sub InsertProjectGuidanceHTML(ByVal strClassificationID As String)
        Try
            Dim isUserGuidance As Boolean = False

            ' If we have a classification ID
            If Not String.IsNullOrEmpty(strClassificationID) And Not m_objSpecification Is Nothing Then

                Dim lstIdBuilder() As String = strClassificationID.Split(CChar("_"))
                Dim scope As Integer = lstIdBuilder.Length

                ' Get guidance object for ID
                Dim objUserGuidance As UserGuidance() = Nothing
                Select Case scope
                    Case 4
                        ' This is a classification item ID/notation
                        objUserGuidance = m_objSpecification.GetUserGuidanceChildNotesByEntityGuidanceID(strClassificationID)
                    Case 5
                        If lstIdBuilder.Last.Equals("USR") Then
                            ' This is an entity's user guidance id
                            isUserGuidance = True
                            strClassificationID = String.Format("{0}_{1}_{2}_{3}", lstIdBuilder(0), lstIdBuilder(1), lstIdBuilder(2), lstIdBuilder(3))
                            objUserGuidance = m_objSpecification.GetUserGuidanceChildNotesByEntityGuidanceID(strClassificationID)
                        Else
                            ' This is a keyword command (only grouping at entity or classification item)
                            Exit Sub
                        End If
                    Case Else
                        Exit Sub
                End Select

                ' Group notes by parent ID and order by date added
                Dim lstUserGuidance = From g In objUserGuidance
                Dim looGuidance = lstUserGuidance.ToLookup(Function(g) g.Notation)
                For Each grpGuidance In looGuidance

                    ' Order notes by date added and convert to list
                    Dim lstUserGuidanceSingleID = From g In grpGuidance
                        Order By g.DateAdded _
                        Select g

                    Dim oGuidanceCollection = lstUserGuidanceSingleID.ToList()
                    ' Get the user guidance html
                    Dim strGuidanceHTML As String = GetAllProjectGuidanceHTML(strClassificationID, oGuidanceCollection)
                    If Not String.IsNullOrEmpty(strGuidanceHTML) Then
                        Dim strNotificationId As String = If(isUserGuidance, strClassificationID & "_USR", grpGuidance.Key.ToString())

                        ' Insert user guidance into displayed document
                        m_objGuidanceBrowser.AppendUserProjectCommentHTML(strNotificationId, strGuidanceHTML, False, "")

                        ' Here we set the Global User Comments TITLE if there are USR comments
                        If grpGuidance.Key.Contains("_USR") = True Then
                            m_objGuidanceBrowser.SetUserProjectCommentTitle(m_objSpecification.GetEntityByCawsNotation(strClassificationID.Replace("_USR", "")).Title)
                        End If
                    End If
                Next
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Private Function GetAllPracticeGuidanceHTML(ByVal strClassificationID As String, ByVal lstUserGuidance As List(Of QUAVOVEXOnlineService.clsUserGuidanceComment)) As String
        Dim strOutput As String = ""

        ' Get html
        If Not lstUserGuidance Is Nothing Then
            For Each objUserGuidance As QUAVOVEXOnlineService.clsUserGuidanceComment In lstUserGuidance
                strOutput += GetPracticeGuidanceHTML(objUserGuidance)
            Next
        End If

        ' Return results
        Return strOutput

    End Function

    Private Function GetPracticeGuidanceHTML(ByVal objUserGuidance As QUAVOVEXOnlineService.clsUserGuidanceComment) As String
        ' Build dictionary of params for xsl
        Dim dicParams As New Dictionary(Of String, String)
        dicParams.Add("strCommentID", objUserGuidance._ID.ToString)
        dicParams.Add("strCommentTitle", objUserGuidance._Title)
        dicParams.Add("strDateAdded", String.Format("{0:dd/MM/yyyy}", objUserGuidance._DateAdded))
        dicParams.Add("strAddedBy", objUserGuidance._AddedBy)
        dicParams.Add("strAddedByDID", objUserGuidance._AddedByDID)
        dicParams.Add("strCommentIsPrivate", IIf(objUserGuidance._IsPrivate.GetValueOrDefault = True, 1, 0))
        dicParams.Add("strCommentIsImportant", IIf(objUserGuidance._IsImportant.GetValueOrDefault = True, 1, 0))
        dicParams.Add("strDateUpdated", String.Format("{0:dd/MM/yyyy}", objUserGuidance._DateUpdated))
        dicParams.Add("strUpdatedBy", objUserGuidance._UpdatedBy)
        dicParams.Add("strUpdatedByDID", objUserGuidance._UpdatedByDID)
        dicParams.Add("strCommentIsProject", 0)

        ' Transform to html
        Return DoXSLTransform(objUserGuidance._BodyXML, ResourceProvider.GetGuidanceCommentViewTransform(), dicParams)

    End Function


    Private Function GetAllProjectGuidanceHTML(ByVal strClassificationID As String, ByVal lstGuidanceComments As IEnumerable(Of UserGuidance)) As String
        Dim strOutput As String = ""

        ' Get html
        If Not lstGuidanceComments Is Nothing AndAlso lstGuidanceComments.Count() > 0 Then
            For Each objUserGuidance In lstGuidanceComments
                ' Private notes are only shown to their author
                If If(Not objUserGuidance.Private.HasValue OrElse objUserGuidance.Private.Value, String.Compare(objUserGuidance.AddedBy.ToLower(), m_objLicenceInfo.CurrentUser.EmailAddress.ToLower()) = 0, True) Then strOutput += GetProjectGuidanceHTML(objUserGuidance)

            Next
        End If

        ' Return results
        Return strOutput

    End Function

    Private Function GetProjectGuidanceHTML(ByVal objUserGuidance As UserGuidance) As String
        ' Build dictionary of params for xsl
        Dim dicParams As New Dictionary(Of String, String)
        dicParams.Add("strCommentID", objUserGuidance.UserGuidanceID.ToString)
        dicParams.Add("strCommentTitle", objUserGuidance.Title)
        dicParams.Add("strDateAdded", String.Format("{0:dd/MM/yyyy}", objUserGuidance.DateAdded))
        dicParams.Add("strAddedBy", objUserGuidance.AddedBy)
        dicParams.Add("strAddedByDID", objUserGuidance.AddedByDID)
        dicParams.Add("strCommentIsPrivate", IIf(objUserGuidance.Private.GetValueOrDefault = True, 1, 0))
        dicParams.Add("strCommentIsImportant", IIf(objUserGuidance.Important.GetValueOrDefault = True, 1, 0))
        dicParams.Add("strDateUpdated", String.Format("{0:dd/MM/yyyy}", objUserGuidance.DateUpdated))
        dicParams.Add("strUpdatedBy", objUserGuidance.UpdatedBy)
        dicParams.Add("strUpdatedByDID", objUserGuidance.UpdatedByDID)
        dicParams.Add("strCommentIsProject", 1)

        ' Set Parent ID & Type in params
        If objUserGuidance.KeywordID.HasValue = True Then
            dicParams.Add("strCommentParentEntityID", objUserGuidance.KeywordID.ToString)
            dicParams.Add("strCommentParentEntityType", "KEYWORD")
        ElseIf objUserGuidance.EntityID.HasValue = True Then
            dicParams.Add("strCommentParentEntityID", objUserGuidance.EntityID.ToString)
            dicParams.Add("strCommentParentEntityType", "ENTITY")
        ElseIf objUserGuidance.ClassificationItemID.HasValue = True Then
            dicParams.Add("strCommentParentEntityID", objUserGuidance.ClassificationItemID.ToString)
            dicParams.Add("strCommentParentEntityType", "CLASSIFICATION")
        Else
            Return ""
        End If

        ' Transform to html
        Return DoXSLTransform(objUserGuidance.BodyXml, ResourceProvider.GetGuidanceCommentViewTransform(), dicParams)
    End Function

    Private Function DoXSLTransform(ByVal strXML As String, ByVal strXSL As String, Optional ByVal dicParams As Dictionary(Of String, String) = Nothing) As Object
        Dim sbOutput As New StringBuilder
        ' Prepare output
        Dim xmlSettings As New XmlWriterSettings
        With xmlSettings
            .ConformanceLevel = ConformanceLevel.Fragment
            .OmitXmlDeclaration = True
        End With
        Dim objXmlWriter As XmlWriter = XmlWriter.Create(sbOutput, xmlSettings)

        ' First load the xml into an XmlDocument Object
        Dim objXmlDocument As New XmlDocument
        objXmlDocument.XmlResolver = Nothing
        objXmlDocument.LoadXml("<tmp>" & strXML & "</tmp>")

        Try
            ' Create our XSLT object and load from string
            Dim xslTransform As New XslCompiledTransform
            Dim xslSettings As New XsltSettings
            xslSettings.EnableScript = True
            Using strmImage As New MemoryStream(System.Text.Encoding.Default.GetBytes(strXSL))
                Using xmlXSL As XmlReader = XmlReader.Create(strmImage)

                    ' Load any variables from dictionary
                    ' see xsl:variable name="xyz" in the xsl document
                    Dim xnsParams As New XsltArgumentList
                    If Not dicParams Is Nothing Then
                        For Each keyVal As KeyValuePair(Of String, String) In dicParams
                            xnsParams.AddParam(keyVal.Key.ToString, "", If(keyVal.Value Is Nothing, "", keyVal.Value.ToString))
                        Next
                    End If

                    xslTransform.Load(xmlXSL, xslSettings, Nothing)
                    xslTransform.Transform(objXmlDocument, xnsParams, objXmlWriter)
                End Using
            End Using

        Catch exc As Exception
            ' Log error and return null output
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return Nothing

        Finally
            objXmlWriter.Close()
        End Try

        Return sbOutput.ToString
    End Function

    Public Sub OnAddClauseToJobClick()

        Dim strTitle As String = m_objGuidanceBrowser.Document.Title.Replace(" ", "")
        Dim strID As String = strTitle.Substring(strTitle.IndexOf("|") + 1, 11)
        Dim strGroup As String = strID.Substring(0, 8)
        Dim strSection As String = strID.Substring(8)

        ' Convert to format expected
        Dim strClauseNotation As String = strGroup.Replace("-", "_") & "_" & strSection
        RaiseEvent ClauseAddedFromGuidance(strClauseNotation)
    End Sub

    Private Sub m_objSearchBox_ButtonCustom2Click(ByVal sender As Object, e As EventArgs) Handles m_objSearchBox.ButtonCustom2Click
        Try
            'Clear search box and go back to previous page
            m_objAddNoteCommand.Enabled = False

            m_objGuidanceBrowser.DisplayCAWSIndex()

            m_objSearchBox.ButtonCustom2.Visible = False
            m_objSearchBox.ButtonCustom.Visible = True
            m_objSearchBox.Text = ""

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Private Sub m_objSearchBox_ButtonCustomClick(ByVal sender As Object, e As EventArgs) Handles m_objSearchBox.ButtonCustomClick
        Try
            If Not String.IsNullOrEmpty(m_objSearchBox.Text) Then

                'Disable Add Button
                m_objAddNoteCommand.Enabled = False

                ' Execute the search
                m_objGuidanceBrowser.DoSearch(m_objSearchBox.Text)

                ' Stats
                QuadaTix.StatLogger.Log("Search", "Guidance", m_objSearchBox.Text, False)

                m_objSearchBox.ButtonCustom.Visible = False
                m_objSearchBox.ButtonCustom2.Visible = True
            End If

        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
        End Try
    End Sub

    Private Sub m_objSearchBox_KeyUp(sender As Object, e As KeyEventArgs) Handles m_objSearchBox.KeyDown
        'Submit search on enter.

        If e.KeyData = Keys.Enter OrElse e.KeyData = Keys.Return Then
            m_objSearchBox_ButtonCustomClick(sender, Nothing)

            'Prevent duplicate sound from keypress being played
            e.Handled = True
            'Prevent multi-line text from being input
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Function GetUserAccountKey() As String
        ' Get the user account key eg. their email address
        Try
            Return m_objLicenceInfo.CurrentUser.EmailAddress
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetUserAccountDID() As String
        Try
            Return m_objLicenceInfo.CurrentUser.DID
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetLicenceKey() As String
        Try
            Return m_objLicenceInfo.LicenceID
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetDataSourceID() As String
        Try
            Return m_objLicenceInfo.DataSourceID
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetMachineKey() As String
        Try
            Return m_objLicenceInfo.MachineID
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetServiceLevel() As String
        Try
            Return m_objLicenceInfo.TechnicalContent
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function

    Private Function GetAvailableContent() As String
        Try
            Return m_objLicenceInfo.AvailableContent
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, exc.Message)
            Return ""
        End Try
    End Function


#End Region

#Region "Show/Hide Panels"

    Private Sub HookUpPanelCommands()
        ' Hook up commands to show / hide panels
        QUAVOVEXGuidanceCommand = New DevComponents.DotNetBar.Command
        AddHandler QUAVOVEXGuidanceCommand.Executed, AddressOf ToggleGuidancePanel
        QUAVOVEXGuidanceCommand.Enabled = True

        ' Set initial state of the Guidance tool
        If m_objOwningForm.DockContainerItemQUAVOVEXGuidance.Visible Then
            QUAVOVEXGuidanceCommand.Checked = True
        End If

        ' Set their buttons to use the new command
        m_objOwningForm.biHomeViewWindowsQUAVOVEXGuidance.Command = QUAVOVEXGuidanceCommand


        ManufacturersCommand = New DevComponents.DotNetBar.Command
        AddHandler ManufacturersCommand.Executed, AddressOf ToggleManufacturersPanel
        ManufacturersCommand.Enabled = True

        ' Set initial state of the Manufacturers tool
        If m_objOwningForm.DockContainerItemQUAVOVEXPlus.Visible Then
            ManufacturersCommand.Checked = True
        End If

        ' Set their buttons to use the new command
        m_objOwningForm.biHomeViewWindowsManufacturersIndex.Command = ManufacturersCommand

    End Sub

    Private Sub DisposePanelCommands()
        ' Unhook handlers
        RemoveHandler QUAVOVEXGuidanceCommand.Executed, AddressOf ToggleGuidancePanel
        QUAVOVEXGuidanceCommand.Dispose()
        QUAVOVEXGuidanceCommand = Nothing


        RemoveHandler ManufacturersCommand.Executed, AddressOf ToggleManufacturersPanel
        ManufacturersCommand.Dispose()
        ManufacturersCommand = Nothing


    End Sub

    Private RibbonAddToJobCommand As Command

    Public Sub InitialiseRibbonCommands()

        RibbonAddToJobCommand = New Command()
        RibbonAddToJobCommand.Name = "RibbonAddToJobGuidance"
        RibbonAddToJobCommand.Enabled = False
        AddHandler RibbonAddToJobCommand.Executed, Sub(sender As Object, ByVal e As EventArgs) OnAddClauseToJobClick()

    End Sub

    Public Sub HookUpRibbonCommands()
        ' Tie them to the Ribbon Panel Button
        m_objOwningForm.biSystemsAddToJob.Command = RibbonAddToJobCommand

        ' Enable the Add Button to the Ribbon bar for Add to Job
        If IsLastBrowsedAddableToAJob() Then
            RibbonAddToJobCommand.Enabled = True
        Else
            ' Disable the Add Button to the Ribbon bar for Add to Job
            RibbonAddToJobCommand.Enabled = False
        End If
    End Sub

    Public Sub DisposeRibbonCommands()
        RibbonAddToJobCommand.Dispose()
        RibbonAddToJobCommand = Nothing
    End Sub

    Private Sub ToggleGuidancePanel(sender As Object, e As EventArgs)
        Dim cmdSource As DevComponents.DotNetBar.ICommandSource = DirectCast(sender, DevComponents.DotNetBar.ICommandSource)
        TogglePanel(m_objOwningForm.DockContainerItemQUAVOVEXGuidance, Not cmdSource.Command.Checked)

    End Sub

    Private Sub ToggleManufacturersPanel(sender As Object, e As EventArgs)
        Dim cmdSource As DevComponents.DotNetBar.ICommandSource = DirectCast(sender, DevComponents.DotNetBar.ICommandSource)
        TogglePanel(m_objOwningForm.DockContainerItemQUAVOVEXPlus, Not cmdSource.Command.Checked)

    End Sub

    Private Sub TogglePanel(objDocContainerItem As DockContainerItem, bShow As Boolean)
        Cursor.Current = Cursors.WaitCursor

        Dim parentBar As Bar
        Dim bIsVisible As Boolean = False

        ' Find the DockContainerItem pane
        Dim currentDockContainerItem As DockContainerItem = DirectCast(m_objOwningForm.DotNetBarManager1.GetItem(objDocContainerItem.Name), DockContainerItem)

        If Not currentDockContainerItem Is Nothing Then
            ' Set properties
            parentBar = DirectCast(currentDockContainerItem.ContainerControl, DevComponents.DotNetBar.Bar)
            currentDockContainerItem.Visible = bShow

            If bShow Then
                currentDockContainerItem.Selected = True
            End If

            'Shows or hides the dockpanel
            If parentBar.VisibleItemCount = 0 AndAlso Not currentDockContainerItem.Visible Then
                parentBar.Visible = False
            Else
                parentBar.Visible = True
            End If

            parentBar.RecalcLayout()
            ' Remember the visibility so the matching command can be checked
            bIsVisible = currentDockContainerItem.Visible
        End If

        If objDocContainerItem Is m_objOwningForm.DockContainerItemQUAVOVEXGuidance Then
            ' Set command for the Guidance Tab
            QUAVOVEXGuidanceCommand.Checked = bIsVisible
        ElseIf objDocContainerItem Is m_objOwningForm.DockContainerItemQUAVOVEXPlus Then
            ' Set command for the Manufacturers Tab
            ManufacturersCommand.Checked = bIsVisible
        End If

        Cursor.Current = Cursors.Default
    End Sub

    Public Sub ShowManufacturerPanel()
        TogglePanel(m_objOwningForm.DockContainerItemQUAVOVEXPlus, True)
    End Sub

    Public Sub ShowGuidanceHomePage()
        ' Simulate clicking on home toolbar button on load
        m_objHomeCommand.Execute()
    End Sub

    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional ByVal isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        m_objSpecification = Nothing
        RenderDynamicContent(gLastBrowsedNotation)
    End Sub

    Public Sub OpenSpecification(objSpecification As Specification) Implements INBSUIManager.OpenSpecification
        m_objSpecification = objSpecification
        RenderDynamicContent(gLastBrowsedNotation)

    End Sub

    Public Sub LoginComplete(objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LoginComplete
        ' Come here after a successful login

        ' Save user's info for future use
        m_objLicenceInfo = objLicenceInfo

        ' Disable Add Button
        m_objAddNoteCommand.Enabled = False

        ' If in read only mode, don't display anything
        If Not objLicenceInfo.ReadOnlyMode Then

            ' Set user account key and naviate to homepage
            m_objGuidanceBrowser.MachineKey = GetMachineKey()
            m_objGuidanceBrowser.LicenceKey = GetLicenceKey()
            m_objGuidanceBrowser.DataSourceID = GetDataSourceID()
            m_objGuidanceBrowser.UserAccountKey = GetUserAccountKey()
            m_objGuidanceBrowser.ServiceLevel = CInt(GetServiceLevel())
            m_objGuidanceBrowser.AvailableContent = CInt(GetAvailableContent())

            If Not QUAVOVEXFatController.SharedController.OwningForm Is Nothing AndAlso Not QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance Is Nothing Then
                QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.Visible = True
                QUAVOVEXGuidanceCommand.Checked = True
                QUAVOVEXGuidanceCommand.Enabled = True

                QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.Selected = True
                Dim parentBar As DevComponents.DotNetBar.Bar = TryCast(QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.ContainerControl, DevComponents.DotNetBar.Bar)
                If Not parentBar Is Nothing Then parentBar.RecalcLayout()
            End If


            ' Don't render yet, we might not have a specification
            m_objGuidanceBrowser.DisplayCAWSIndex()

            ' Hook up commands on the outer window after the browser has initialised fully
            HookUpRibbonCommands()

        Else
            ' Hide and disable the guidance panel in read only mode
            If Not QUAVOVEXFatController.SharedController.OwningForm Is Nothing AndAlso Not QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance Is Nothing Then
                QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.Visible = False
                QUAVOVEXGuidanceCommand.Checked = False
                QUAVOVEXGuidanceCommand.Enabled = False
            End If
        End If
    End Sub

    Public Sub LibrariesChanged(objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LibrariesChanged
        ' Handle when a user has changed what libraries they wish to access
        ' First test if we're gaining access to guidance from read only mode
        If Not m_objLicenceInfo Is Nothing AndAlso m_objLicenceInfo.ReadOnlyMode AndAlso Not objLicenceInfo.ReadOnlyMode Then

            m_objLicenceInfo = objLicenceInfo

            ' Set user account key and naviate to homepage
            m_objGuidanceBrowser.MachineKey = GetMachineKey()
            m_objGuidanceBrowser.LicenceKey = GetLicenceKey()
            m_objGuidanceBrowser.DataSourceID = GetDataSourceID()
            m_objGuidanceBrowser.UserAccountKey = GetUserAccountKey()
            m_objGuidanceBrowser.ServiceLevel = CInt(GetServiceLevel())
            m_objGuidanceBrowser.AvailableContent = CInt(GetAvailableContent())

            If Not QUAVOVEXFatController.SharedController.OwningForm Is Nothing AndAlso Not QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance Is Nothing Then
                QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.Visible = True
                QUAVOVEXGuidanceCommand.Checked = True
                QUAVOVEXGuidanceCommand.Enabled = True

                Dim parentBar As DevComponents.DotNetBar.Bar = TryCast(QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.ContainerControl, DevComponents.DotNetBar.Bar)
                If Not parentBar Is Nothing Then parentBar.RecalcLayout()
            End If

            ' Don't render yet, we might not have a specification
            m_objGuidanceBrowser.DisplayCAWSIndex()

        ElseIf Not m_objLicenceInfo Is Nothing AndAlso Not m_objLicenceInfo.ReadOnlyMode AndAlso objLicenceInfo.ReadOnlyMode Then
            ' Test if we're dropping into read only mode, e.g. a seat was lost or a trial expired

            m_objLicenceInfo = objLicenceInfo

            If Not QUAVOVEXFatController.SharedController.OwningForm Is Nothing AndAlso Not QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance Is Nothing Then
                QUAVOVEXFatController.SharedController.OwningForm.DockContainerItemQUAVOVEXGuidance.Visible = False
                QUAVOVEXGuidanceCommand.Checked = False
                QUAVOVEXGuidanceCommand.Enabled = False
            End If

        Else
            ' Access level is unchanged, we reload the homepage just in case we've landed on a broken hash tag
            m_objLicenceInfo = objLicenceInfo

            m_objGuidanceBrowser.ServiceLevel = CInt(GetServiceLevel())
            m_objGuidanceBrowser.DisplayCAWSIndex()

        End If

    End Sub

#End Region


#Region "Disposable Flag"
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Stop receiving notifications
                NotificationCentre.DefaultCentre.RemoveObserver(Me)
                DisposePanelCommands()
                DisposeRibbonCommands()
                DisposeToolbar()
            End If
            ' Dereference everything for garbage collection
            m_objGuidanceBrowser.Dispose()
            m_objGuidanceBrowser = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' This code is added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
#End Region

#Region "Notification Handlers"
    Private Sub NotificationReceived _
        (ByVal strNotificationName As String,
         ByVal objSender As Object,
         ByVal objUserInfo As Hashtable)

        If m_objOwningForm Is Nothing Then Exit Sub

        Try

            ' Discover whether we are being asked to execute this code in the GUI thread and do it in that thread if we are
            If m_objOwningForm.InvokeRequired Then
                ' Invoke it on the GUI thread by passing this method as a what to run parameter
                Dim notificationDelegate As New NotificationCentre.NotificationReceivedDelegate _
                    (AddressOf NotificationReceived)
                ' Owing form will be accessed in the gui thread, so its thread safe
                m_objOwningForm.Invoke _
                    (notificationDelegate,
                         New Object() {strNotificationName, objSender, objUserInfo})
            Else

                Select Case strNotificationName
                    Case "Validate.Accepted", "Validate.Rejected"

                        ' the idea of renumber is that we need to refresh the guidance with the new guidance number
                        Dim isRenumber As Boolean = False
                        If strNotificationName = "Validate.Accepted" And TypeOf objSender Is Entity Then
                            If objUserInfo.ContainsKey("NewNumber") And objUserInfo.ContainsKey("OldNumber") AndAlso
                                (Not String.IsNullOrEmpty(objUserInfo("NewNumber")) And objUserInfo("NewNumber") <> objUserInfo("OldNumber")) Then
                                isRenumber = True
                            End If
                        End If

                        If Not isRenumber AndAlso objUserInfo.ContainsKey("SwitchToUser") AndAlso objUserInfo("SwitchToUser") = True Then
                            isRenumber = True
                        End If

                        If isRenumber Then
                            DisplayEntityGuidance(CStr(objUserInfo("NewNumber")), objSender.EntityID)
                        Else
                            ToggleValidateGuidance(objSender, False, False)
                        End If

                    Case "Validate.ParkStatusChanged"

                        Dim isAddRenumber = False
                        If TypeOf objSender Is Entity Then
                            isAddRenumber = DirectCast(objSender, Entity).HasOutstandingRenumberValidateAction()
                        End If

                        ToggleValidateGuidance(objSender, Not objSender.IsParked, isAddRenumber)

                    Case "Validate.Suppressed"
                        Me.m_objGuidanceBrowser.HideAllValidateFlags()
                        ShowValidateChangedPanel(False)

                End Select

            End If
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Error recieving notification " + exc.Message)
        End Try

    End Sub

    Private Sub ToggleValidateGuidance(objSender As Object, bShow As Boolean, bIsValidateRenumber As Boolean)
        ' Here we simply check to see which (if any validate icons need to be turned off or on)
        ' We can guarentee that we have the correct number for this entitiy as it was saved
        '   only AFTER the user clicked to keep his new number
        ' We just aren't sure about whether there will be any OTHER validate guidance changes
        '   due to ticked site records, so I flip the panel up.
        Dim entityId = Guid.Empty

        If TypeOf (objSender) Is Entity Then
            ' Entity SourceEntityId is copied on construction only and preserved
            entityId = DirectCast(objSender, Entity).SourceEntityID.GetValueOrDefault()
        ElseIf TypeOf (objSender) Is Keyword Then
            entityId = DirectCast(objSender, Keyword).SourceKeywordID.GetValueOrDefault()
        End If

        If entityId <> Guid.Empty Then
            m_objGuidanceBrowser.ToggleValidateFlagByGUID(entityId, bShow)
        End If

        ' If we are showing a flag we need to toggle the cautionary guidance too
        If bShow And bIsValidateRenumber Then
            ShowValidateChangedPanel(bShow)
        End If
    End Sub

    Public Sub ShowValidateChangedPanel(bShow As Boolean)
        ' This method would be a toggle method but it doesn't know the current state
        ' so its made to set it from the flag, the state tracking lives in the guidance calling methods (above)

        Dim bIsOfficialDoc = Not m_bIsOfficeMasterEditor
        Dim bValidateSuppressedHidden = Not ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(bIsOfficialDoc)

        If bShow And Not bValidateSuppressedHidden Then
            m_objValidatePanel.Visible = True
            ' Resetting the location means
            'the behaviour doesn't get lost when clicking on a link in the browser.
            m_objGuidanceBrowser.Location = New Point(1, m_objSearchBox.Bottom + m_objValidatePanel.Height)
            If Not m_bWasValidatePanelVisible Then
                m_objGuidanceBrowser.Height -= m_objValidatePanel.Height
            End If
        Else
            ' Resetting the location means
            'the behaviour doesn't get lost when clicking on a link in the browser.
            m_objGuidanceBrowser.Location = New Point(1, m_objSearchBox.Bottom)
            If m_bWasValidatePanelVisible Then
                m_objGuidanceBrowser.Height += m_objValidatePanel.Height
            End If
            m_objValidatePanel.Visible = False
        End If

        ' Store current state for next time
        m_bWasValidatePanelVisible = bShow And Not bValidateSuppressedHidden
    End Sub
#End Region

#Region "Guidance Browser Events"

    Private Sub m_objGuidanceBrowser_GotFocus(sender As Object, e As EventArgs) Handles m_objGuidanceBrowser.GotFocus
        ' We got focus, so this is the last thing we interacted with
        ' Make it the focus of the outer window!
        HookUpRibbonCommands()

    End Sub

#End Region


End Class
