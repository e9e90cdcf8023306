' Hosts the guidance web pages inside a browser control and drives them from the desktop
' application. Navigation methods build a page URL from RootUrl and a notation, and post form data
' that carries a licence token built from the key properties, so those properties must be set
' before any display or search call. Once a page has loaded, the remaining methods talk to it only
' through named script functions on the loaded document, and each returns False or does nothing
' while no document exists. The DocumentCompleted handler attaches the copy context menu to each
' new document, and a navigation error switches the view to a local offline help page.
Imports System.Runtime.InteropServices
Imports ElteNex.UI
Imports System.Web
Imports Newtonsoft.Json
Imports ElteNex.Settings

Partial Public Class QUAVOVEXGuidanceBrowser

#Region "Private"

    ''' <summary>
    ''' Sent as the UserAgent form field in the posted body, not as an HTTP header; ProductName
    ''' likewise travels as the Product field.
    ''' </summary>
    Private Const USER_AGENT As String = "NextGen"
    Private Const ProductName As String = "QUAVOVEX Create"
    ''' <summary>
    ''' Notation remembered by DisplayKeywordGuidance while its navigation is in flight, so that
    ''' EntityGuidanceLoaded can jump to it once the page has finished loading.
    ''' </summary>
    Private m_strKeywordNotation As String


