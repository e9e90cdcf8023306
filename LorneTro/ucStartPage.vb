' Hosts an HTML start page in a WebBrowser control and connects it to the application. The page
' comes from a resource with its placeholders filled in. The control registers itself as the
' page's scripting object, so buttons in the page call the public WB_ methods, which raise this
' control's events for the host. Each list on the page is built as a small XML document, run
' through the XSLT held in m_xDocXsl and injected by element id. Clicks are ignored until
' LoginComplete or LogOutComplete sets m_bLoginComplete. Page updates only happen once the browser
' reports ReadyState Complete. m_storyCount carries the filtered news count from
' GetNumberofStories to WriteStoryCount.
Imports NorleZo
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports ElteNex
Imports ElteNex.UI
Imports QuataLix
Imports System.Xml.Xsl
Imports QuadaTix

''' <summary>
''' ComVisible(True) is required because the instance is assigned to WebBrowser.ObjectForScripting,
''' which only accepts COM-visible objects.
''' </summary>
<ComVisible(True), PermissionSet(SecurityAction.Demand, Name:="FullTrust")> Public Class ucStartPage

    ''' <summary>
    ''' These events are raised by the WB_ handlers, and only after m_bLoginComplete is True.
    ''' </summary>
    Public Event NewDocument()
    Public Event NewDocumentViaWizard()
    Public Event OpenDocument()
    ''' <summary>
    ''' strFileName is the path attribute of the clicked recent-document element, and the file has
    ''' already been found to exist.
    ''' </summary>
    Public Event OpenRecentDocument(ByVal strFileName As String)
    Public Event NavigateToNewsItem(ByVal objUri As Uri)
    ''' <summary>
    ''' Parsed once in InitialiseStartPage and reused by every RenderXmlToHtml call, which compiles
    ''' it afresh each time.
    ''' </summary>
    Dim m_xDocXsl As XDocument

    ''' <summary>
    ''' Guards every WB_ click handler. LoginComplete sets it once the page is ready, and
    ''' LogOutComplete sets it unconditionally.
    ''' </summary>
    Dim m_bLoginComplete As Boolean = False

    ''' <summary>
    ''' Set only by RefreshLicenceInfo when it is given a licence. While Nothing, DocumentCompleted
    ''' shows the read-only licence placeholders.
    ''' </summary>
    Dim m_objLicensingInfo As LicenceInfo

#Region "settings that this page reacts to"

    Public ReadOnly Property HideOnDocOpen As Boolean
        Get
            Return Settings.BasicSettings.HideStartPageOnDocOpen
        End Get
    End Property

    Public ReadOnly Property ShowOnDocClose As Boolean
        Get
            Return Settings.BasicSettings.ShowStartPageOnDocClose
        End Get
    End Property

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so that wbStartPage exists before InitialiseStartPage
    ''' assigns its DocumentStream.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.InitialiseStartPage()

    End Sub

    Public Sub InitialiseStartPage()

        Dim strStartPage As String = My.Resources.StartPage

        ' Backslashes become forward slashes so the Windows resource path can be used as a URL
        ' path inside the HTML.
        strStartPage = strStartPage.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath.Replace("\", "/"))

        strStartPage = strStartPage.Replace("#HelpWebsiteUrl#", Settings.OnlineResourceSettings.HelpURL)

        strStartPage = strStartPage.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
        strStartPage = strStartPage.Replace("#JQUERY_ELLIPSE#", GeneralUtils.JavaScriptResources.JQueryEllipse)

        ' Encoded with the system default code page. The resulting stream is what the browser
        ' loads, asynchronously, raising DocumentCompleted when done.
        Dim streamStartPage As New MemoryStream(System.Text.Encoding.Default.GetBytes(strStartPage))

        wbStartPage.DocumentStream = streamStartPage

        'set this classes instance of startpage as the one to access when a page is loaded
        wbStartPage.ObjectForScripting = Me

        ' Parsed before the constructor returns, so it is in place before DocumentCompleted first
        ' triggers a render.
        m_xDocXsl = XDocument.Parse(My.Resources.StartPageXmlToHtml)

    End Sub


    ''' <summary>
    ''' Public so page script can reach it through ObjectForScripting. It returns True in every
    ''' case.
    ''' </summary>
    Public Function IsEmbedded() As Boolean
        Return True
    End Function

    Private Sub wbStartPage_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbStartPage.DocumentCompleted
        ' DocumentCompleted can fire more than once during a load, so the work is done only when
        ' the whole document reports Complete.
        If wbStartPage.ReadyState = WebBrowserReadyState.Complete Then

            ' Set News in RSS feed
            RefreshRSSFeed()
            ' Set links in list
            RefreshRecentDocsList()

            ' With no licence seen yet, the page gets the read-only defaults. After a login the
            ' stored licence stays set, so a reload keeps whatever LoginComplete wrote.
            If m_objLicensingInfo Is Nothing Then

                ' Set licence information

                RefreshLicenceInfo()

                ' Prevent New Open clik
                RefreshNewOpenDocsList(True)

            End If

        End If


    End Sub

#Region "Events raised via the webpage"

    ''' <summary>
    ''' Called from page script. A click before login or logout has completed does nothing.
    ''' </summary>
    Public Sub WB_btnCreateNewJobBlank_Click()

        If m_bLoginComplete = False Then
            Exit Sub
        End If

        RaiseEvent NewDocument()

    End Sub

    Public Sub WB_btnCreateNewJobWizard_Click()

        If m_bLoginComplete = False Then
            Exit Sub
        End If

        RaiseEvent NewDocumentViaWizard()

    End Sub

    Public Sub WB_btnOpenExistingJob_Click()

        If m_bLoginComplete = False Then
            Return
        End If

        RaiseEvent OpenDocument()

    End Sub

    ''' <summary>
    ''' strID is the generated id of an mruItem rendered by RefreshRecentDocsList. The file path is
    ''' read back from that element's path attribute.
    ''' </summary>
    Public Sub WB_btnOpenRecentDoc_Click(ByVal strID As String)

        If m_bLoginComplete = False Then
            Exit Sub
        End If

        If strID Is Nothing Then
            Exit Sub
        End If

        Dim objDocument As HtmlDocument = wbStartPage.Document

        Dim objElem As HtmlElement = objDocument.GetElementById(strID)

        If objElem Is Nothing OrElse objElem.DomElement Is Nothing Then
            Exit Sub
        End If

        Dim strFileName = objElem.GetAttribute("path")

        ' A missing file offers the normal open dialog instead of raising OpenRecentDocument.
        If IO.File.Exists(strFileName) = False Then
            Dim strMessage As String = "The file may no longer exist or is currently unavailable." & Environment.NewLine & Environment.NewLine & "(" & strFileName & ")" & Environment.NewLine & Environment.NewLine & "Would you like to locate the file?"
            Dim eResult As DialogResult = MessageBox.Show(strMessage, "Unable to open specification", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If eResult = Windows.Forms.DialogResult.Yes Then
                RaiseEvent OpenDocument()
            End If
            ' Update the top ten count
            Settings.MRULists.RemoveRecentDocument(strFileName)

            ' Remove the link from the list
            RefreshRecentDocsList()

            Return

        End If

        RaiseEvent OpenRecentDocument(strFileName)

    End Sub

    ''' <summary>
    ''' Resolves the clicked element's path attribute to a Uri and passes it to the host. Page-side
    ''' ids, not this code, decide which elements reach here.
    ''' </summary>
    Public Sub WB_btnContentItem_Click(ByVal strID As String)

        If m_bLoginComplete = False Then
            Exit Sub
        End If

        If strID Is Nothing Then
            Exit Sub
        End If

        Dim objDocument As HtmlDocument = wbStartPage.Document

        Dim objElem As HtmlElement = objDocument.GetElementById(strID)

        If objElem Is Nothing OrElse objElem.DomElement Is Nothing Then
            Exit Sub
        End If

        Dim objUri As Uri

        ' The Uri constructor throws if the path is not a well-formed absolute URI, and this
        ' handler does not catch that.
        objUri = New Uri(objElem.GetAttribute("path"))

        ' If it is the admin elements on the start page?
        If strID.EndsWith("Link") Then
            StatLogger.Log("StartPage", "Button", strID, False)
        End If

        RaiseEvent NavigateToNewsItem(objUri)

    End Sub
#End Region

    ''' <summary>
    ''' Polls ReadyState with no delay between passes. iWaitTime goes 1, 2, and so on until 11, when
    ''' the loop stops. If the page never reports Complete in those passes, nothing is updated and
    ''' m_bLoginComplete stays False.
    ''' </summary>
    Public Sub LoginComplete(objLicenceInfo As LicenceInfo)

        Dim iWaitTime As Integer = 0

        Do

            iWaitTime += 1

            ' The loop condition also tests Complete, so this block runs at most once per call.
            If wbStartPage.ReadyState = WebBrowserReadyState.Complete Then

                ' Tell the world
                m_bLoginComplete = True

                ' Load New Open Docs for licence type
                RefreshNewOpenDocsList(objLicenceInfo.ReadOnlyMode)

                ' Storing the licence here also stops later DocumentCompleted calls from reverting
                ' to the read-only display.
                RefreshLicenceInfo(objLicenceInfo)

                'Also refresh Technical Content News? Need to wait for start page to load

                RefreshTechnicalContentFeed(ServiceLevelUtil.GetLicenceLibraryForNewFeed(CType(objLicenceInfo.TechnicalContent, ContentTrans.nTechContent)))

                ' Passing the licence lets UpdateLicenceLinks append an authentication token when
                ' the licence is not read-only.
                UpdateLicenceLinks(objLicenceInfo)

            End If

        Loop Until wbStartPage.ReadyState = WebBrowserReadyState.Complete OrElse iWaitTime > 10

    End Sub

    ''' <summary>
    ''' Puts the page back into its read-only state without clearing m_objLicensingInfo.
    ''' </summary>
    Public Sub LogOutComplete()

        ' As at login, the page is filled in only once it has loaded.
        If wbStartPage.ReadyState = WebBrowserReadyState.Complete Then

            RefreshNewOpenDocsList(True)

            RefreshLicenceInfo()

            RefreshTechnicalContentFeed()

            UpdateLicenceLinks()

        End If

        ' Set even when the page was not ready, so clicks are accepted after logout.
        m_bLoginComplete = True

    End Sub

    ''' <summary>
    ''' Writes the licence admin URL into the licenceArea element's path attribute. The token is
    ''' added only for a licence that is not read-only. If fetching it fails, the error is logged
    ''' and the URL is kept without a token.
    ''' </summary>
    Private Sub UpdateLicenceLinks(Optional objLicenceInfo As LicenceInfo = Nothing)

        Dim objDocument As HtmlDocument = wbStartPage.Document

        Dim objElem As HtmlElement = objDocument.GetElementById("licenceArea")

        If objElem IsNot Nothing Then
            If objElem.DomElement IsNot Nothing Then
                Dim strPath As New StringBuilder(Settings.OnlineResourceSettings.LicenseAdminUtilityURL)

                If objLicenceInfo IsNot Nothing AndAlso objLicenceInfo.ReadOnlyMode = False Then
                    ' Append token for authentication
                    Try
                        ' EscapeDataString percent-encodes the token so characters such as + or /
                        ' survive in the query string.
                        Dim obfuscatedToken = Uri.EscapeDataString(LicensingManager.GetObfuscatedWebSiteToken(objLicenceInfo))
                        strPath.AppendFormat("&Token={0}", obfuscatedToken)
                    Catch ex As Exception
                        ' Just log the exception and don't pass the token
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                    End Try
                End If
                objElem.SetAttribute("path", strPath.ToString)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the create/wizard/open items. With bReadOnlyMode False the order is create, wizard,
    ''' open. With True it is open, then the two create items, both with id blankNewOpen.
    ''' </summary>
    Private Sub RefreshNewOpenDocsList(ByVal bReadOnlyMode As Boolean)

        Dim xDocNewOpenXml As XDocument = XDocument.Parse("<docs/>")

        Dim xElemDoc As XElement

        Dim strIDCreateBlank As String = "create"
        Dim strIDCreateWizard As String = "wizard"
        Dim strNOBlankID As String = "blankNewOpen"
        If bReadOnlyMode Then
            strIDCreateBlank = strNOBlankID
            strIDCreateWizard = strNOBlankID
        End If

        xElemDoc = <docItem id=<%= strIDCreateBlank %>
                       class=<%= "" %>
                       action=<%= "btnCreateNewJobBlank_Click()" %>
                       heading=<%= "Create a new job" %>
                       tooltip=<%= "Create a new job." %>
                       desc=<%= "Create a new job from scratch" %>></docItem>

        xDocNewOpenXml.Root.Add(xElemDoc)

        xElemDoc = <docItem id=<%= strIDCreateWizard %>
                       action=<%= "btnCreateNewJobWizard_Click()" %>
                       heading=<%= "Create from the wizard" %>
                       tooltip=<%= "Create a new job from the wizard." %>
                       desc=<%= "Create a new job step by step" %>></docItem>

        xDocNewOpenXml.Root.Add(xElemDoc)

        xElemDoc = <docItem id=<%= "open" %>
                       action=<%= "btnOpenExistingJob_Click()" %>
                       heading=<%= "Open a job" %>
                       tooltip=<%= "Open a job on your computer or network." %>
                       desc=<%= "Open an existing job stored on your computer or network" %>></docItem>
        If bReadOnlyMode Then
            xDocNewOpenXml.Root.AddFirst(xElemDoc)
        Else
            xDocNewOpenXml.Root.Add(xElemDoc)
        End If

        ' Rendered into the newOpenDocs element. Items whose id is blankNewOpen keep their action
        ' attributes in the XML.
        RenderXmlToHtml(xDocNewOpenXml, "newOpenDocs")
    End Sub

    ''' <summary>
    ''' Rebuilds the recent-documents list from the MRU settings in their stored order. Every item
    ''' gets a new Guid id on each refresh, so ids from an earlier render no longer resolve.
    ''' </summary>
    Public Sub RefreshRecentDocsList()

        Dim xDocHistoryXml As XDocument = XDocument.Parse("<mru/>")

        Dim xElemDoc As XElement

        For Each mruitem In Settings.MRULists.ObservableMRUDocuments

            ' Create and add document node to history tree
            Dim strDate As String = "Date unknown"
            If mruitem.Exists Then
                ' Example: a write time of 14:05 gives "2:05pm" followed by the long date. The
                ' AM/PM designator comes from the current culture before lowercasing.
                strDate = mruitem.LastWriteTime.ToString("h:mmtt").ToLower & ", " & mruitem.LastWriteTime.ToString("d MMMM yyyy")
            End If

            ' Removes every case-sensitive occurrence of ".spex", so "Plan.spex" becomes "Plan".
            Dim strTitle As String = mruitem.Name.Replace(".spex", "")

            xElemDoc = <mruItem id=<%= Guid.NewGuid.ToString %>
                           date=<%= strDate %>
                           path=<%= mruitem.FullName %>
                           title=<%= strTitle %>></mruItem>

            xDocHistoryXml.Root.Add(xElemDoc)

        Next

        RenderXmlToHtml(xDocHistoryXml, "recentDocs")

    End Sub

    ''' <summary>
    ''' An empty library string means only "General" stories are counted.
    ''' </summary>
    Public Sub RefreshRSSFeed()

        RefreshTechnicalContentFeed()

    End Sub

    ''' <summary>
    ''' Loads the feed synchronously from the configured URL. It counts the stories before rendering
    ''' because RenderXmlToHtml writes m_storyCount to the page. Any load, parse or render failure
    ''' is logged and the page is left unchanged.
    ''' </summary>
    Public Sub RefreshTechnicalContentFeed(Optional ByVal strLicenceLibrary As String = "")

        'Get items from XML feed
        Try

            Dim xDocXML = XDocument.Load(Settings.OnlineResourceSettings.RSSFeedUrl)

            GetNumberofStories(xDocXML, strLicenceLibrary)

            RenderXmlToHtml(xDocXML, "technicalContent", strLicenceLibrary)

        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any comma-separated entry of strUserLibraries occurs as a case-insensitive
    ''' substring of the category. For "Landscape,General" and the category "general news", the
    ''' second entry matches. Entries are not trimmed. An empty entry, as from "A,,B", matches any
    ''' category because IndexOf of an empty string returns 0.
    ''' </summary>
    Private Function ShowNews(ByVal strUserLibraries As String, ByVal strLibrariesNewsAppliesTo As String) As Boolean

        If String.IsNullOrEmpty(strUserLibraries) Then
            Return False
        End If

        ' The exact category "softwareSupport" is never shown, whatever the user's libraries are.
        If strLibrariesNewsAppliesTo.Equals("softwareSupport") Then
            Return False
        End If

        'If there is more than one item in the libraries field, split it with a comma delimiter
        If strUserLibraries.Contains(",") = False Then


            If strLibrariesNewsAppliesTo.IndexOf(strUserLibraries, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                Return True
            End If

        Else
            Dim strLibraries As String() = strUserLibraries.Split(",".ToCharArray)

            For Each strLibrary In strLibraries
                If strLibrariesNewsAppliesTo.IndexOf(strLibrary, StringComparison.InvariantCultureIgnoreCase) <> -1 Then
                    Return True
                End If
            Next
        End If

        Return False

    End Function

    ''' <summary>
    ''' Example: "Landscape" becomes "Landscape,General", and empty becomes "General". The count
    ''' then includes each feed item whose first category passes ShowNews.
    ''' </summary>
    Private Sub GetNumberofStories(ByVal xDocXml As System.Xml.Linq.XDocument, ByVal strLicenceLibrary As String)

        Try
            If Not String.IsNullOrEmpty(strLicenceLibrary) Then
                strLicenceLibrary = String.Format("{0},General", strLicenceLibrary)
            Else
                strLicenceLibrary = "General"
            End If

            ' An item with no category element makes FirstOrDefault return Nothing, and reading
            ' its Value throws. Any exception here sets the whole count to 0.
            m_storyCount = xDocXml.Descendants(XName.Get("item", "")).
                Where(Function(n) ShowNews(strLicenceLibrary, n.Descendants(XName.Get("category", "")).FirstOrDefault.Value)).
                Select(Function(n) 1).
                Count
        Catch ex As Exception
            m_storyCount = 0
        End Try


    End Sub

    ''' <summary>
    ''' Starts from the read-only defaults and replaces them only for a licence that is not
    ''' read-only. It then writes five page elements by id, skipping any that are absent. Passing
    ''' Nothing leaves m_objLicensingInfo as it was.
    ''' </summary>
    Private Sub RefreshLicenceInfo(Optional objLicenceInfo As LicenceInfo = Nothing)

        Dim objDocument As HtmlDocument = wbStartPage.Document

        Dim objElem As HtmlElement
        Dim strLibraries As String = "Read only mode"
        Dim strLibrariesForStatusBar As String = "0 libraries"
        Dim strSeats As String = "0 seats"
        Dim strInUse As String = "0 in use"
        Dim iSeats As Integer = 0
        Dim iInUse As Integer = 0
        Dim strExpiryDate As String = "-"
        Dim sbLibraryInfo As New Text.StringBuilder
        Dim objLibraries As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection = Nothing

        If objLicenceInfo Is Nothing = False Then

            m_objLicensingInfo = objLicenceInfo

            If objLicenceInfo.ReadOnlyMode = False Then
                Dim iCounter As Integer = 0

                strLibraries = ServiceLevelUtil.GetLicenceLibrary(CType(objLicenceInfo.TechnicalContent, ContentTrans.nTechContent), iCounter)

                ' An iCounter of 1 gives "library". Any other value, including 0, gives
                ' "libraries".
                If iCounter = 1 Then
                    strLibraries &= " library"
                Else
                    strLibraries &= " libraries"
                End If

                ' Set libraries and info
                objLibraries = LicensingManager.GetLibrariesForLicence(m_objLicensingInfo)

                ' On failure the seats, in-use and status-bar texts keep their zero defaults, but
                ' the library name and expiry date are still shown.
                If objLibraries.Result.Success Then

                    ' Get subscribed libraries count
                    Dim iNumLibraries As Integer = 0
                    Dim iiNumSeats As Integer = 0
                    Dim iNumSeatsInUse As Integer = 0

                    Dim lstSortedLibraryInfo As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo) = objLibraries.Libraries.ToList

                    ' The comparer's order decides the order of the tooltip lines.
                    lstSortedLibraryInfo.Sort(New frmSelectLibraries.LibraryInfoComparer)

                    For Each [lib] As QUAVOVEXSpecLicensingWebService.LibraryInfo In lstSortedLibraryInfo
                        ' Only owned libraries count. Types outside the four cases below add to
                        ' the totals but get no tooltip line. Example: Architecture with 5 seats
                        ' and 2 taken plus Landscape with 1 and 1 gives "2 libraries", "6 seats"
                        ' and "3 in use".
                        If [lib].HasLibrary = True Then
                            iNumLibraries += 1

                            iiNumSeats += [lib].NumSeatsTotal
                            iNumSeatsInUse += [lib].NumSeatsTaken

                            Select Case [lib].Name
                                Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateArchitectureFull
                                    sbLibraryInfo.AppendLine(String.Format("Architecture, {0} seat{1}, {2} in use", [lib].NumSeatsTotal, If([lib].NumSeatsTotal = 1, "", "s"), [lib].NumSeatsTaken))
                                Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateLandscape
                                    sbLibraryInfo.AppendLine(String.Format("Landscape, {0} seat{1}, {2} in use", [lib].NumSeatsTotal, If([lib].NumSeatsTotal = 1, "", "s"), [lib].NumSeatsTaken))
                                Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateServices
                                    sbLibraryInfo.AppendLine(String.Format("Services, {0} seat{1}, {2} in use", [lib].NumSeatsTotal, If([lib].NumSeatsTotal = 1, "", "s"), [lib].NumSeatsTaken))
                                Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateStructure
                                    sbLibraryInfo.AppendLine(String.Format("Structure, {0} seat{1}, {2} in use", [lib].NumSeatsTotal, If([lib].NumSeatsTotal = 1, "", "s"), [lib].NumSeatsTaken))
                            End Select
                        End If
                    Next

                    ' Set libraries
                    objElem = objDocument.GetElementById("licenceLibrariesInfo")
                    If Not objElem Is Nothing Then
                        If Not objElem.DomElement Is Nothing Then
                            ' The title attribute becomes the tooltip, one AppendLine entry per
                            ' library.
                            objElem.SetAttribute("title", sbLibraryInfo.ToString)
                        End If
                    End If

                    ' Set libraries
                    If iNumLibraries = 1 Then
                        strLibrariesForStatusBar = "1 library"
                    Else
                        strLibrariesForStatusBar = String.Format("{0} libraries", iNumLibraries)
                    End If

                    ' Set seats

                    strSeats = "1 seat"
                    ' Only exactly 1 takes the singular, so 0 gives "0 seats".
                    If Not iiNumSeats = 1 Then
                        strSeats = String.Format("{0} seats", iiNumSeats)
                    End If
                    strInUse = "1 in use"
                    If Not iNumSeatsInUse = 1 Then
                        strInUse = String.Format("{0} in use", iNumSeatsInUse)
                    End If
                Else
                    ' Just show 0 for seats and in use
                End If

                ' Expiry date
                strExpiryDate = objLicenceInfo.ExpiryDate.ToString("dd/MM/yyyy")

            End If

        End If

        ' Set the values
        objElem = objDocument.GetElementById("licenceLibraries")
        If Not objElem Is Nothing Then
            If Not objElem.DomElement Is Nothing Then
                objElem.InnerHtml = strLibraries
            End If
        End If

        objElem = objDocument.GetElementById("licenceLibrariesStatusBar")
        If Not objElem Is Nothing Then
            If Not objElem.DomElement Is Nothing Then
                objElem.InnerHtml = strLibrariesForStatusBar
            End If
        End If

        objElem = objDocument.GetElementById("licenceSeats")
        If Not objElem Is Nothing Then
            If Not objElem.DomElement Is Nothing Then
                objElem.InnerHtml = strSeats
            End If
        End If

        objElem = objDocument.GetElementById("licenceInUse")
        If Not objElem Is Nothing Then
            If Not objElem.DomElement Is Nothing Then
                objElem.InnerHtml = strInUse
            End If
        End If

        objElem = objDocument.GetElementById("licenceExpiresDate")
        If Not objElem Is Nothing Then
            If Not objElem.DomElement Is Nothing Then
                objElem.InnerHtml = strExpiryDate
            End If
        End If

    End Sub


    ''' <summary>
    ''' Compiles m_xDocXsl, transforms xDocXml with it and replaces the inner HTML of the element
    ''' whose id is strHtmlElemId. Any failure is logged and leaves that element as it was.
    ''' </summary>
    Private Sub RenderXmlToHtml(ByVal xDocXml As XDocument, ByVal strHtmlElemId As String, Optional strLicenceLibrary As String = "")

        Try

            'Create XML to XSL transformation by compiling the XSL into a memory stream
            Dim objTransform As New XslCompiledTransform
            Dim xslSettings As New XsltSettings
            ' Allows script blocks inside the stylesheet to run during the transform.
            xslSettings.EnableScript = True

            Using xslStream As New MemoryStream(System.Text.Encoding.Default.GetBytes(m_xDocXsl.ToString))
                Using xslReader As XmlReader = XmlReader.Create(xslStream)
                    objTransform.Load(xslReader, xslSettings, Nothing)
                End Using
            End Using

            Dim strHtml As New StringBuilder

            Dim writerSettings As New XmlWriterSettings
            ' Fragment conformance permits output with several top-level elements, as a list of
            ' items produces.
            writerSettings.ConformanceLevel = ConformanceLevel.Fragment

            'Transform the XSLT to the new stream
            Using htmlWriter As XmlWriter = XmlWriter.Create(strHtml, writerSettings)
                'We need to pass a 'news' param to the xslt so we know what to keep
                Dim params As New XsltArgumentList
                ' The target id is always passed as newsType. licenceLevels is filled only for the
                ' technical content feed and is empty for other lists.
                If strHtmlElemId = "technicalContent" Then
                    params.AddParam("newsType", "", strHtmlElemId)
                    params.AddParam("licenceLevels", "", strLicenceLibrary)

                Else
                    params.AddParam("newsType", "", strHtmlElemId)
                    params.AddParam("licenceLevels", "", "")
                End If

                'Transform to XML the stream
                Using xmlDocReader As XmlReader = xDocXml.CreateReader()
                    objTransform.Transform(xmlDocReader, params, htmlWriter)
                End Using
            End Using

            Dim objElem As HtmlElement = wbStartPage.Document.GetElementById(strHtmlElemId)

            If objElem IsNot Nothing Then
                If objElem.DomElement IsNot Nothing Then
                    objElem.InnerHtml = strHtml.ToString
                End If
            End If

            ' Runs after every render, so any list refresh also rewrites StoryCount with the last
            ' computed m_storyCount.
            objElem = WriteStoryCount()

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Writes "1 story" for one story and "N stories" otherwise, e.g. "0 stories". Returns the
    ''' element, or Nothing if the page has none.
    ''' </summary>
    Private Function WriteStoryCount() As HtmlElement

        Dim objElem As HtmlElement = wbStartPage.Document.GetElementById("StoryCount")

        If objElem IsNot Nothing Then

            If objElem.DomElement IsNot Nothing Then

                Dim strLicenceType As String = "stories"

                If m_storyCount = 1 Then
                    strLicenceType = "story"
                End If

                objElem.InnerHtml = String.Format("{0} {1}", m_storyCount, strLicenceType)

            End If

        End If

        Return objElem

    End Function

#Region "Declarations for data RSS"

    ''' <summary>
    ''' Written by GetNumberofStories and read by WriteStoryCount. It keeps the last feed's count
    ''' until the next feed load.
    ''' </summary>
    Private m_storyCount As Integer = 0

#End Region

End Class
