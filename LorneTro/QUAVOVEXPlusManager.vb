Imports System.ComponentModel
Imports System.Xml
Imports ElteNex.QUAVOVEXPlusService
Imports ElteNex

''' <summary>
''' Manages the QUAVOVEX Plus part of the UI
''' </summary>
''' <remarks></remarks>
Public Class QUAVOVEXPlusManager : Implements INBSUIManager, IDisposable

    ''' <summary>
    ''' Path for the static pages that don't need QS parameters
    ''' </summary>
    Private Const NBSPLUSPAGE_HOME As String = "DefaultLive.aspx"

    ''' <summary>
    ''' Each of these three page names is appended to the QUAVOVEX Plus base URL by
    ''' NavigateToQUAVOVEXPlusStaticPage in the form "{0}/{1}". That method then adds the "ver" and
    ''' "token" query parameters, so the constants hold only the page name.
    ''' </summary>
    Private Const NBSPLUSPAGE_ATOZ As String = "QUAVOVEXPlusAZIndex.aspx"

    Private Const NBSPLUSPAGE_NEW As String = "QUAVOVEXPlusWhatsNew.aspx"

    ''' <summary>
    ''' Reference to the QUAVOVEX Plus browser object on the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_objQUAVOVEXPlusBrowser As QUAVOVEXPlusBrowser

    ''' <summary>
    ''' Reference to the web browser object on the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_objWebBrowser As ElteNex.UI.QUAVOVEXWebBrowser

    ''' <summary>
    ''' Reference to the list view object on the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objListView As QUAVOVEXListView

    ''' <summary>
    ''' Reference to the panel on the UI that forces the correct behaviours for the listview
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objListViewPanel As System.Windows.Forms.Panel

    ''' <summary>
    ''' Reference to the title bar in the guidance on the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objTitle As DevComponents.DotNetBar.LabelX

    ''' <summary>
    ''' Reference to the info bar in the guidance on the UI
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objInfo As DevComponents.DotNetBar.LabelX

    ''' <summary>
    ''' Reference to the combo-box container used to select the manner in which the list view is displayed
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_objComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx

    ''' <summary>
    ''' Reference to the frmMain form
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objOwningForm As frmMain

    ''' <summary>
    ''' Reference to the search box used by the user to perform an QUAVOVEX Plus search
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_objSearchBox As DevComponents.DotNetBar.Controls.TextBoxX

    ''' <summary>
    ''' The four image lists are filled in the same order with the same keys, which are the product
    ''' IDs. A product therefore has the same index in each list, and a view change only has to swap
    ''' which list the list view uses. ReturnImagesForClauseAndSize_NewCAWSCompleted clears and
    ''' refills them every time a batch of images arrives.
    ''' </summary>
    Private objImgLstSmall As New ImageList
    Private objImgLstMedium As New ImageList
    Private objImgLstLarge As New ImageList
    Private objImgLstXL As New ImageList

    ''' <summary>
    ''' Storage for the last clause notation used to get products
    ''' </summary>
    ''' <remarks></remarks>
    Private m_strLastNotation As String

    ''' <summary>
    ''' DisplayEntityGuidance overwrites this only when it is given a non-empty GUID, so a call that
    ''' passes Guid.Empty keeps the previous entity. The six-argument DisplayQUAVOVEXPlusProduct can
    ''' reset it to Guid.Empty. When ChildClauseID is empty, the clause XML completion handler
    ''' raises this value with AddQUAVOVEXPlusProduct.
    ''' </summary>
    Private m_objSelectedEntityID As Guid = Guid.Empty

    ''' <summary>
    ''' Storage for the last URL seen by the user
    ''' </summary>
    ''' <remarks></remarks>
    Private m_strCurrentURL As String = String.Empty

    ''' <summary>
    ''' InitializeToolbar creates Back, Forward, Home and Sync, attaching them to the form's toolbar
    ''' buttons. DisposeToolbar detaches and releases those same four.
    ''' </summary>
    Private m_objBackCommand As DevComponents.DotNetBar.Command
    Private m_objForwardCommand As DevComponents.DotNetBar.Command
    Private m_objHomeCommand As DevComponents.DotNetBar.Command
    Private m_objRefreshCommand As DevComponents.DotNetBar.Command
    Private m_objAddNoteCommand As DevComponents.DotNetBar.Command
    Private m_objSyncCommand As DevComponents.DotNetBar.Command
    Private m_objPrintCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Counts pages loaded in the browser since the user left the list view. DocumentCompleted adds
    ''' one unless m_boolBackClicked is set, and it clears that flag instead. Back subtracts one per
    ''' step and returns to the list view once the count is zero. ShowWebBrowser resets the count to
    ''' 0 when it brings the hidden browser back.
    ''' </summary>
    Private m_intCountToListView As Integer = 0
    ''' <summary>
    ''' Lets us know that the Back command has been used and stops the navigating event 
    ''' fired by clicking the Back button on QUAVOVEX Plus from adding to the count again.
    ''' </summary>

    Private m_boolBackClicked As Boolean = False
    ''' <summary>
    ''' Set by DisplayEntityGuidance when it is asked to refresh.
    ''' ReturnProductsByClauseNotationCompleted reads and clears it on entry. When set, even an
    ''' "Error" result switches the UI to the emptied list view.
    ''' </summary>
    Private m_boolHasForcedSync As Boolean = False


    ''' <summary>
    ''' Set from DisplayEntityGuidance's argument, and set to True by the six-argument
    ''' DisplayQUAVOVEXPlusProduct whenever a manufacturer name is given. ShowProducts passes the
    ''' stored value back into DisplayEntityGuidance.
    ''' </summary>
    Private m_boolSelectedClauseHasManufacturerClauseItem As Boolean = False
    ''' <summary>
    ''' Only the six-argument DisplayQUAVOVEXPlusProduct changes this. While it is True,
    ''' CheckProductButtonStatus takes the branch that disables the page's add button and the Sync
    ''' button.
    ''' </summary>
    Private m_boolIsReadOnlyMode As Boolean = False

    ''' <summary>
    ''' WB_AddToJobQUAVOVEXPlus sets this to True just before it raises ClauseAddedFromQUAVOVEXPlus
    ''' and back to False straight after. Because the event handlers run synchronously in between,
    ''' they can tell the add-to-job path apart from other raises of the same event.
    ''' </summary>
    Public Shared Property AddToJobFromQUAVOVEXPlus As Boolean

    Private RibbonAddToJobCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' GetLicenceQSToken combines these seven values into the token placed on every URL this class
    ''' builds. LoginComplete fills the first four when the licence is not read-only, and
    ''' LibrariesChanged pushes the same four back into the browser control.
    ''' </summary>
    Public Property MachineKey As String
    Public Property LicenceKey As String
    Public Property DataSourceID As String
    Public Property UserAccountKey As String
    Public Property ServiceLevel As Integer
    Public Property SilentLoginCIS As String
    Public Property SilentLoginBReg As String

    ''' <summary>
    ''' These two slots let a display request wait until the guidance panel is visible. While the
    ''' panel is hidden, DisplayEntityGuidance and DisplayQUAVOVEXPlusProduct store their arguments
    ''' in the next slot instead of acting, and each store replaces the previous one, so only the
    ''' most recent request survives. When the panel becomes visible, QUAVOVEXPlusVisiblityChanged
    ''' replays the stored request unless its Id matches the last one performed.
    ''' </summary>
    Private _lastSyncAction As QUAVOVEXPlusCall
    Private _nextSyncAction As QUAVOVEXPlusCall

    Public Property LastSyncAction As QUAVOVEXPlusCall
        Get
            Return _lastSyncAction
        End Get
        Set(value As QUAVOVEXPlusCall)
            _lastSyncAction = value
        End Set
    End Property

    Public Property NextSyncAction As QUAVOVEXPlusCall
        Get
            Return _nextSyncAction
        End Get
        Set(value As QUAVOVEXPlusCall)
            _nextSyncAction = value
        End Set
    End Property

    ''' <summary>
    ''' The order of steps matters. The form's controls are captured first, because
    ''' InitializeToolbar and the handlers use them. The browser is created and docked before
    ''' m_objWebBrowser is read from it. ObjectForScripting is set before the first navigation so
    ''' page script can reach this object. The ribbon command is created last, in a disabled state.
    ''' </summary>
    Public Sub New(ByVal objOwningForm As frmMain)

        MyBase.New()

        m_objOwningForm = objOwningForm
        Dim objQUAVOVEXPlusPanel As DevComponents.DotNetBar.PanelEx
        With objOwningForm
            m_objListView = .lstQUAVOVEXPlus
            m_objTitle = .lblTitle
            m_objInfo = .lblInfo
            m_objComboBox = .cmbStyle
            objQUAVOVEXPlusPanel = .pnlQUAVOVEXPlusListView
            m_objSearchBox = .txtSearchQUAVOVEXPlus
            m_objListViewPanel = .Panel1
        End With

        m_objQUAVOVEXPlusBrowser = New QUAVOVEXPlusBrowser()
        m_objQUAVOVEXPlusBrowser.RootUrl = ElteNex.Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL

        Me.InitializeToolbar(objOwningForm)

        'Add the new browser to the form
        objQUAVOVEXPlusPanel.Controls.Add(m_objQUAVOVEXPlusBrowser)
        m_objQUAVOVEXPlusBrowser.Dock = System.Windows.Forms.DockStyle.Fill

        'Assign the reference to the web browser control
        m_objWebBrowser = m_objQUAVOVEXPlusBrowser.WebBrowser

        ' With ObjectForScripting set to this manager, script in the loaded pages can call its
        ' public members. These include WB_SetCurrentNotation, WB_AddProductToSpec and
        ' WB_AddToJobQUAVOVEXPlus.
        Me.m_objWebBrowser.ObjectForScripting = Me

        'Attach to the list view double click
        AddHandler m_objListView.ColumnClick, AddressOf m_objListView_ColumnClick
        AddHandler m_objListView.MouseDoubleClick, AddressOf m_objListView_MouseDoubleClick

        ' Visibility changes of the list-view panel drive the replay of deferred display requests;
        ' see QUAVOVEXPlusVisiblityChanged.
        AddHandler objQUAVOVEXPlusPanel.VisibleChanged, AddressOf QUAVOVEXPlusVisiblityChanged

        'Set the display
        Me.m_strLastNotation = String.Empty

        'Set Details as the default
        Me.m_objComboBox.SelectedIndex = 5
        ' Index 5 matches QUAVOVEXPlusListViewSetting.Details, because the enum values are used
        ' directly as combo indexes. If the index actually changes, setting it raises
        ' SelectedIndexChanged through the WithEvents field. ListViewSettingChanged then runs here
        ' while the notation is still empty.
        Me.m_intCurrentListViewView = QUAVOVEXPlusListViewSetting.Details

        Me.m_objWebBrowser.Dock = DockStyle.Fill

        ' Show the web browser (with all the features we want everything to show us)
        Me.ShowWebBrowser()


        ' Show the home page
        Me.NavigateToQUAVOVEXPlusStaticPage(QUAVOVEXPlusStaticPage.Home)

        ' Creating the command does not yet bind it to the ribbon button. HookUpRibbonCommands and
        ' CheckProductButtonStatus do that later.
        Me.InitialiseRibbonCommands()

    End Sub

    Public Event AddQUAVOVEXPlusProduct(ByVal strSelectedKeywordNotation As String, ByVal objSelectedEntityID As System.Guid, ByVal xmlProductXML As System.Xml.XmlNode, ByVal strClauseOverride As String, ByVal strProductReference As String, ByVal isFromAddToJob As Boolean)

    Public Event ClauseAddedFromQUAVOVEXPlus(ByVal strNotation As String)

    Private m_enmSelectedEntityType As DorvaBex.Entity.enumEntityType

    ''' <summary>
    ''' Replays the deferred display request once the panel becomes visible. Nothing happens when no
    ''' request is pending. A request whose Id equals LastSyncAction's Id is skipped, so one that
    ''' has already run is not repeated.
    ''' </summary>
    Private Sub QUAVOVEXPlusVisiblityChanged(sender As Object, e As EventArgs)


        Dim objPanel As System.Windows.Forms.Panel = DirectCast(sender, System.Windows.Forms.Panel)

        If objPanel.Visible AndAlso NextSyncAction IsNot Nothing Then

            If LastSyncAction Is Nothing OrElse LastSyncAction.Id <> NextSyncAction.Id Then

                ' Only the two display call types are dispatched. A pending DisplayWebContentCall,
                ' which ShowWebBrowser stores, matches neither case, so nothing runs and it stays
                ' in NextSyncAction.
                Select Case NextSyncAction.GetType

                    Case GetType(DisplayEntityGuidanceCall)
                        Dim objCall As DisplayEntityGuidanceCall = DirectCast(NextSyncAction, DisplayEntityGuidanceCall)
                        DisplayEntityGuidance(objCall.strNotation, objCall.enmSelectedEntityType, objCall.objEntityID, objCall.boolGetProducts, objCall.boolIsRefresh, objCall.boolHasManufacturerClauseItem)
                        ' Because the panel is visible by now, the replayed method has already
                        ' stored its own fresh call object in LastSyncAction. This line replaces
                        ' that object with the pending one, and the pending slot is then cleared.
                        LastSyncAction = NextSyncAction
                        NextSyncAction = Nothing
                    Case GetType(DisplayQUAVOVEXPlusProductCall)
                        Dim objCall As DisplayQUAVOVEXPlusProductCall = DirectCast(NextSyncAction, DisplayQUAVOVEXPlusProductCall)
                        DisplayQUAVOVEXPlusProduct(objCall.strManufacturerName, objCall.strProductName)
                        LastSyncAction = NextSyncAction
                        NextSyncAction = Nothing

                End Select

            End If

        End If
        
    End Sub

    ''' <summary>
    ''' Make the list view visible
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowListView()
        ' Hides the browser and raises the list panel. It remembers the browser's current address
        ' so Forward can navigate back to it, then loads a blank page from resources into the
        ' hidden browser.
        Me.m_objWebBrowser.Hide()
        Me.m_objListViewPanel.Show()
        Me.m_objListViewPanel.BringToFront()
        If (m_objWebBrowser.Url IsNot Nothing) Then
            Me.m_strCurrentURL = m_objWebBrowser.Url.ToString
        End If


        Dim m As System.IO.MemoryStream
        Dim strHTML As String = My.Resources.BlankPage

        ' Encoding.Default is the system's ANSI code page, so the blank-page resource is encoded
        ' with it before being streamed into the browser.
        m = New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strHTML))

        Me.m_objWebBrowser.DocumentStream = m

    End Sub


    ''' <summary>
    ''' Show the web browser (not the list view)
    ''' </summary>
    ''' <param name="boolSuppressBackClick">Supress adding to the count to the list view (default = false)</param>
    ''' <remarks></remarks>
    Private Sub ShowWebBrowser(Optional ByVal boolSuppressBackClick As Boolean = False)

        ' Both sync slots are overwritten here. Any request deferred while the panel was hidden is
        ' therefore replaced, and a later visibility change will not replay it.
        LastSyncAction = New DisplayWebContentCall()
        NextSyncAction = New DisplayWebContentCall()

        ' The count restarts only when the browser was hidden, meaning the user is coming from the
        ' list view. Navigation inside a visible browser keeps counting.
        If m_objWebBrowser.Visible = False Then
            Me.m_intCountToListView = 0
        End If

        Me.m_objListViewPanel.Hide()
        Me.m_objWebBrowser.Show()
        Me.m_objWebBrowser.BringToFront()

        ' By default the next page load is marked as not counted, so the first page opened from
        ' the list view leaves the count at 0. Forward passes True here and sets the flag itself
        ' only when it actually navigates.
        If boolSuppressBackClick = False Then
            Me.m_boolBackClicked = True
        End If

    End Sub

    ''' <summary>
    ''' Each toolbar button gets a new Command object. The Executed handlers attached here are
    ''' removed in DisposeToolbar with the same delegates.
    ''' </summary>
    Private Sub InitializeToolbar(ByVal objOwningForm As frmMain)

        With objOwningForm

            .biQUAVOVEXPlusBack.Command = New DevComponents.DotNetBar.Command
            .biQUAVOVEXPlusForward.Command = New DevComponents.DotNetBar.Command
            .biQUAVOVEXPlusHome.Command = New DevComponents.DotNetBar.Command
            .biQUAVOVEXPlusSync.Command = New DevComponents.DotNetBar.Command


            Me.m_objBackCommand = .biQUAVOVEXPlusBack.Command
            Me.m_objForwardCommand = .biQUAVOVEXPlusForward.Command
            Me.m_objHomeCommand = .biQUAVOVEXPlusHome.Command
            Me.m_objSyncCommand = .biQUAVOVEXPlusSync.Command

        End With

        AddHandler Me.m_objBackCommand.Executed, AddressOf Me.Back
        AddHandler Me.m_objForwardCommand.Executed, AddressOf Me.Forward
        AddHandler Me.m_objHomeCommand.Executed, AddressOf Me.Home
        AddHandler Me.m_objSyncCommand.Executed, AddressOf Me.Sync

    End Sub

    ''' <summary>
    ''' Clean up the buttons
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisposeToolbar()

        ' Handlers are removed before the commands are disposed and set to Nothing. This method is
        ' reached only from Dispose(True).
        RemoveHandler Me.m_objBackCommand.Executed, AddressOf Me.Back
        RemoveHandler Me.m_objForwardCommand.Executed, AddressOf Me.Forward
        RemoveHandler Me.m_objHomeCommand.Executed, AddressOf Me.Home
        RemoveHandler Me.m_objSyncCommand.Executed, AddressOf Me.Sync

        m_objBackCommand.Dispose()
        m_objForwardCommand.Dispose()
        m_objHomeCommand.Dispose()
        m_objSyncCommand.Dispose()

        m_objBackCommand = Nothing
        m_objForwardCommand = Nothing
        m_objHomeCommand = Nothing
        m_objSyncCommand = Nothing

    End Sub

    ''' <summary>
    ''' Pass on the noitification from teh combo box event handler
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objComboBox.SelectedIndexChanged
        ' The combo index is cast straight to the enum, so the combo's items must stay in the
        ' order ExtraLargeIcons through Content (0 to 7).
        Call Me.ListViewSettingChanged(CType(Me.m_objComboBox.SelectedIndex, QUAVOVEXPlusListViewSetting))
    End Sub

    ''' <summary>
    ''' The page's "disableAddButton" script is invoked only when the address is a product page. The
    ''' Sync button is disabled in every case.
    ''' </summary>
    Public Sub DisableQUAVOVEXPlusAddButton()
        If m_objWebBrowser.Url IsNot Nothing AndAlso m_objWebBrowser.Url.ToString.Contains("QUAVOVEXPlusProduct") Then
            m_objWebBrowser.Document.InvokeScript("disableAddButton")
        End If
        m_objOwningForm.biQUAVOVEXPlusSync.Enabled = False
    End Sub

    ''' <summary>
    ''' Display the products and manufacturers that the specified clause has a link to
    ''' </summary>
    ''' <param name="strNotation"></param>
    ''' <param name="boolGetProducts">Indicates whether or not products should be called for on the web service and the list view populated.
    ''' If false, no attempt is made to call the web service. This is useful when passing a call through to QUAVOVEX Plus.</param>
    ''' <remarks></remarks>
    Public Sub DisplayEntityGuidance(ByVal strNotation As String,
                                     ByVal enmSelectedEntityType As DorvaBex.Entity.enumEntityType,
                                     ByVal objEntityID As System.Guid,
                                     ByVal boolGetProducts As Boolean,
                                     Optional ByVal boolIsRefresh As Boolean = False,
                                     Optional boolHasManufacturerClauseItem As Boolean = False)

        ' While the panel is hidden, the arguments are stored for replay and the method returns
        ' without touching the list or the buttons. Once visible, the call is recorded as the last
        ' one performed.
        If Not m_objOwningForm.pnlQUAVOVEXPlusListView.Visible Then
            NextSyncAction = New DisplayEntityGuidanceCall(strNotation, enmSelectedEntityType, objEntityID, boolGetProducts, boolIsRefresh, boolHasManufacturerClauseItem)
            Exit Sub
        Else
            LastSyncAction = New DisplayEntityGuidanceCall(strNotation, enmSelectedEntityType, objEntityID, boolGetProducts, boolIsRefresh, boolHasManufacturerClauseItem)
        End If

        m_boolSelectedClauseHasManufacturerClauseItem = boolHasManufacturerClauseItem


        ' Nothing is reloaded when this is not a refresh and the notation, entity ID and entity
        ' type all match the previous call. For example, a second call for the same notation, GUID
        ' and Clause type only re-runs CheckProductButtonStatus. A Guid.Empty ID differs from a
        ' stored non-empty ID, so it does trigger a reload.
        If (boolIsRefresh = False AndAlso Me.m_strLastNotation = strNotation AndAlso objEntityID = m_objSelectedEntityID) AndAlso Me.m_enmSelectedEntityType = enmSelectedEntityType Then
            ' NO need to do anything!!!

        Else
            Me.m_strLastNotation = strNotation


            If objEntityID <> Guid.Empty Then
                m_objSelectedEntityID = objEntityID
            End If

            ' A refresh makes the completion handler show the list view even when the service
            ' answers with an Error node.
            If boolIsRefresh = True Then
                'Force the QUAVOVEX Plus threading scheme to return a list of products on the return
                m_boolHasForcedSync = True
            End If

            ' The current view is reset to the product collection before any results arrive, so
            ' Back treats the list view as the current screen.
            If Me.m_intCurrentView <> QUAVOVEXPlusView.ManufProdCollection Then
                Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection
            End If

            Me.m_enmSelectedEntityType = enmSelectedEntityType
            'Make the web call to get the manufacturers and products

            If boolGetProducts Then
                ' A new service proxy is created for each request, with the handler attached to
                ' that instance. The ...Async call returns at once, and
                ' ReturnProductsByClauseNotationCompleted runs when the reply arrives. The call
                ' reads m_objLicenceInfo.CurrentUser, so LoginComplete must already have run.
                Dim objQUAVOVEXPlusService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                objQUAVOVEXPlusService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                AddHandler objQUAVOVEXPlusService.ReturnProductsByClauseNotationCompleted, AddressOf Me.ReturnProductsByClauseNotationCompleted
                objQUAVOVEXPlusService.ReturnProductsByClauseNotationAsync(strNotation, Nothing, Settings.QUAVOVEXPlus.ClientName, _
                                                                  Application.ProductVersion, m_objLicenceInfo.CurrentUser.UserAccountID, m_objLicenceInfo.CompanyName)

            End If

        End If
        ' This runs for both the skipped and the reloaded case, keeping the page's add buttons in
        ' line with the new notation and entity type.
        CheckProductButtonStatus()
    End Sub

    ''' <summary>
    ''' Rebuilds all four image lists from the images returned for the current notation and size,
    ''' then attaches the lists that suit the current view. If the call failed, reading e.Result
    ''' throws. The Catch block logs that exception, and the list keeps whatever images it had been
    ''' given.
    ''' </summary>
    Private Sub ReturnImagesForClauseAndSize_NewCAWSCompleted(ByVal sender As Object, ByVal e As ReturnImagesForClauseAndSize_NewCAWSCompletedEventArgs)

        Try
            'make sure a result was returned
            If e Is Nothing OrElse e.Result Is Nothing Then
                'error occurred
                Exit Sub
            End If

            Dim imgProduct As System.Drawing.Image
            Dim imgBlank As System.Drawing.Image = My.Resources.QUAVOVEXPlusBlank
            Dim intCurrentImageIndex As Integer = -1

            ' Remove the image lists until all the images are back
            m_objListView.SmallImageList = Nothing
            m_objListView.LargeImageList = Nothing
            objImgLstSmall.Images.Clear()
            objImgLstMedium.Images.Clear()
            objImgLstLarge.Images.Clear()
            objImgLstXL.Images.Clear()

            objImgLstSmall.ImageSize = New Size(16, 16)
            objImgLstMedium.ImageSize = New Size(48, 48)
            objImgLstLarge.ImageSize = New Size(96, 96)
            objImgLstXL.ImageSize = New Size(256, 256)

            m_objListView.BeginUpdate()

            Dim objImages() As QUAVOVEXPlusService.clsQUAVOVEXPlusImage = e.Result

            For iImage As Integer = 0 To objImages.Length - 1
                ' A successful entry is decoded from its bytes, and the same image is added to all
                ' four lists, each scaled to that list's ImageSize. A failed entry adds the blank
                ' resource image under the same key, so every product key still resolves to an
                ' index.
                If objImages(iImage).boolSuccess Then
                    Dim objBytes() As Byte = objImages(iImage).colImageData

                    Using m As New System.IO.MemoryStream(objBytes)
                        imgProduct = System.Drawing.Image.FromStream(m)
                    End Using

                    intCurrentImageIndex = iImage
                    If intCurrentImageIndex < 0 Then Continue For
                    ' The key is the product key from the service. It must match the ImageKey (the
                    ' ProductID) set on each row in ReturnProductsByClauseNotationCompleted for a
                    ' row to find its picture.
                    objImgLstSmall.Images.Add(objImages(iImage).strProductKey, imgProduct)
                    objImgLstMedium.Images.Add(objImages(iImage).strProductKey, imgProduct)
                    objImgLstLarge.Images.Add(objImages(iImage).strProductKey, imgProduct)
                    objImgLstXL.Images.Add(objImages(iImage).strProductKey, imgProduct)

                Else
                    objImgLstSmall.Images.Add(objImages(iImage).strProductKey, imgBlank)
                    objImgLstMedium.Images.Add(objImages(iImage).strProductKey, imgBlank)
                    objImgLstLarge.Images.Add(objImages(iImage).strProductKey, imgBlank)
                    objImgLstXL.Images.Add(objImages(iImage).strProductKey, imgBlank)

                End If

            Next

            ' The icon views use one list for both slots. Small icons, List and Details keep the
            ' 16-pixel list as small and the 96-pixel list as large. Tiles and Content use the
            ' 48-pixel list.
            Select Case Me.m_intCurrentListViewView
                Case QUAVOVEXPlusListViewSetting.ExtraLargeIcons
                    m_objListView.LargeImageList = objImgLstXL
                    m_objListView.SmallImageList = objImgLstXL
                Case QUAVOVEXPlusListViewSetting.LargeIcons
                    m_objListView.LargeImageList = objImgLstLarge
                    m_objListView.SmallImageList = objImgLstLarge
                Case QUAVOVEXPlusListViewSetting.MediumIcons
                    m_objListView.LargeImageList = objImgLstMedium
                    m_objListView.SmallImageList = objImgLstMedium
                Case QUAVOVEXPlusListViewSetting.SmallIcons
                    m_objListView.SmallImageList = objImgLstSmall
                    m_objListView.LargeImageList = objImgLstLarge
                Case QUAVOVEXPlusListViewSetting.List
                    m_objListView.SmallImageList = objImgLstSmall
                    m_objListView.LargeImageList = objImgLstLarge
                Case QUAVOVEXPlusListViewSetting.Details
                    m_objListView.SmallImageList = objImgLstSmall
                    m_objListView.LargeImageList = objImgLstLarge
                Case QUAVOVEXPlusListViewSetting.Tiles
                    m_objListView.LargeImageList = objImgLstMedium
                    m_objListView.SmallImageList = objImgLstMedium
                Case QUAVOVEXPlusListViewSetting.Content
                    m_objListView.SmallImageList = objImgLstMedium
                    m_objListView.LargeImageList = objImgLstMedium
            End Select
            m_objListView.EndUpdate()

            m_objListView.BeginUpdate()
            ' Fills ImageIndex from ImageKey wherever it is still unset. For example, an item
            ' keyed "P7" whose image was added third gets index 2. Since all four lists share
            ' their order, that index is valid whichever list is attached.
            For Each objListViewItem As ListViewItem In m_objListView.Items
                If objListViewItem.ImageIndex < 0 Then
                    objListViewItem.ImageIndex = objImgLstLarge.Images.IndexOfKey(objListViewItem.ImageKey)
                End If
            Next
            m_objListView.EndUpdate()


        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

        End Try

    End Sub




    ''' <summary>
    ''' Blank the list view and reset the buttons.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EmptyListView()
        ' Empty all the items
        Me.m_objListView.BeginUpdate()
        ' remove all changes that have been made
        ' Clear off the Items, groups and the image list
        Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection
        ' Clears the title, rows, groups and all four image lists but keeps the columns. The info
        ' line then reads "0 products, 0 manufacturers". The Error branch of the products
        ' completion handler calls this.
        Me.m_objTitle.Text = String.Empty
        Me.m_objInfo.Text = String.Empty

        Me.m_objListView.Items.Clear()
        Me.m_objListView.Groups.Clear()
        Me.objImgLstSmall.Images.Clear()
        Me.objImgLstMedium.Images.Clear()
        Me.objImgLstLarge.Images.Clear()
        Me.objImgLstXL.Images.Clear()
        Me.m_objListView.EndUpdate()

        'Change the results text
        Dim strInfo As String = "{0} products, {1} manufacturers"
        Me.m_objInfo.Text = String.Format(strInfo, 0, 0)

    End Sub


    ''' <summary>
    ''' Returns the list of products and manufacturers based on the notation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ReturnProductsByClauseNotationCompleted(ByVal sender As Object, ByVal e As QUAVOVEXPlusService.ReturnProductsByClauseNotationCompletedEventArgs)

        ' The forced flag is copied and cleared before any early exit. A cancelled or failed
        ' forced request therefore does not leave the flag set for the next, unforced reply.
        Dim boolDisplayListView As Boolean = Me.m_boolHasForcedSync

        Me.m_boolHasForcedSync = False

        If e.Cancelled Then Exit Sub

        'Check to see that no error occured
        If e.Error IsNot Nothing Then

            Exit Sub

        End If

        'Check to see if there are results
        If e.Result Is Nothing Then Exit Sub

        ' If the XML returns an Error node, then assume no results are there
        If StrComp(e.Result.Name, "Error", CompareMethod.Text) = 0 Then
            ' An "Error" root (compared without regard to case) is treated as no results. The list
            ' is emptied, Sync is disabled, and the list view is shown only when the request was a
            ' forced refresh.
            Call EmptyListView()
            Me.m_objOwningForm.biQUAVOVEXPlusSync.Enabled = False

            If boolDisplayListView = True Then
                Call ShowListView()
            End If

            CheckProductButtonStatus()

        Else

            ' Any non-error reply enables Sync, even one that yields no manufacturers.
            Me.m_objOwningForm.biQUAVOVEXPlusSync.Enabled = True

            m_objListView.BeginUpdate()
            ' remove all changes that have been made
            ' Clear off the Items, groups and the image list
            Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection
            Me.m_objTitle.Text = String.Empty
            Me.m_objInfo.Text = String.Empty

            Me.m_objListView.Items.Clear()
            Me.m_objListView.Groups.Clear()
            Me.objImgLstSmall.Images.Clear()
            Me.objImgLstMedium.Images.Clear()
            Me.objImgLstLarge.Images.Clear()
            Me.objImgLstXL.Images.Clear()

            ' The columns are rebuilt only when the first header is not already "Product
            ' Reference" (compared without regard to case). This line reads Columns(0), so the
            ' list view must have at least one column when a result arrives.
            If (StrComp(m_objListView.Columns(0).Text, "Product Reference", CompareMethod.Text) <> 0) Then
                m_objListView.Columns.Clear()
                m_objListView.Columns.Add("Product Reference")
                m_objListView.Columns.Add("By")
                m_objListView.Columns.Add("Range")
                m_objListView.Columns.Add("Date Modified")
                m_objListView.Columns.Add("Approvals")
            End If

            'Group the manufacturers first then alphabetically within these groups
            Dim objXMLDocument As XmlElement

            ' Cast to XmlElement so we can use Xpath query 
            objXMLDocument = CType(e.Result, XmlElement)

            Dim strCurrentHeading As String = String.Empty
            ' GetAttribute returns an empty string for a missing attribute, so the length test
            ' decides whether to set the title. The title is shown in proper case.
            If objXMLDocument.GetAttribute("Title") IsNot Nothing AndAlso Len(objXMLDocument.GetAttribute("Title")) > 0 Then
                Me.m_objTitle.Text = StrConv(objXMLDocument.GetAttribute("Title"), VbStrConv.ProperCase)
            End If

            Dim strInfo As String = "{0} products, {1} manufacturers"
            ' This counts every ProductInfo node, including rows skipped below. For example, five
            ' nodes of which one is "Contractor's choice" show "5 products" above four rows.
            Dim intProductCount As Integer = objXMLDocument.SelectNodes("//ProductInfo").Count

            Dim intManufacturerCount As Integer = 0
            Dim objListViewItem As ListViewItem


            ' THe approach here is to get the image size that we want for the current view
            ' and have the server resize them all to that required size if we don't have
            ' a cached copy
            objImgLstSmall.ImageSize = New Size(16, 16)
            objImgLstMedium.ImageSize = New Size(48, 48)
            objImgLstLarge.ImageSize = New Size(96, 96)
            objImgLstXL.ImageSize = New Size(256, 256)

            ' Create a hashtable of all manufacturerID so that we can just count the number of 
            ' manufacturers in the collection
            Dim objManufacturerHashtables As New Hashtable
            Dim intProductCounter As Integer = 0
            Dim dtModified As Date = Nothing

            ' Each ProductInfo node is expected to have Name, ManufacturerID, ProductID,
            ' ManufacturerName, RangeText and DateModified children. A missing child makes
            ' SelectSingleNode return Nothing, and reading InnerText on it throws.
            For Each objXMLNode As XmlNode In objXMLDocument.SelectNodes("//ProductInfo")
                objListViewItem = New ListViewItem(objXMLNode.SelectSingleNode("Name").InnerText)

                'Add the product ID to the tag for retrieval on double-click of the listview


                If objXMLNode.SelectSingleNode("ManufacturerID").InnerText = String.Empty Then
                    ' Do not add any listItem for a manufacturer, since it should no 
                    ' longer have been selected
                Else

                    ' The Tag holds "ManufacturerID_ProductID". The double-click handler splits it
                    ' at the first underscore to open the product page.
                    objListViewItem.Tag = objXMLNode.SelectSingleNode("ManufacturerID").InnerText & "_" & objXMLNode.SelectSingleNode("ProductID").InnerText
                    ' Get the number of unique manufacturers less the QUAVOVEX as a product
                    If Not objManufacturerHashtables.ContainsKey(objXMLNode.SelectSingleNode("ManufacturerID").InnerText) Then
                        objManufacturerHashtables.Add(objXMLNode.SelectSingleNode("ManufacturerID").InnerText, objXMLNode.SelectSingleNode("ManufacturerID").InnerText)
                    End If

                    objListViewItem.SubItems.Add(objXMLNode.SelectSingleNode("ManufacturerName").InnerText)
                    objListViewItem.SubItems.Add(objXMLNode.SelectSingleNode("RangeText").InnerText)
                    ' A parsable date is shown as a short date in the current culture; otherwise
                    ' the raw text is kept. Sorting by column 3 later parses this displayed text
                    ' again.
                    If Date.TryParse(objXMLNode.SelectSingleNode("DateModified").InnerText, dtModified) Then
                        objListViewItem.SubItems.Add(dtModified.ToShortDateString)
                    Else
                        objListViewItem.SubItems.Add(objXMLNode.SelectSingleNode("DateModified").InnerText)
                    End If
                    If objXMLNode.SelectNodes("Approvals").Count > 0 Then
                        ' All Approvals children are joined with ", ". For example, two nodes "A"
                        ' and "B" give "A, B". With no approvals, an empty fourth sub-item keeps
                        ' the column count at five.
                        objListViewItem.SubItems.Add(String.Join(", ", objXMLNode.SelectNodes("Approvals").Cast(Of Object)().Select(Function(p) CType(p, XmlNode)).Select(Function(p) p.InnerText)))
                    Else
                        objListViewItem.SubItems.Add(String.Empty)
                    End If

                    Dim strTooltip = String.Empty

                    ' Sub-items 1 to 4 are certain to exist here, because exactly four were added
                    ' above.
                    strTooltip = String.Format("By: {0}" & vbCrLf & "Range: {1}" & vbCrLf & "Date modified: {2}" & vbCrLf & "Approvals: {3}", objListViewItem.SubItems(1).Text, objListViewItem.SubItems(2).Text, objListViewItem.SubItems(3).Text, objListViewItem.SubItems(4).Text)

                    objListViewItem.ToolTipText = strTooltip

                    ' ImageKey links each row to its picture in the image lists, which the image
                    ' callback fills under the same product key.
                    objListViewItem.ImageKey = objXMLNode.SelectSingleNode("ProductID").InnerText

                    'Don't add "Contractor's choice" products
                    'Exclude duplicate "as drawing" products
                    If String.Compare(objListViewItem.Text, "Contractor's choice", True) = 0 OrElse _
                        objListViewItem.Text.StartsWith("As drawing", StringComparison.CurrentCultureIgnoreCase) Then
                        Continue For
                    Else
                        Me.m_objListView.Items.Add(objListViewItem)
                    End If
                    objListViewItem = Nothing
                    intProductCounter += 1

                End If
            Next

            '' Finally get the number of manufacturers from the hashtable count
            intManufacturerCount = objManufacturerHashtables.Count


            Me.m_objInfo.Text = String.Format(strInfo, intProductCount, intManufacturerCount)

            ' With at least one manufacturer, the list view is shown, sorted, grouped and sized,
            ' and images are then requested. With none, the cleared list keeps its current
            ' visibility.
            If intManufacturerCount >= 1 Then

                'stop the listview from redrawing and show the listview
                Call ShowListView()

                ' These sizes are set before the list view draws. The image callback later sets
                ' its own sizes (16, 48, 96, 256) when it refills the lists.
                objImgLstSmall.ImageSize = New Size(16, 16)
                objImgLstMedium.ImageSize = New Size(32, 32)
                objImgLstLarge.ImageSize = New Size(64, 64)
                objImgLstXL.ImageSize = New Size(256, 256)

                Me.m_objListView.SmallImageList = objImgLstSmall
                Me.m_objListView.LargeImageList = objImgLstLarge

                'Sort alphabetically on Initial letter of title
                m_objListView.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = 1, .Order = SortOrder.Ascending}
                m_objListView.Sort()
                Dim intGroupIndex As Integer
                Dim strManufacturer As String = String.Empty
                intGroupIndex = 0
                For Each objLVI As ListViewItem In m_objListView.Items


                    If objLVI.SubItems(1).Text <> strManufacturer Then
                        m_objListView.Groups.Add(New ListViewGroup(objLVI.SubItems(1).Text, HorizontalAlignment.Left))
                        objLVI.Group = m_objListView.Groups(intGroupIndex)
                        strManufacturer = objLVI.SubItems(1).Text
                        intGroupIndex += 1
                    Else
                        objLVI.Group = m_objListView.Groups(intGroupIndex - 1)
                    End If

                Next

                'Resize Column widths
                For Each col As ColumnHeader In Me.m_objListView.Columns
                    ' A width of -2 makes a WinForms column fit both its header and its contents.
                    col.Width = -2
                Next

                Me.m_objListView.EndUpdate()

                ' Load the large images

                ' Get the size of image we need for the current view
                Dim intSize As Integer = GetImageSizeForCurrentView()
                Dim objQUAVOVEXPlusService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                objQUAVOVEXPlusService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                AddHandler objQUAVOVEXPlusService.ReturnImagesForClauseAndSize_NewCAWSCompleted, AddressOf Me.ReturnImagesForClauseAndSize_NewCAWSCompleted
                objQUAVOVEXPlusService.ReturnImagesForClauseAndSize_NewCAWSAsync(m_strLastNotation, intSize)

            Else
                ' Return as there are no manufacturers at all, so nothing to display
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gets the image size required for the current listview view
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetImageSizeForCurrentView() As Integer

        ' Maps the current view setting to the square image size asked of the server: 256, 96, 48
        ' or 16, with Tiles at 48 and Content at 32. An unknown setting returns 0.
        Dim intReturnSize As Integer = 0
        Select Case m_intCurrentListViewView
            Case QUAVOVEXPlusListViewSetting.ExtraLargeIcons
                intReturnSize = 256

            Case QUAVOVEXPlusListViewSetting.LargeIcons
                intReturnSize = 96
            Case QUAVOVEXPlusListViewSetting.MediumIcons
                intReturnSize = 48
            Case QUAVOVEXPlusListViewSetting.SmallIcons
                intReturnSize = 16
            Case QUAVOVEXPlusListViewSetting.List
                intReturnSize = 16
            Case QUAVOVEXPlusListViewSetting.Details
                intReturnSize = 16
            Case QUAVOVEXPlusListViewSetting.Tiles
                intReturnSize = 48
            Case QUAVOVEXPlusListViewSetting.Content
                intReturnSize = 32
            Case Else

        End Select
        Return intReturnSize

    End Function
    ''' <summary>
    ''' Reports the first and last visible item indexes through its ByRef arguments. In Details and
    ''' List views it walks forward from TopItem while items overlap the client area. In other views
    ''' it scans all items: the first overlapping one is the start, and the first non-overlapping
    ''' one after it is reported as the end. If TopItem is Nothing, both arguments are left
    ''' unchanged. A missing end defaults to the last item.
    ''' </summary>
    Private Sub ReturnVisableItemIndexes(ByRef intStartIndex As Integer, ByRef intEndIndex As Integer)
        Dim objFirstItem As ListViewItem = Nothing
        Dim objLastItem As ListViewItem = Nothing
        If (Me.m_objListView.View = View.Details OrElse Me.m_objListView.View = View.List) Then
            objFirstItem = Me.m_objListView.TopItem
            If objFirstItem Is Nothing Then
                Exit Sub
            Else
                For iIndex As Integer = objFirstItem.Index + 1 To Me.m_objListView.Items.Count - 1
                    If Me.m_objListView.ClientRectangle.IntersectsWith(Me.m_objListView.Items(iIndex).Bounds) Then
                        objLastItem = Me.m_objListView.Items(iIndex)
                    Else
                        Exit For
                    End If
                Next
            End If
        Else
            ' Do it the loooong way
            Dim boolFirstItemFound As Boolean = False
            For Each objListViewItem As ListViewItem In Me.m_objListView.Items
                ' ListView
                If Me.m_objListView.ClientRectangle.IntersectsWith(objListViewItem.Bounds) Then

                    If boolFirstItemFound = False Then
                        boolFirstItemFound = True
                        ' This should be the first item that has been found
                        objFirstItem = objListViewItem
                    End If
                Else
                    If boolFirstItemFound Then
                        objLastItem = objListViewItem
                        Exit For
                    End If
                End If
            Next
        End If
        If objFirstItem IsNot Nothing Then
            intStartIndex = objFirstItem.Index
        Else
            intStartIndex = 0
        End If

        If objLastItem IsNot Nothing Then
            intEndIndex = objLastItem.Index
        Else
            'Assume that the last item to be displayed is the bottom
            intEndIndex = Me.m_objListView.Items.Count - 1
        End If


    End Sub
    ''' <summary>
    ''' Starts at column 1, matching the initial manufacturer sort. The first click on the By header
    ''' therefore toggles the order to descending.
    ''' </summary>
    Private m_intCurrentSelectedColumn As Integer = 1
    Private m_boolSortAscending As Boolean = True
    ''' <summary>
    ''' Sort the listview by the item in the column clicked
    ''' Sorting direction changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' Clicking the same column again toggles the direction, and clicking a new column starts
        ' ascending. For example, clicking Range twice gives Ascending and then Descending. The
        ' list is then re-sorted, and groups are rebuilt from scratch according to the clicked
        ' column.
        Dim objSortDirection As SortOrder = SortOrder.Ascending

        If m_intCurrentSelectedColumn = e.Column Then
            ' Keep the same column, but toggle sort direction
            If m_boolSortAscending = True Then
                m_boolSortAscending = False
                objSortDirection = SortOrder.Descending
            Else
                m_boolSortAscending = True
            End If
        Else
            m_boolSortAscending = True
        End If

        ' set the Date manufactured
        If e.Column = 3 Then
            If m_boolSortAscending = True Then
                objSortDirection = SortOrder.Descending
            Else
                objSortDirection = SortOrder.Ascending
            End If
        End If

        Me.m_objListView.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = e.Column, .Order = objSortDirection}

        Me.m_objListView.Sort()
        ' Remove all the groupings
        Me.m_objListView.Groups.Clear()


        m_intCurrentSelectedColumn = e.Column
        ' Each case walks the freshly sorted items and starts a new group whenever the key differs
        ' from the previous item's key. Otherwise the item joins the last group created, so equal
        ' keys must be adjacent after sorting.
        Select Case e.Column
            Case 0
                ' Name
                Dim prevChar As Char = ""


                Dim groupIndex As Integer = 0
                Dim currentChar As Char = ""

                For Each objItem As ListViewItem In Me.m_objListView.Items
                    ' Get current character
                    currentChar = objItem.SubItems(0).Text.Chars(0)

                    If currentChar <> prevChar Then
                        ' Create new group

                        Me.m_objListView.Groups.Add(New ListViewGroup(Char.ToUpper(currentChar), HorizontalAlignment.Left))
                        ' Add items to the current group
                        objItem.Group = Me.m_objListView.Groups(groupIndex)
                        prevChar = currentChar
                        groupIndex += 1
                    Else
                        objItem.Group = Me.m_objListView.Groups(groupIndex - 1)
                    End If
                Next

            Case 1
                'Manufacturer
                Dim strManufacturer As String = String.Empty
                Dim intGroupIndex As Integer = 0
                For Each objLVI As ListViewItem In m_objListView.Items
                    If objLVI.SubItems(1).Text <> strManufacturer Then
                        m_objListView.Groups.Add(New ListViewGroup(objLVI.SubItems(1).Text, HorizontalAlignment.Left))
                        objLVI.Group = m_objListView.Groups(intGroupIndex)
                        strManufacturer = objLVI.SubItems(1).Text
                        intGroupIndex += 1
                    Else
                        objLVI.Group = m_objListView.Groups(intGroupIndex - 1)
                    End If
                Next
            Case 2
                'Range
                Dim strNoRange As String = "es0je3dkfu"
                Dim strRange As String = String.Empty
                Dim intGroupIndex As Integer = 0
                For Each objLVI As ListViewItem In m_objListView.Items
                    strRange = objLVI.SubItems(2).Text
                    ' Items with an empty range are collected under a "None" group.
                    If String.IsNullOrEmpty(strRange) Then strRange = "None"

                    If strRange <> strNoRange Then
                        m_objListView.Groups.Add(New ListViewGroup(strRange, HorizontalAlignment.Left))
                        objLVI.Group = m_objListView.Groups(intGroupIndex)
                        strNoRange = strRange
                        intGroupIndex += 1
                    Else
                        objLVI.Group = m_objListView.Groups(intGroupIndex - 1)
                    End If
                Next
            Case 3

                'DateModified
                Dim dtDate As New Date
                Dim dtPreviousDate As New Date
                Dim dtNoDate As New Date(1900, 1, 1)
                Dim intGroupIndex As Integer = 0
                Dim strDate As String = String.Empty

                For Each objLVI As ListViewItem In m_objListView.Items
                    strDate = objLVI.SubItems(3).Text
                    ' The displayed date text is parsed again. Empty or unparsable text maps to 1
                    ' January 1900, which is shown as a "None" group. dtPreviousDate starts at
                    ' Date's default value.
                    If String.IsNullOrEmpty(strDate) OrElse Not DateTime.TryParse(strDate, dtDate) Then
                        dtDate = dtNoDate
                    End If

                    If dtDate <> dtPreviousDate Then
                        If dtDate.Date.CompareTo(dtNoDate) = 0 Then
                            m_objListView.Groups.Add(New ListViewGroup("None", HorizontalAlignment.Left))
                        Else
                            m_objListView.Groups.Add(New ListViewGroup(dtDate.ToLongDateString(), HorizontalAlignment.Left))
                        End If
                        objLVI.Group = m_objListView.Groups(intGroupIndex)
                        dtPreviousDate = dtDate
                        intGroupIndex += 1
                    Else
                        objLVI.Group = m_objListView.Groups(intGroupIndex - 1)
                    End If
                Next


            Case 4
                'Approvals
                Dim strApproval As String = String.Empty
                Dim strPreviousApproval As String = String.Empty
                Dim intGroupIndex As Integer = 0
                For Each objLVI As ListViewItem In m_objListView.Items

                    ' strPreviousApproval holds the current item's approvals text, with empty text
                    ' becoming "None", while strApproval holds the key of the last group created.
                    If String.IsNullOrEmpty(objLVI.SubItems(4).Text) Then
                        strPreviousApproval = "None"
                    Else
                        strPreviousApproval = objLVI.SubItems(4).Text
                    End If

                    If strPreviousApproval <> strApproval Then
                        m_objListView.Groups.Add(New ListViewGroup(strPreviousApproval, HorizontalAlignment.Left))
                        objLVI.Group = m_objListView.Groups(intGroupIndex)
                        strApproval = strPreviousApproval
                        intGroupIndex += 1
                    Else
                        objLVI.Group = m_objListView.Groups(intGroupIndex - 1)
                    End If
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Launch the double-clicked product on the listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        ' Make sure that thewre is a selected item
        If m_objListView.SelectedItems.Count <> 1 Then Exit Sub

        Select Case Me.m_intCurrentView
            Case QUAVOVEXPlusView.ManufProdCollection
                ' Find out the IDs
                ' We don't want to show a product view
                Dim objLVI As ListViewItem = Me.m_objListView.SelectedItems(0)
                Dim arrParts() As String = DirectCast(objLVI.Tag, String).Split("_"c)
                If arrParts.Length < 1 Then
                    Exit Sub
                ElseIf arrParts.Length < 2 Then

                    DisplayQUAVOVEXPlusProduct(arrParts(0), "")
                Else
                    ' separate out the manufactrer and product ID
                    Dim strData As String = DirectCast(objLVI.Tag, String)
                    Dim iLocation As Integer = strData.IndexOf("_"c)
                    Dim strManufacturerID As String = strData.Substring(0, iLocation)
                    Dim strProductID As String = strData.Substring(iLocation + 1, strData.Length - (iLocation + 1))

                    ' arrParts(0) is the same text as strManufacturerID, the manufacturer ID, and
                    ' it is passed in as the manufacturer argument.
                    DisplayQUAVOVEXPlusProduct(arrParts(0), strProductID)
                End If
                Exit Select
            Case QUAVOVEXPlusView.Product
                Exit Select
        End Select

    End Sub

    ''' <summary>
    ''' Forces a specific manufacturerID and product name to be displayed
    ''' </summary>
    ''' <param name="strManufacturerName"></param>
    ''' <param name="strProductName"></param>
    ''' <param name="strNotation"></param>
    ''' <param name="strEntityID"></param>
    ''' <remarks></remarks>
    Public Sub DisplayQUAVOVEXPlusProduct(ByVal strManufacturerName As String, ByVal strProductName As String, ByVal strNotation As String, ByVal strEntityID As String, ByVal enmSelectedEntityType As DorvaBex.Entity.enumEntityType, ByVal boolReadOnlyMode As Boolean)
        ' Records the caller's context (read-only mode, entity type, notation and entity ID), then
        ' delegates to the two-argument overload. An ID that contains "|" leaves the stored ID
        ' unchanged. An unparsable ID such as "abc" resets it to Guid.Empty. A non-empty
        ' manufacturer sets the manufacturer-clause flag, and nothing here sets it back to False.
        m_boolIsReadOnlyMode = boolReadOnlyMode
        m_enmSelectedEntityType = enmSelectedEntityType
        m_strLastNotation = strNotation
        If Not strEntityID.Contains("|") Then
            If Guid.TryParse(strEntityID, m_objSelectedEntityID) = False Then
                m_objSelectedEntityID = Guid.Empty
            End If
        End If

        If (String.IsNullOrEmpty(strManufacturerName) = False) Then
            m_boolSelectedClauseHasManufacturerClauseItem = True
        End If

        DisplayQUAVOVEXPlusProduct(strManufacturerName, strProductName)

    End Sub

    ''' <summary>
    ''' Forces a specific manufacturerID and product name to be displayed
    ''' </summary>
    ''' <param name="strManufacturerName"></param>
    ''' <param name="strProductName"></param>
    ''' <remarks></remarks>
    Public Sub DisplayQUAVOVEXPlusProduct(ByVal strManufacturerName As String, ByVal strProductName As String)
        ' While the panel is hidden, the request is stored for replay. ShowWebBrowser, called
        ' below, replaces the LastSyncAction recorded here with a DisplayWebContentCall.
        If Not m_objOwningForm.pnlQUAVOVEXPlusListView.Visible Then
            NextSyncAction = New DisplayQUAVOVEXPlusProductCall(strManufacturerName, strProductName)
            Exit Sub
        Else
            LastSyncAction = New DisplayQUAVOVEXPlusProductCall(strManufacturerName, strProductName)
        End If
        Dim strURL As String = String.Empty

        ' The product page receives the manufacturer, productType=Specifier, the product name, the
        ' licence token and the application version as query parameters.
        strURL = String.Format("{0}/QUAVOVEXPlusProduct.aspx?manufacturer={1}&productType=Specifier&name={2}&token={3}&ver={4}", ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL, strManufacturerName, strProductName, GetLicenceQSToken(), Application.ProductVersion.ToString)

        Me.m_intCurrentView = QUAVOVEXPlusView.Product

        ' Hide the list view and show the web browser
        Call ShowWebBrowser()

        m_objWebBrowser.Navigate(strURL)

    End Sub

    ''' <summary>
    ''' Opens the manufacturer index page. Unlike the product display, it is never deferred while
    ''' the panel is hidden.
    ''' </summary>
    Public Sub DisplayQUAVOVEXPlusManufacturer(ByVal strManufacturer As String)

        Dim strURL As String = String.Empty

        strURL = String.Format("{0}/QUAVOVEXPlusManufacturerIndex.aspx?manufacturer={1}&token={2}&ver={3}", _
                               ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL, _
                               strManufacturer, GetLicenceQSToken(), Application.ProductVersion.ToString)

        Me.m_intCurrentView = QUAVOVEXPlusView.Product

        ' Hide the list view and show the web browser
        Call ShowWebBrowser()

        m_objWebBrowser.Navigate(strURL)

    End Sub


    ''' <summary>
    ''' Builds "{base}/{page}?ver=...&amp;token=..." for one of the three static pages. The browser
    ''' is shown, and the view set to Product, only when the browser is hidden. A navigation in an
    ''' already visible browser leaves the back flag unset, so that page load is counted.
    ''' </summary>
    Public Sub NavigateToQUAVOVEXPlusStaticPage(enmPage As QUAVOVEXPlusStaticPage)

        Dim strURL As String = "{0}/{1}"
        Select Case enmPage
            Case QUAVOVEXPlusStaticPage.AToZ
                strURL = String.Format(strURL, ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL, NBSPLUSPAGE_ATOZ)
            Case QUAVOVEXPlusStaticPage.Home
                strURL = String.Format(strURL, ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL, NBSPLUSPAGE_HOME)
            Case QUAVOVEXPlusStaticPage.WhatsNew
                strURL = String.Format(strURL, ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL, NBSPLUSPAGE_NEW)
        End Select

        ' Add the standard QS parameters
        strURL &= "?ver=" & Application.ProductVersion.ToString
        strURL &= "&token=" & GetLicenceQSToken()

        ' Show the web browser, if not already shown
        If m_objWebBrowser.Visible = False Then
            Me.m_intCurrentView = QUAVOVEXPlusView.Product
            Call ShowWebBrowser()
        End If
        m_objWebBrowser.Navigate(strURL)

    End Sub


    ''' <summary>
    ''' Allows the list view to be refreshed which results from the combo box selection being changed
    ''' </summary>
    ''' <param name="intNewSetting"></param>
    ''' <remarks></remarks>
    Public Sub ListViewSettingChanged(ByVal intNewSetting As QUAVOVEXPlusListViewSetting)

        ' The setting is stored first because GetImageSizeForCurrentView reads it. Each setting is
        ' mapped to a WinForms View and one image list: both Tiles and Content use View.Tile,
        ' while the three icon sizes share View.LargeIcon and differ by list. Images are then
        ' re-requested at the new size, and the callback reassigns both lists.
        Me.m_intCurrentListViewView = intNewSetting

        Dim ilListViewSetting As System.Windows.Forms.View


        Select Case intNewSetting
            Case QUAVOVEXPlusListViewSetting.ExtraLargeIcons
                ilListViewSetting = System.Windows.Forms.View.LargeIcon
                Me.m_objListView.LargeImageList = objImgLstXL
                Exit Select
            Case QUAVOVEXPlusListViewSetting.LargeIcons
                ilListViewSetting = System.Windows.Forms.View.LargeIcon
                Me.m_objListView.LargeImageList = objImgLstLarge
                Exit Select
            Case QUAVOVEXPlusListViewSetting.MediumIcons
                ilListViewSetting = System.Windows.Forms.View.LargeIcon
                Me.m_objListView.LargeImageList = objImgLstMedium

                Exit Select
            Case QUAVOVEXPlusListViewSetting.SmallIcons
                ilListViewSetting = System.Windows.Forms.View.SmallIcon
                Me.m_objListView.SmallImageList = objImgLstSmall
                Exit Select
            Case QUAVOVEXPlusListViewSetting.List
                ilListViewSetting = System.Windows.Forms.View.List
                Me.m_objListView.SmallImageList = objImgLstSmall
                Exit Select
            Case QUAVOVEXPlusListViewSetting.Details
                ilListViewSetting = System.Windows.Forms.View.Details
                Me.m_objListView.SmallImageList = objImgLstSmall

                Exit Select
            Case QUAVOVEXPlusListViewSetting.Tiles
                ilListViewSetting = System.Windows.Forms.View.Tile
                Me.m_objListView.SmallImageList = objImgLstMedium
                Exit Select
            Case QUAVOVEXPlusListViewSetting.Content
                ilListViewSetting = System.Windows.Forms.View.Tile
                Me.m_objListView.SmallImageList = objImgLstMedium
                Exit Select
        End Select

        Me.m_objListView.View = ilListViewSetting
        Dim intSize As Integer = GetImageSizeForCurrentView()
        Dim objQUAVOVEXPlusService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
        objQUAVOVEXPlusService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
        AddHandler objQUAVOVEXPlusService.ReturnImagesForClauseAndSize_NewCAWSCompleted, AddressOf Me.ReturnImagesForClauseAndSize_NewCAWSCompleted
        objQUAVOVEXPlusService.ReturnImagesForClauseAndSize_NewCAWSAsync(m_strLastNotation, intSize)


    End Sub


    Private Sub GuidanceBarDockTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.DockTabChangeEventArgs)


    End Sub

    ''' <summary>
    ''' ManufProdCollection while the list view is the current screen, and Product once the browser
    ''' shows content. Back and Forward branch on this value.
    ''' </summary>
    Private m_intCurrentView As QUAVOVEXPlusView

    Private m_intCurrentListViewView As QUAVOVEXPlusListViewSetting

    ''' <summary>
    ''' The values equal the style combo's item indexes; see m_objComboBox_SelectedIndexChanged.
    ''' </summary>
    Public Enum QUAVOVEXPlusListViewSetting
        ExtraLargeIcons = 0
        LargeIcons = 1
        MediumIcons = 2
        SmallIcons = 3
        List = 4
        Details = 5
        Tiles = 6
        Content = 7
    End Enum

    Public Enum QUAVOVEXPlusStaticPage
        Home = 0
        AToZ = 1
        WhatsNew = 2
    End Enum

    Public Enum QUAVOVEXPlusView
        AToZ
        ManufProdCollection
        Product
    End Enum


    ''' <summary>
    ''' Enables Back and Forward from the browser's own history.
    ''' </summary>
    Private Sub RefreshNavCommands()

        Me.m_objBackCommand.Enabled = Me.m_objQUAVOVEXPlusBrowser.CanGoBack
        Me.m_objForwardCommand.Enabled = Me.m_objQUAVOVEXPlusBrowser.CanGoForward

    End Sub

    ''' <summary>
    ''' For example, the user opens a product from the list, and that first load is not counted, so
    ''' the count is 0. The user then follows one link, and the count becomes 1. The first Back goes
    ''' back in the browser and sets the count to 0. The second Back returns to the list view.
    ''' </summary>
    Private Sub Back(ByVal sender As Object, ByVal e As EventArgs)

        ' If the current view are the products, then there is
        ' no need to go back
        If Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection Then
            Exit Sub
        End If

        If Me.m_intCountToListView > 0 Then
            ' Add the counter

            Me.m_intCountToListView -= 1

            ' There is no need to return to the list view, since there may be no more
            ' back in teh browser

            If Me.m_objWebBrowser.CanGoBack Then
                ' The flag stops the page loaded by GoBack from adding to the count again.
                m_boolBackClicked = True
                Me.m_objWebBrowser.GoBack()
            End If

        Else
            Me.m_intCountToListView = 0
            Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection
            Call ShowListView()
        End If

    End Sub
    ''' <summary>
    ''' From the list view, Forward returns to the browser and reloads the address remembered by
    ''' ShowListView, with the flag set so that reload is not counted. Inside the browser, it simply
    ''' moves forward in the browser's history.
    ''' </summary>
    Private Sub Forward(ByVal sender As Object, ByVal e As EventArgs)

        ' If the current view are the products, then there is
        ' no need to go back
        If Me.m_intCurrentView = QUAVOVEXPlusView.ManufProdCollection Then
            Me.m_intCurrentView = QUAVOVEXPlusView.Product
            ShowWebBrowser(True)
            Me.m_intCountToListView = 0
            If Len(m_strCurrentURL) > 0 Then
                m_boolBackClicked = True
                m_objWebBrowser.Navigate(m_strCurrentURL)
            End If
            Exit Sub
        End If

        Me.m_objWebBrowser.GoForward()

    End Sub

    Private Sub Home(ByVal sender As Object, ByVal e As EventArgs)
        NavigateToQUAVOVEXPlusStaticPage(QUAVOVEXPlusStaticPage.Home)

    End Sub

    ''' <summary>
    ''' Re-runs the last guidance request as a refresh with products fetched. This bypasses the
    ''' unchanged-request check and makes the reply show the list view. The omitted last argument
    ''' resets the manufacturer-clause flag to False.
    ''' </summary>
    Private Sub Sync(ByVal sender As Object, ByVal e As EventArgs)
        ' Force syncronisation
        Me.DisplayEntityGuidance(Me.m_strLastNotation, Me.m_enmSelectedEntityType, Me.m_objSelectedEntityID, True, True)

    End Sub

    ''' <summary>
    ''' Reset back to the home page
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objSearchBox_ButtonCustom2Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objSearchBox.ButtonCustom2Click

        ' Swaps the reset button back to the search button and clears the text. ShowWebBrowser
        ' runs before the home page is loaded, so the static page call finds the browser already
        ' visible.
        Try

            ' Change the buttons back to just the down arrow
            ' Change the buttons to contain teh search or reset button
            Me.m_objSearchBox.ButtonCustom2.Visible = False
            Me.m_objSearchBox.ButtonCustom.Visible = True

            ' remove all the text
            Me.m_objSearchBox.Text = ""

            ' Make the home page appear
            Me.ShowWebBrowser()
            Me.NavigateToQUAVOVEXPlusStaticPage(QUAVOVEXPlusStaticPage.Home)

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Perform the search of QUAVOVEX Plus
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objSearchBox_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objSearchBox.ButtonCustomClick

        ' An empty search box does nothing. Otherwise the search runs in the browser, is logged to
        ' statistics, and the reset button replaces the search button.
        Try

            If Not String.IsNullOrEmpty(Me.m_objSearchBox.Text) Then
                Me.ShowWebBrowser()

                Me.m_objQUAVOVEXPlusBrowser.DoSearch(Me.m_objSearchBox.Text)

                QuadaTix.StatLogger.Log("Search", "QUAVOVEXPlus", Me.m_objSearchBox.Text(), False)


                ' Change the buttons to contain teh search or reset button
                Me.m_objSearchBox.ButtonCustom.Visible = False
                Me.m_objSearchBox.ButtonCustom2.Visible = True
            End If

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this handles KeyDown. Enter runs the search handler, which does not read
    ''' its EventArgs, so Nothing is passed. SuppressKeyPress keeps the key from reaching the text
    ''' box.
    ''' </summary>
    Private Sub m_objSearchBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_objSearchBox.KeyDown
        If e.KeyData = Keys.Enter OrElse e.KeyData = Keys.Return Then
            m_objSearchBox_ButtonCustomClick(sender, Nothing)
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub


    ''' <summary>
    ''' With no notation stored, CheckProductButtonStatus takes its disabling branch for the page's
    ''' add button.
    ''' </summary>
    Public Sub CloseTab()
        'Drop association with any notation
        Me.m_strLastNotation = Nothing

    End Sub

    ''' <summary>
    ''' Disables the page's add-to-job button when a document is loaded and marks the specification
    ''' as closed. bCancel is not changed.
    ''' </summary>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional ByVal isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification
        If m_objWebBrowser.Document IsNot Nothing Then m_objWebBrowser.Document.InvokeScript("disableAddToJobButton")
        isSpecOpen = False
    End Sub

    ''' <summary>
    ''' If the page has reported a product notation, its ID is looked up synchronously. The page's
    ''' add-to-job button is enabled only for a licence that is present and not read-only, and only
    ''' when the entity has parent systems. The specification is marked open in every case.
    ''' </summary>
    Public Sub OpenSpecification(ByVal objSpecification As DorvaBex.Specification) Implements INBSUIManager.OpenSpecification
        If String.IsNullOrEmpty(m_strViewingProductNotation) = False Then
            Dim CAWSService = New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Dim guidID As Guid = CAWSService.GetNBSIDFromNotation(m_strViewingProductNotation)

            If ((m_objLicenceInfo IsNot Nothing) AndAlso (m_objLicenceInfo.ReadOnlyMode = False)) Then
                If CAWSService.HasParentSystems(guidID) Then
                    m_objWebBrowser.Document.InvokeScript("enableAddToJobButton")
                End If
            End If
        End If
        isSpecOpen = True
    End Sub

    Private m_objLicenceInfo As NorleZo.LicenceInfo

    ''' <summary>
    ''' The signed-in user's email address becomes the user account key. In read-only mode the
    ''' stored keys and the browser's credentials are left as they were.
    ''' </summary>
    Public Sub LoginComplete(ByVal objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LoginComplete
        Dim strUserAccountKey As String = String.Empty

        If objLicenceInfo.CurrentUser IsNot Nothing AndAlso Not String.IsNullOrEmpty(objLicenceInfo.CurrentUser.EmailAddress) Then
            strUserAccountKey = objLicenceInfo.CurrentUser.EmailAddress
        End If

        m_objLicenceInfo = objLicenceInfo
        If objLicenceInfo IsNot Nothing AndAlso Not objLicenceInfo.ReadOnlyMode Then
            MachineKey = objLicenceInfo.MachineID
            m_objQUAVOVEXPlusBrowser.MachineKey = objLicenceInfo.MachineID
            LicenceKey = objLicenceInfo.LicenceID
            m_objQUAVOVEXPlusBrowser.LicenceKey = objLicenceInfo.LicenceID
            DataSourceID = objLicenceInfo.DataSourceID
            m_objQUAVOVEXPlusBrowser.DataSourceID = objLicenceInfo.DataSourceID
            UserAccountKey = strUserAccountKey
            m_objQUAVOVEXPlusBrowser.UserAccountKey = strUserAccountKey
            m_objQUAVOVEXPlusBrowser.LicenceToken = NorleZo.LicensingManager.GetObfuscatedWebSiteToken(m_objLicenceInfo)
        End If

    End Sub

    ''' <summary>
    ''' Only a change in read-only mode refreshes the browser's credentials and token, using the
    ''' stored key properties rather than values from the new licence. In both branches the new
    ''' licence replaces the stored one.
    ''' </summary>
    Public Sub LibrariesChanged(ByVal objLicenceInfo As NorleZo.LicenceInfo) Implements INBSUIManager.LibrariesChanged
        If objLicenceInfo.ReadOnlyMode <> m_objLicenceInfo.ReadOnlyMode Then
            ' refresh the log in to update the token based on any changes

            m_objLicenceInfo = objLicenceInfo
            m_objQUAVOVEXPlusBrowser.MachineKey = MachineKey
            m_objQUAVOVEXPlusBrowser.LicenceKey = LicenceKey
            m_objQUAVOVEXPlusBrowser.DataSourceID = DataSourceID
            m_objQUAVOVEXPlusBrowser.UserAccountKey = UserAccountKey

            m_objQUAVOVEXPlusBrowser.LicenceToken = NorleZo.LicensingManager.GetObfuscatedWebSiteToken(m_objLicenceInfo)

        Else
            ' Nether the less re-save the updated license info even though 
            ' the token hasn't changed
            m_objLicenceInfo = objLicenceInfo

        End If
    End Sub

    ''' <summary>
    ''' The token is built from the seven key properties with an empty final argument, then escaped
    ''' with Uri.EscapeUriString before it goes into the query strings the display methods build.
    ''' </summary>
    Private Function GetLicenceQSToken() As String

        Dim strToken As String

        strToken = NorleZo.LicensingManager.GetObfuscatedWebSiteToken(MachineKey, LicenceKey, DataSourceID, UserAccountKey, ServiceLevel, SilentLoginCIS, SilentLoginBReg, "")
        Return System.Uri.EscapeUriString(strToken)

    End Function

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Me.DisposeRibbonCommands()
        ' Ribbon commands are released first. Dispose(True) then frees the toolbar, browser and
        ' list view, and the finalizer call is suppressed.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region


    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue stops a second call from reaching the browser and list view after they
        ' have been set to Nothing. The toolbar is released only when disposing is True.
        If Not Me.disposedValue Then
            If disposing Then
                Me.DisposeToolbar()
            End If
            Me.m_objWebBrowser.Dispose()
            Me.m_objWebBrowser = Nothing
            Me.m_objListView.Dispose()
            Me.m_objListView = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " Ribbon commands "
    ''' <summary>
    ''' True only on a product page whose reported notation has four underscore-separated parts, for
    ''' example "A_B_C_D", and whose entity is a Clause or has parent systems. Any exception from
    ''' the service lookups gives False.
    ''' </summary>
    Private Function IsLastBrowsedAddableToAJob() As Boolean
        If String.IsNullOrEmpty(m_strViewingProductNotation) Or m_objWebBrowser.Url.ToString.Contains("QUAVOVEXPlusProduct") = False Then Return False
        Try
            If m_strViewingProductNotation.Split(CChar("_")).Count = 4 Then
                Dim CAWSService = New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
                Dim guidID As Guid = CAWSService.GetNBSIDFromNotation(m_strViewingProductNotation)
                If CAWSService.GetEntType(guidID) = DorvaBex.Entity.enumEntityType.Clause OrElse CAWSService.HasParentSystems(guidID) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The command starts disabled. Its Executed event calls OnAddClauseToJobClick, which takes no
    ''' parameters; Visual Basic's relaxed delegate conversion allows that.
    ''' </summary>
    Public Sub InitialiseRibbonCommands()
        RibbonAddToJobCommand = New DevComponents.DotNetBar.Command
        RibbonAddToJobCommand.Name = "RibbonAddToJobQUAVOVEXPlus"
        RibbonAddToJobCommand.Enabled = False
        AddHandler RibbonAddToJobCommand.Executed, AddressOf OnAddClauseToJobClick
    End Sub
    ''' <summary>
    ''' Runs when the browser gets focus. It takes over the shared ribbon button by binding this
    ''' manager's command, then enables the command according to what is being viewed.
    ''' </summary>
    Public Sub HookUpRibbonCommands()
        'gives us control of the Ribbon buttons
        m_objOwningForm.biSystemsAddToJob.Command = RibbonAddToJobCommand
        If IsLastBrowsedAddableToAJob() Then
            RibbonAddToJobCommand.Enabled = True
        Else
            RibbonAddToJobCommand.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Called from Dispose before the toolbar and controls are released.
    ''' </summary>
    Public Sub DisposeRibbonCommands()
        RibbonAddToJobCommand.Dispose()
        RibbonAddToJobCommand = Nothing
    End Sub
    Public Sub DisableRibbonCommands()
        'removes control over the ribbon buttons
        RibbonAddToJobCommand.Enabled = False
    End Sub


    ''' <summary>
    ''' Raises the notation last reported by the page, which may be empty if the page has not
    ''' reported one.
    ''' </summary>
    Public Sub OnAddClauseToJobClick()
        RaiseEvent ClauseAddedFromQUAVOVEXPlus(m_strViewingProductNotation)
    End Sub


#End Region

    ''' <summary>
    ''' Re-evaluates the page's add and add-to-job buttons and the ribbon and Sync buttons. It waits
    ''' until a document is loaded. The add button needs write mode, a guidance notation, a product
    ''' page and a reported notation with four parts and a numeric fourth part. Any exception is
    ''' logged.
    ''' </summary>
    Private Sub CheckProductButtonStatus()
        Try


            If m_objWebBrowser Is Nothing OrElse m_objWebBrowser.Url Is Nothing Then
                Exit Sub
            End If

            If m_objWebBrowser.Document Is Nothing OrElse m_objWebBrowser.Document.DomDocument Is Nothing Then
                ' Not finished loading yet.
                Exit Sub
            End If

            If m_boolIsReadOnlyMode = False AndAlso
                String.IsNullOrEmpty(m_strLastNotation) = False AndAlso
                m_objWebBrowser.Url.ToString.Contains("QUAVOVEXPlusProduct") AndAlso
                Not String.IsNullOrEmpty(m_strViewingProductNotation) Then
                ' its all done in JavaScript on the page

                Dim boolIsPrelim As Boolean = False

                Dim strSplit() As String = m_strViewingProductNotation.Split("_"c)
                Dim intColorCode As Integer = 0

                ' A notation that does not match this shape leaves the method at once, so the
                ' add-to-job handling below is skipped too.
                If strSplit.Count <> 4 OrElse Integer.TryParse(strSplit(3), intColorCode) = False Then
                    Exit Sub
                End If

                ' >= 100 AndAlso < 200 is Preliminaries code range
                If intColorCode >= 100 AndAlso intColorCode < 200 Then
                    boolIsPrelim = True
                End If

                If m_enmSelectedEntityType = DorvaBex.Entity.enumEntityType.Clause Then

                    If boolIsPrelim Then
                        m_objWebBrowser.Document.InvokeScript("enableAddButton")
                        m_objOwningForm.biQUAVOVEXPlusSync.Enabled = True
                    Else
                        m_objWebBrowser.Document.InvokeScript("disableAddButton")
                        m_objOwningForm.biQUAVOVEXPlusSync.Enabled = False
                    End If
                Else
                    If Not boolIsPrelim Then
                        m_objWebBrowser.Document.InvokeScript("enableAddButton")
                        m_objOwningForm.biQUAVOVEXPlusSync.Enabled = True
                    Else
                        m_objWebBrowser.Document.InvokeScript("disableAddButton")
                        m_objOwningForm.biQUAVOVEXPlusSync.Enabled = False
                    End If


                End If

            Else
                ' Not a product or should be waiting to be loaded
                m_objWebBrowser.Document.InvokeScript("disableAddButton")
                m_objOwningForm.biQUAVOVEXPlusSync.Enabled = False

            End If

            ' A read-only licence disables the page's add-to-job button and stops here, leaving
            ' the ribbon command as it was.
            If m_objLicenceInfo IsNot Nothing Then
                'Add to job should be disabled if the whole spec is read-only
                If m_objLicenceInfo.ReadOnlyMode Then
                    m_objWebBrowser.Document.InvokeScript("disableAddToJobButton")
                    Exit Sub
                End If
            End If


            ' With a specification open, the ribbon button is bound to this command if it has
            ' none. The command and the page button are then both set from
            ' IsLastBrowsedAddableToAJob. Without an open specification, both add buttons on the
            ' page are disabled.
            If Me.isSpecOpen Then
                ' should check what is currently being viewed by the user when a speicifcation is open
                If (m_objOwningForm.biSystemsAddToJob.Command Is Nothing) Then m_objOwningForm.biSystemsAddToJob.Command = RibbonAddToJobCommand

                If IsLastBrowsedAddableToAJob() Then
                    RibbonAddToJobCommand.Enabled = True
                    m_objWebBrowser.Document.InvokeScript("enableAddToJobButton")
                Else
                    RibbonAddToJobCommand.Enabled = False
                    m_objWebBrowser.Document.InvokeScript("disableAddToJobButton")
                End If
            Else
                RibbonAddToJobCommand.Enabled = False
                m_objWebBrowser.Document.InvokeScript("disableAddToJobButton")
                m_objWebBrowser.Document.InvokeScript("disableAddButton")
            End If


        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each completed load is counted unless the back flag was set, and a set flag is cleared
    ''' instead. The buttons are then re-checked, because the new page's scripts are now available.
    ''' </summary>
    Private Sub m_objWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles m_objWebBrowser.DocumentCompleted
        If m_boolBackClicked Then
            m_boolBackClicked = False
        Else
            m_intCountToListView += 1
        End If
        CheckProductButtonStatus()
    End Sub
    ''' <summary>
    ''' The product reference chosen in a WB_ method is held here until the asynchronous clause XML
    ''' reply raises AddQUAVOVEXPlusProduct with it.
    ''' </summary>
    Private m_strSelectedProductRef As String = String.Empty
    ''' <summary>
    ''' The WB_ methods reset this to Guid.Empty. Because it is public, a handler of
    ''' ClauseAddedFromQUAVOVEXPlus can set it during WB_AddToJobQUAVOVEXPlus. The completion
    ''' handler then uses it as the target entity, marks the add as coming from add-to-job, and
    ''' clears it.
    ''' </summary>
    Public ChildClauseID As Guid = Guid.Empty
    Public AddToJobCancelled As Boolean = False
    Public isSpecOpen As Boolean = False
    ''' <summary>
    ''' Called from page script. The clause notation is joined as
    ''' "group_subgroup_worksection_clause", for example "A_10_20_30". The product references are
    ''' fetched synchronously, and nothing is done if none are found. A single reference is taken
    ''' directly; several are offered in a dialog.
    ''' </summary>
    Public Sub WB_AddToJobQUAVOVEXPlus(ByVal strManufacturerID As String, ByVal strProductID As String, ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorksection As String, ByVal strClause As String)
        ChildClauseID = Guid.Empty
        AddToJobCancelled = False

        Dim strReturnClause As String = String.Format("{0}_{1}_{2}_{3}", strGroup, strSubGroup, strWorksection, strClause)

        Try
            Dim objService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService

            If (Not String.IsNullOrEmpty(strManufacturerID)) AndAlso (Not String.IsNullOrEmpty(strProductID)) Then

                Dim objfrm As New frmSelectProductReference
                Dim objProductReferences As Xml.XmlNode
                Dim objProductInfos As Xml.XmlNodeList
                Dim strSelectedProductID As String = String.Empty

                'Get clause XML based on available Manufacturer - Product ID combinations
                objService = New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                objService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                objProductReferences = objService.ReturnProductReferencesForProduct(strProductID)

                objProductInfos = objProductReferences.SelectNodes("//ProductInfo")

                If objProductInfos.Count < 1 Then Exit Sub

                If objProductInfos.Count > 1 Then
                    'Multiple results
                    objfrm.SetProductReferences(objProductInfos)

                    ' The user must confirm the dialog and a file name must be selected; otherwise
                    ' nothing is added.
                    If objfrm.ShowDialog <> DialogResult.OK OrElse String.IsNullOrEmpty(objfrm.GetSelectedFilename) Then Exit Sub
                    m_strSelectedProductRef = objfrm.GetSelectedProductReference()
                    strSelectedProductID = objfrm.GetSelectedProductID

                Else
                    'Only 1 result
                    Dim objProductTitle As Xml.XmlNode = objProductInfos(0)
                    m_strSelectedProductRef = objProductInfos(0).SelectSingleNode("Name").InnerText
                    strSelectedProductID = objProductInfos(0).SelectSingleNode("ProductID").InnerText

                End If

                'Set flag so that Add to spec does not happen on double click in QUAVOVEX+
                AddToJobFromQUAVOVEXPlus = True
                ' Handlers run synchronously between setting and clearing the shared flag, and
                ' they may set AddToJobCancelled or ChildClauseID before the clause XML is
                ' requested.
                RaiseEvent ClauseAddedFromQUAVOVEXPlus(strReturnClause)
                AddToJobFromQUAVOVEXPlus = False

                ' If Cancel button wasn't clicked when adding to the job
                If Not AddToJobCancelled Then
                    Dim objQUAVOVEXPlusService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                    objQUAVOVEXPlusService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                    AddHandler objQUAVOVEXPlusService.ReturnClauseXMLForManufactuerAndProductIDCompleted, AddressOf Me.ReturnClauseXMLForManufactuerAndProductIDCompleted
                    objQUAVOVEXPlusService.ReturnClauseXMLForManufactuerAndProductIDAsync(strManufacturerID, strSelectedProductID, Nothing)
                End If

            End If


        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub



    ''' <summary>
    ''' Follows the same reference lookup as WB_AddToJobQUAVOVEXPlus but raises no event. A single
    ''' reference requests the clause XML at once; several go through the selection dialog first.
    ''' The completion handler is attached to the same service instance that makes the call.
    ''' </summary>
    Public Sub WB_AddProductToSpec(ByVal strManufacturerID As String, ByVal strProductID As String)
        ChildClauseID = Guid.Empty
        If (Not String.IsNullOrEmpty(strManufacturerID)) AndAlso (Not String.IsNullOrEmpty(strProductID)) Then

            Dim objfrm As New frmSelectProductReference
            Dim objProductReferences As Xml.XmlNode
            Dim objProductInfos As Xml.XmlNodeList

            Try
                'Get clause XML based on available Manufacturer - Product ID combinations
                Dim objService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                objService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                objProductReferences = objService.ReturnProductReferencesForProduct(strProductID)

                objProductInfos = objProductReferences.SelectNodes("//ProductInfo")

                If objProductInfos.Count < 1 Then Exit Sub

                If objProductInfos.Count = 1 Then
                    Dim objProductTitle As Xml.XmlNode = objProductInfos(0)
                    m_strSelectedProductRef = objProductInfos(0).SelectSingleNode("Name").InnerText
                    AddHandler objService.ReturnClauseXMLForManufactuerAndProductIDCompleted, AddressOf Me.ReturnClauseXMLForManufactuerAndProductIDCompleted
                    objService.ReturnClauseXMLForManufactuerAndProductIDAsync(strManufacturerID, objProductInfos(0).SelectSingleNode("ProductID").InnerText)
                    Exit Sub

                End If


                ' Set the products
                objfrm.SetProductReferences(objProductInfos)
                If objfrm.ShowDialog <> DialogResult.OK OrElse String.IsNullOrEmpty(objfrm.GetSelectedFilename) Then Exit Sub


                m_strSelectedProductRef = objfrm.GetSelectedProductReference()
                AddHandler objService.ReturnClauseXMLForManufactuerAndProductIDCompleted, AddressOf Me.ReturnClauseXMLForManufactuerAndProductIDCompleted
                objService.ReturnClauseXMLForManufactuerAndProductIDAsync(strManufacturerID, objfrm.GetSelectedProductID)



            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try

        End If
    End Sub

    Private m_strViewingProductNotation As String = String.Empty
    ''' <summary>
    ''' Called from page script with the notation of the product being viewed.
    ''' CheckProductButtonStatus, IsLastBrowsedAddableToAJob, OpenSpecification and
    ''' OnAddClauseToJobClick read it.
    ''' </summary>
    Public Sub WB_SetCurrentNotation(ByVal notation As String)

        m_strViewingProductNotation = notation

    End Sub

    ''' <summary>
    ''' A reply with no XML is ignored. Otherwise the target is either the last guidance notation
    ''' and entity or, when ChildClauseID is set, the child clause with an empty notation. The
    ''' clause title is looked up synchronously from the reply's folderName attribute, and a failed
    ''' lookup is logged and leaves the title empty.
    ''' </summary>
    Public Sub ReturnClauseXMLForManufactuerAndProductIDCompleted(ByVal sender As Object, ByVal e As QUAVOVEXPlusService.ReturnClauseXMLForManufactuerAndProductIDCompletedEventArgs)
        If e.Result IsNot Nothing Then
            Dim strClauseTitle As String = String.Empty
            Dim strSelectedKeywordNotation As String = String.Empty
            Dim objSelectedEntityID As System.Guid = Guid.Empty
            Dim isFromAddToJob As Boolean = False

            If (ChildClauseID.Equals(Guid.Empty)) Then
                strSelectedKeywordNotation = m_strLastNotation
                objSelectedEntityID = m_objSelectedEntityID
            Else
                isFromAddToJob = True
                strSelectedKeywordNotation = String.Empty
                objSelectedEntityID = ChildClauseID
                ChildClauseID = Guid.Empty
            End If

            Try
                Dim objQUAVOVEXPlusService As New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
                objQUAVOVEXPlusService.Proxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings
                strClauseTitle = objQUAVOVEXPlusService.ReturnClauseTitle(strSelectedKeywordNotation, e.Result.Attributes("folderName").InnerText)
            Catch ex As Exception
                'Error retrieving clause title, so assign a generic one.
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                strClauseTitle = String.Empty
            End Try


            RaiseEvent AddQUAVOVEXPlusProduct(strSelectedKeywordNotation, objSelectedEntityID, e.Result, strClauseTitle, m_strSelectedProductRef, isFromAddToJob)

        End If
    End Sub


    ''' <summary>
    ''' Always fetches again as a forced refresh for a Product entity, so the list view is shown
    ''' even for an Error reply. Passing Guid.Empty keeps the previously selected entity ID.
    ''' </summary>
    Public Sub ShowProducts(ByVal strNotation As String)
        Me.DisplayEntityGuidance(strNotation, DorvaBex.Entity.enumEntityType.Product, Guid.Empty, True, True, m_boolSelectedClauseHasManufacturerClauseItem)
    End Sub

    ''' <summary>
    ''' Focus on the browser is what gives this manager control of the shared ribbon Add to Job
    ''' button.
    ''' </summary>
    Private Sub m_objWebBrowser_GotFocus(sender As Object, e As EventArgs) Handles m_objWebBrowser.GotFocus
        HookUpRibbonCommands()
    End Sub


End Class