#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets / sets the URL to the guidance root
    ''' </summary>
    ''' <remarks></remarks>
    Public Property RootUrl As String

    ''' <summary>
    ''' Gets / sets the business rules used to determine if the browser is allowing editing
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ReadOnlyMode As Boolean

    ''' <summary>
    ''' Gets / sets the Box machine key of the desktop machine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MachineKey As String

    ''' <summary>
    ''' Gets / sets the Box licence key of the desktop machine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LicenceKey As String

    ''' <summary>
    ''' Gets / sets the Box latest data source of the desktop machine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataSourceID As String

    ''' <summary>
    ''' Gets / sets the Box user account for the current user
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserAccountKey As String

    ''' <summary>
    ''' Gest / sets the Box users service level
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ServiceLevel As Integer

    ''' <summary>
    ''' Gets / sets the Box users content download access level
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AvailableContent As Integer

    ''' <summary>
    ''' determine whether to show validation flags
    ''' </summary>
    Public Property ValidateSuppressedOrHidden As Boolean = False

    Public m_strUserProjectCommentsHTML As String = ""

#End Region

    ''' <summary>
    ''' Creates, initializes a new instance of the QUAVOVEXGuidanceBrowser
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Displays the CAWS index page
    ''' </summary>
    Public Sub DisplayCAWSIndex()

        ' Unlike the other display methods, this navigates without waiting for the current load to
        ' finish and without checking whether the index is already shown; errors are logged and
        ' rethrown so callers still see them.
        Try

            ' The application version is passed as ver; only the token is URL-encoded, the other
            ' values are posted as they stand.
            NavigateToGuidance(RootUrl & "/CAWS.aspx", String.Format("UserAgent={0}&token={1}&Product={2}&ver={3}", USER_AGENT, GetLicenceQSToken, ProductName, Application.ProductVersion.ToString))

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub


    ''' <summary>
    ''' Posts a search to search.aspx with fixed i=0, p=0 and e=True fields, so the query text is
    ''' the only value the caller supplies.
    ''' </summary>
    Public Sub DoSearch(ByVal strSearchText As String)

        Try

            ' If the text to search contains an html tag then trap it here and remove it. While this wont help the user it will stop the exception from the Findmanager page. 
            strSearchText = strSearchText.Replace("<", "").Replace(">", "")

            ' With angle brackets removed, the text is trimmed and URL-encoded so characters such
            ' as & or = cannot split the form body; for example " <b>wall " is sent as q=bwall.
            NavigateToGuidance(RootUrl & "/search.aspx", String.Format("token={0}&i={1}&p={2}&q={3}&e={4}&Product={5}", GetLicenceQSToken, "0", "0", HttpUtility.UrlEncode(strSearchText.Trim), "True", ProductName))

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Encodes the post data as UTF-8 with no byte order mark, since GetBytes emits no preamble;
    ''' the bytes become the request body in NavigateToGuidance.
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()

        Dim encoding As New System.Text.UTF8Encoding()

        Return encoding.GetBytes(str)

    End Function

    ''' <summary>
    ''' Group, sub-group, work-section and entity guidance share one pattern: the page URL carries
    ''' the notation in its query string, while the token goes in the posted body.
    ''' </summary>
    Public Sub DisplayGroupGuidance(ByVal strNotation As String)

        Try

            Dim strUrl As String = RootUrl & "/Group.aspx?parentNotation=" & strNotation
            Dim strPostData As String = String.Format("UserAgent={0}&token={1}&propGuid=1&Product={2}", USER_AGENT, GetLicenceQSToken, ProductName)

            ' Navigation only happens when the previous load has finished and the browser is not
            ' already showing this exact URL, so selecting the same notation again does not reload
            ' the page, and a call made during a load is dropped rather than queued.
            If Me.ReadyState = WebBrowserReadyState.Complete AndAlso Me.Url.AbsoluteUri <> strUrl Then

                NavigateToGuidance(strUrl, strPostData)

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    Public Sub DisplaySubGroupGuidance(ByVal strNotation As String)

        Try

            Dim strUrl As String = RootUrl & "/SubGroup.aspx?parentNotation=" & strNotation
            Dim strPostData As String = String.Format("UserAgent={0}&token={1}&propGuid=1&Product={2}", USER_AGENT, GetLicenceQSToken, ProductName)

            If Me.ReadyState = WebBrowserReadyState.Complete AndAlso Me.Url.AbsoluteUri <> strUrl Then

                NavigateToGuidance(strUrl, strPostData)

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    Public Sub DisplayWorkSectionGuidance(ByVal strNotation As String)

        Try

            Dim strUrl As String = RootUrl & "/WorkSection.aspx?parentNotation=" & strNotation
            Dim strPostData As String = String.Format("UserAgent={0}&token={1}&propGuid=1&Product={2}", USER_AGENT, GetLicenceQSToken, ProductName)

            If Me.ReadyState = WebBrowserReadyState.Complete AndAlso Me.Url.AbsoluteUri <> strUrl Then

                NavigateToGuidance(strUrl, strPostData)

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' bForceRefresh reloads ClauseGuidance.aspx even when the URL already matches; the browser
    ''' must still have finished its previous load.
    ''' </summary>
    Public Sub DisplayEntityGuidance(ByVal strNotation As String, Optional ByVal bForceRefresh As Boolean = False)

        Try

            Dim strUrl As String = RootUrl & "/ClauseGuidance.aspx?parentNotation=" & strNotation
            Dim strPostData As String = String.Format("UserAgent={0}&token={1}&propGuid=1&Product={2}", USER_AGENT, GetLicenceQSToken, ProductName)

            ' Or evaluates both sides, which does no harm here because neither has side effects;
            ' the outer AndAlso still blocks any navigation while a load is in progress.
            If Me.ReadyState = WebBrowserReadyState.Complete AndAlso (Me.Url.AbsoluteUri <> strUrl Or bForceRefresh) Then

                NavigateToGuidance(strUrl, strPostData)

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Shows the clause guidance page for a keyword and scrolls to it through JumpTo. The URL is
    ''' the same one DisplayEntityGuidance uses, but the current page is reused whenever its first
    ''' four notation parts match, and the scroll happens either at once or after the load.
    ''' </summary>
    Public Sub DisplayKeywordGuidance(ByVal strNotation As String)

        Try

            Dim strUrl As String = RootUrl & "/ClauseGuidance.aspx?parentNotation=" & strNotation
            Dim strPostData As String = String.Format("UserAgent={0}&token={1}&propGuid=1&Product={2}", USER_AGENT, GetLicenceQSToken, ProductName)

            If Me.ReadyState = WebBrowserReadyState.Complete Then

                If Not ClauseGuidancePageDisplaying(strNotation) Then

                    m_strKeywordNotation = strNotation

                    ' The handler is one-shot, because EntityGuidanceLoaded removes itself on the
                    ' next DocumentCompleted; it is attached before Navigate so the completion of
                    ' this navigation is caught.
                    AddHandler Me.DocumentCompleted, AddressOf EntityGuidanceLoaded

                    NavigateToGuidance(strUrl, strPostData)

                Else

                    'if the clause guidance page is already loaded just call JumpTo 
                    JumpTo(strNotation)

                End If

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Compares the first four underscore-separated parts of the notation with those of the current
    ''' URL's parentNotation value. For example, A_B_C_D_7 against ?parentNotation=A_B_C_D_2 gives
    ''' True, while a notation with fewer than four parts always gives False. Any error, such as
    ''' having no current URL, is logged and yields False, which makes the caller navigate.
    ''' </summary>
    Private Function ClauseGuidancePageDisplaying(ByVal strNotation As String) As Boolean

        Dim bDisplaying As Boolean = False

        Try

            Dim strNotationParts() As String = strNotation.Split("_"c)
            Dim strBrowserParts() As String = Me.Url.Query.Replace("?parentNotation=", "").Split("_"c)

            If strNotationParts.Length > 3 AndAlso strBrowserParts.Length > 3 Then

                If strNotationParts(0) = strBrowserParts(0) And strNotationParts(1) = strBrowserParts(1) And strNotationParts(2) = strBrowserParts(2) And strNotationParts(3) = strBrowserParts(3) Then

                    bDisplaying = True

                End If

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

        End Try

        Return bDisplaying

    End Function

    ''' <summary>
    ''' Removing the handler first keeps later page loads from jumping to a stale notation; JumpTo
    ''' runs only now, once the script functions on the new page exist, and it adds the title row.
    ''' </summary>
    Private Sub EntityGuidanceLoaded(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)

        RemoveHandler Me.DocumentCompleted, AddressOf EntityGuidanceLoaded

        If Not String.IsNullOrEmpty(m_strKeywordNotation) Then

            'call jump to so that the title row is added
            JumpTo(m_strKeywordNotation)

        End If

    End Sub

    ''' <summary>
    ''' Supplying a post body makes this a POST into the current frame, and the header declares that
    ''' body as form-urlencoded, matching the key=value&amp;key=value strings the callers build.
    ''' Errors are logged and rethrown.
    ''' </summary>
    Private Sub NavigateToGuidance(ByVal strURL As String, ByVal strPostData As String)

        Try

            'remove the missing headers text - only add a new line
            Dim strHeaders As String = "Content-Type: application/x-www-form-urlencoded" & System.Environment.NewLine

            Me.Navigate(strURL, "_self", StrToByteArray(strPostData), strHeaders)

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Adds a practice comment under a classification and, when bJumpTo is set, has the page scroll
    ''' to it. Returns the script's own result, or False when no document is loaded.
    ''' </summary>
    Public Function AppendUserPracticeCommentHTML(ByVal strClassificationID As String, ByVal strHTML As String, ByVal bJumpTo As Boolean, ByVal strNewCommentID As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            'Escape any . characters in the ID
            Dim strEscapedClassificationId = EscapeID(strClassificationID)

            ' Only the classification ID is escaped, so 1.2.3 is sent as 1\.2\.3, while the HTML
            ' and the new comment ID are passed unchanged.
            Return objDocument.InvokeScript("AppendUserPracticeCommentHTML", New Object() {strEscapedClassificationId, strHTML, bJumpTo, strNewCommentID})

        Else

            Return False

        End If

    End Function


    ''' <summary>
    ''' Project-comment twin of AppendUserPracticeCommentHTML, calling the matching script function
    ''' with the same argument order and the same escaping.
    ''' </summary>
    Public Function AppendUserProjectCommentHTML(ByVal strClassificationID As String, ByVal strHTML As String, ByVal bJumpTo As Boolean, ByVal strNewCommentID As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            'Escape any . characters in the ID
            Dim strEscapedClassificationId = EscapeID(strClassificationID)

            Return objDocument.InvokeScript("AppendUserProjectCommentHTML", New Object() {strEscapedClassificationId, strHTML, bJumpTo, strNewCommentID})

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' The ID is passed to the script unescaped, unlike the classification IDs in the Append
    ''' methods.
    ''' </summary>
    Public Function UpdateUserPracticeCommentHTML(ByVal strID As String, ByVal strHTML As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("UpdateUserPracticeCommentHTML", New String() {strID, strHTML})

        Else

            Return False

        End If

    End Function

    Public Function UpdateUserProjectCommentHTML(ByVal strID As String, ByVal strHTML As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("UpdateUserProjectCommentHTML", New String() {strID, strHTML})

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' The script function name ends in HTML although this method's name does not, and both names
    ''' must stay in step with the page.
    ''' </summary>
    Public Function DeleteUserPracticeComment(ByVal strID As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("DeleteUserPracticeCommentHTML", New String() {strID})

        Else

            Return False

        End If

    End Function

    Public Function DeleteUserProjectComment(ByVal strID As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("DeleteUserProjectCommentHTML", New String() {strID})

        Else

            Return False

        End If

    End Function

    Public Function SetUserProjectCommentTitle(ByVal strTitle As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("SetUserProjectCommentTitle", New Object() {strTitle})

        Else

            Return False

        End If

    End Function


    Public Function SetUserPracticeCommentTitle(ByVal strTitle As String) As Object

        Dim objDocument = Me.Document
        If objDocument IsNot Nothing Then

            Return objDocument.InvokeScript("SetUserPracticeCommentTitle", New Object() {strTitle})

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Calls two script toggles in turn and returns True once both have been invoked, whatever the
    ''' scripts return; False means no document was loaded.
    ''' </summary>
    Public Function RenderQUAVOVEXPlusContent(isJobOpen As Boolean, hasQUAVOVEXPlusProducts As Boolean) As Object
        Dim objDocument = Me.Document

        If objDocument IsNot Nothing Then

            Call objDocument.InvokeScript("ToggleAddManufacturer", New Object() {isJobOpen})
            Call objDocument.InvokeScript("ToggleShowQUAVOVEXPlusProds", New Object() {hasQUAVOVEXPlusProducts})

            Return True
        End If

        Return False
    End Function

    Public Function RenderAddToJobContent(isJobOpen As Boolean) As Object
        Dim objDocument = Me.Document

        If objDocument IsNot Nothing Then

            Call objDocument.InvokeScript("ToggleAddToJob", New Object() {isJobOpen})

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The validate flag is shown first (unless ValidateSuppressedOrHidden blocks it), then the
    ''' page scrolls to the element and records the notation that GetNotation later reads back. With
    ''' no document nothing happens.
    ''' </summary>
    Public Sub JumpTo(ByVal strID As String)

        Dim objDocument = Me.Document

        If objDocument IsNot Nothing Then

            ToggleValidateFlagByNotation(strID, True)

            objDocument.InvokeScript("JumpTo", New String() {strID})
            objDocument.InvokeScript("SetNotation", New String() {strID})

        End If

    End Sub

    ''' <summary>
    ''' Returns the notation last recorded on the page, or an empty string when no document is
    ''' loaded.
    ''' </summary>
    Public Function GetNotation() As String

        Dim objDocument = Me.Document

        If objDocument IsNot Nothing Then

            Return CStr(objDocument.InvokeScript("GetNotation"))

        Else

            Return ""

        End If

    End Function

    ''' <summary>
    ''' With showUI set to True, ExecCommand opens the print dialog for the loaded page instead of
    ''' printing at once.
    ''' </summary>
    Public Sub Print()

        Dim objDocument = Me.Document

        If objDocument IsNot Nothing Then

            objDocument.ExecCommand("print", True, "")

        End If

    End Sub

    ''' <summary>
    ''' Builds the token sent with every guidance request from the licence, account, service level
    ''' and content properties plus the two silent login strings. It is URL-encoded because it sits
    ''' inside a form body, where characters such as +, / or = would otherwise be read as spaces or
    ''' separators.
    ''' </summary>
    Private Function GetLicenceQSToken() As String
        Return HttpUtility.UrlEncode(NorleZo.LicensingManager.GetObfuscatedWebSiteToken(MachineKey, LicenceKey, DataSourceID, UserAccountKey, ServiceLevel, SilentLoginBReg, SilentLoginCIS, CStr(AvailableContent)))
    End Function

    ''' <summary>
    ''' Read from SilentLoginSettings on every access, so each token is built from the current
    ''' settings.
    ''' </summary>
    Public ReadOnly Property SilentLoginBReg As String
        Get
            Return SilentLoginSettings.GetEncryptBRegString
        End Get
    End Property

    Public ReadOnly Property SilentLoginCIS As String
        Get
            Return SilentLoginSettings.GetEncryptCISString
        End Get
    End Property

    ''' <summary>
    ''' Puts a backslash before each dot, so a.b becomes a\.b; the Append methods send
    ''' classification IDs to the page in this form.
    ''' </summary>
    Private Function EscapeID(ByVal strID As String) As String

        Return strID.Replace(".", "\.")

    End Function

    ''' <summary>
    ''' Each loaded document needs its own ContextMenuShowing subscription. Removing before adding
    ''' leaves exactly one attachment even when DocumentCompleted fires several times for one page,
    ''' and any error, including having no document, is only logged.
    ''' </summary>
    Private Sub QUAVOVEXGuidanceBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles Me.DocumentCompleted

        Try

            'Ensure event removed before adding it incase was already set (E.g. Multiple DocumentCompleted events)
            RemoveHandler Me.Document.ContextMenuShowing, AddressOf QUAVOVEXGuidanceBrowser_ContextMenuShowing
            AddHandler Me.Document.ContextMenuShowing, AddressOf QUAVOVEXGuidanceBrowser_ContextMenuShowing

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The custom menu opens at the mouse position converted to screen coordinates, and only while
    ''' CanCopy is True.
    ''' </summary>
    Protected Sub QUAVOVEXGuidanceBrowser_ContextMenuShowing(sender As Object, e As HtmlElementEventArgs)

        Try

            If CanCopy Then

                mstMain.Show(PointToScreen(e.ClientMousePosition))

            End If

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' CanCopy is checked again at click time rather than relying on the check made when the menu
    ''' opened.
    ''' </summary>
    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click

        If CanCopy Then

            DoCopy()

        End If

    End Sub

    ''' <summary>
    ''' Every hide request passes, but a show request is skipped while ValidateSuppressedOrHidden is
    ''' set: bShow True with suppression True is the only combination blocked. Flags can therefore
    ''' still be hidden while suppressed.
    ''' </summary>
    Public Sub ToggleValidateFlagByNotation(ByVal strNotation As String, ByVal bShow As Boolean)
        If (bShow And ValidateSuppressedOrHidden) = False Then
            Dim documentObject = Document
            If documentObject IsNot Nothing Then
                documentObject.InvokeScript("ToggleValidateFlagByNotation", New Object() {strNotation, bShow})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same show and hide rule as ToggleValidateFlagByNotation; the Guid reaches the script in its
    ''' string form.
    ''' </summary>
    Public Sub ToggleValidateFlagByGUID(ByVal objGUID As Guid, ByVal bShow As Boolean)
        If (bShow And ValidateSuppressedOrHidden) = False Then
            Dim objDocument = Document
            If objDocument IsNot Nothing Then
                objDocument.InvokeScript("ToggleValidateFlagByGUID", New Object() {objGUID.ToString, bShow})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Show validate flags based on calculation of pending updates
    ''' </summary>
    Public Sub ShowValidateFlags(pendingUpdatesBySourceId As Dictionary(Of Guid, IEnumerable(Of Guid)))
        If ValidateSuppressedOrHidden = True Then Return
        ' An empty dictionary means nothing is pending, so no script call is made and any flags
        ' already shown stay as they are.
        If Not pendingUpdatesBySourceId.Any Then Return
        ' The dictionary becomes a JSON object keyed by source Guid strings, each holding an array
        ' of pending Guid strings; the null-conditional call skips the script when no document is
        ' loaded.
        Dim json As String = JsonConvert.SerializeObject(pendingUpdatesBySourceId)
        Document?.InvokeScript("ShowValidateFlags", New Object() {json})
    End Sub

    ''' <summary>
    ''' Hide validate flags
    ''' </summary>
    Public Sub HideAllValidateFlags()
        Dim objDocument = Document
        If objDocument IsNot Nothing Then
            objDocument.InvokeScript("HideAllValidateFlags")
        End If
    End Sub

    Private Sub QUAVOVEXGuidanceBrowser_NavigateError(ByVal sender As Object, ByVal e As WebBrowserNavigateErrorEventArgs) Handles MyBase.NavigateError

        Dim strError As String = My.Resources.no_connection
        Dim strHelpFile As String = System.IO.Path.Combine(GeneralSettings.InstallLocation, "Resources")

        strHelpFile = System.IO.Path.Combine(strHelpFile, "Offlinehelp.chm")

        Try

            Navigate(String.Format("mk:@MSITStore:{0}::/welcome.htm", strHelpFile))

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorSeverity, ex.Message)

        End Try

    End Sub

End Class
