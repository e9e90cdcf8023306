' Collects a hyperlink (web page, existing file or email address) together with its display text
' in a dialog, and hands the result back through public properties. A caller can construct it
' empty, with display text only, or with an existing link. That link is split back into a combo
' selection plus a bare address. The link-type combo drives the dual-purpose button, which shows
' "Test Link" for web pages, "Browse..." for files and is hidden for email. On OK the typed values
' are validated and copied into LinkLocation, LinkType and DisplayText for the caller to read
' after the dialog closes.
Imports ElteNex.Help

Public Class frmAddGuidanceLink

    #Region "Private Properties"

    ''' <summary>
    ''' Set only by btnOK_Click after the link text has passed validation, so it stays Nothing if
    ''' the user never confirms a valid entry.
    ''' </summary>
    Private _LinkLocation As String
    Private _LinkType As Enums.modEnum.ExternalLinkType
    Private _DisplayText As String
    ''' <summary>
    ''' Defaults to True. The form only stores this value from the constructors and never reads it,
    ''' so it is passed through for the caller.
    ''' </summary>
    Private _OpenURLInNewWindow As Boolean = True


    #End Region

    #Region "Public Properties"

    Public Property LinkLocation As String
        Get
            Return _LinkLocation
        End Get
        Set(strLinkLoc As String)
            _LinkLocation = strLinkLoc
        End Set
    End Property

    Public Property LinkType As ElteNex.Enums.modEnum.ExternalLinkType
        Get
            Return _LinkType
        End Get
        Set(enmURLType As ElteNex.Enums.modEnum.ExternalLinkType)
            _LinkType = enmURLType
        End Set
    End Property

    Public Property DisplayText As String
        Get
            Return _DisplayText
        End Get
        Set(strDisplayText As String)
            _DisplayText = strDisplayText
        End Set
    End Property

    Public Property OpenURLInNewWindow As Boolean
        Get
            Return _OpenURLInNewWindow
        End Get
        Set(bOpenInNewWindow As Boolean)
            _OpenURLInNewWindow = bOpenInNewWindow
        End Set
    End Property


    #End Region



    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        InitComboBoxes()
    End Sub

    ''' <summary>
    ''' Always calls the parameterless constructor first so the combo is populated and Web page is
    ''' preselected. The display text is applied only when it is non-empty, leaving the box blank
    ''' otherwise.
    ''' </summary>
    Public Sub New(strDisplayText As String, Optional bOpenURLInNewWindow As Boolean = True)
        Me.New()
        Me.OpenURLInNewWindow = bOpenURLInNewWindow
        If Not String.IsNullOrEmpty(strDisplayText) Then
            Me.txtDisplayText.Text = strDisplayText

        End If
    End Sub

    ''' <summary>
    ''' Turns a stored link back into editable form: the combo is set from the link type and the
    ''' scheme prefix is stripped so the text box holds only the address. For example, "mailto:name"
    ''' with MailTo selects Email address and shows "name". An empty location leaves Web page
    ''' selected with no text, and a link type outside the three cases changes nothing. Setting
    ''' txtLink.Text raises TextChanged, which updates the OK and Test Link buttons.
    ''' </summary>
    Public Sub New(strLinkLocation As String, strDisplayText As String, enmLinkType As Enums.modEnum.ExternalLinkType, Optional bOpenURLInNewWindow As Boolean = True)
        Me.New()
        Me.OpenURLInNewWindow = bOpenURLInNewWindow
        If Not String.IsNullOrEmpty(strLinkLocation) Then

            'mailto only added programatically. Formatting from original docs requires non 'about:' urls
            strLinkLocation = strLinkLocation.Replace("about:", "")

            Select Case enmLinkType

                Case Enums.modEnum.ExternalLinkType.URL
                    SelectComboItem(Me.cboLinkTo, ComboItem.LinkType.WebPage)
                    Me.txtLink.Text = strLinkLocation
                Case Enums.modEnum.ExternalLinkType.MailTo
                    SelectComboItem(Me.cboLinkTo, ComboItem.LinkType.Email)
                    Me.txtLink.Text = strLinkLocation.Replace("mailto:", "")
                Case Enums.modEnum.ExternalLinkType.File
                    SelectComboItem(Me.cboLinkTo, ComboItem.LinkType.File)
                    Me.txtLink.Text = strLinkLocation.Replace("file:///", "")
            End Select
        End If

        ' Assigned unconditionally, unlike the two-argument constructor, so a Nothing or empty
        ' value clears the box.
        Me.txtDisplayText.Text = strDisplayText
    End Sub


    Private Sub InitComboBoxes()
        Me.cboLinkTo.Items.Add(New ComboItem(ComboItem.LinkType.WebPage, "Web page"))
        Me.cboLinkTo.Items.Add(New ComboItem(ComboItem.LinkType.File, "Existing file"))
        Me.cboLinkTo.Items.Add(New ComboItem(ComboItem.LinkType.Email, "Email address"))
        ' Raises SelectedIndexChanged, which labels the button "Test Link" and disables it because
        ' the link box is still empty.
        SelectComboItem(Me.cboLinkTo, ComboItem.LinkType.WebPage)
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'Remove any < or > signs from the link text, which can occur if the address was copied from the status bar in Internet Explorer
        If Me.txtLink.Text.Contains("<") Then
            ' Stripping happens before the display-text fallback below, so "<abc>" becomes "abc"
            ' in both the link and the default display text.
            Me.txtLink.Text = Me.txtLink.Text.Replace("<", "")
        End If
        If Me.txtLink.Text.Contains(">") Then
            Me.txtLink.Text = Me.txtLink.Text.Replace(">", "")
        End If
        ' DisplayText is assigned before validation, so it is updated even when the dialog then
        ' stays open.
        If String.IsNullOrEmpty(Me.txtDisplayText.Text) Then
            'display text may not always be necessary in order to support accessibility requirements, so set the text to be the link itself if not supplied
            Me.DisplayText = Me.txtLink.Text
        Else
            Me.DisplayText = Me.txtDisplayText.Text
        End If

        Dim selectedLinkType As ComboItem.LinkType = GetSelectedLinkType(Me.cboLinkTo)
        Select Case selectedLinkType
            Case ComboItem.LinkType.None
                MessageBox.Show("Please select a type of hyperlink to add.", "Select hyperlink type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Resetting DialogResult to None keeps the dialog from closing, so the user can
                ' correct the input. The same is done in each failure branch below.
                Me.DialogResult = Windows.Forms.DialogResult.None
            Case ComboItem.LinkType.WebPage
                If Not String.IsNullOrEmpty(Me.txtLink.Text) Then
                    ' LinkLocation and LinkType are only written on success, so a failed attempt
                    ' leaves any earlier values in place.
                    Me.LinkLocation = Me.txtLink.Text
                    Me.LinkType = Enums.modEnum.ExternalLinkType.URL
                Else
                    MessageBox.Show("Please enter a link address.", "Address required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If

            Case ComboItem.LinkType.Email
                If Not String.IsNullOrEmpty(Me.txtLink.Text) Then
                    Me.LinkLocation = Me.txtLink.Text
                    Me.LinkType = Enums.modEnum.ExternalLinkType.MailTo
                Else
                    MessageBox.Show("Please enter an email address.", "Email address required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            Case ComboItem.LinkType.File
                If Not String.IsNullOrEmpty(Me.txtLink.Text) Then
                    Me.LinkLocation = Me.txtLink.Text
                    Me.LinkType = Enums.modEnum.ExternalLinkType.File
                Else
                    MessageBox.Show("Please select a file location.", "File location required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
        End Select

    End Sub

    Private Sub btnFileBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLinkorBrowse.Click
        Dim selectedLinkType As ComboItem.LinkType = GetSelectedLinkType(Me.cboLinkTo)
        ' The one button serves both types. For files it opens a picker, and for web pages it
        ' probes the address. Email never reaches here because its button is hidden.
        If selectedLinkType = ComboItem.LinkType.File Then
            Me.txtLink.Text = GetDocumentPath(Me.txtLink.Text)
        ElseIf selectedLinkType = ComboItem.LinkType.WebPage Then
            TestLink(Me.txtLink.Text)
        End If
    End Sub

    Private Sub TestLink(ByVal strLink As String)

        Try

            ' The check is case-sensitive and only looks at the prefix, so an address already
            ' starting with "https" is left alone, while one starting with "HTTP" gets a second
            ' scheme added.
            If Not strLink.StartsWith("http") Then
                strLink = "http://" & strLink
            End If

            Dim Req As System.Net.HttpWebRequest = TryCast(System.Net.WebRequest.Create(strLink), System.Net.HttpWebRequest)

            ' 10000 ms, so the test waits at most about ten seconds. HEAD asks only for headers,
            ' avoiding a download of the page body.
            Req.Timeout = 10000
            Req.Method = "HEAD"
            Using webResponse As Net.HttpWebResponse = TryCast(Req.GetResponse, Net.HttpWebResponse)


            ' GetResponse throws for error statuses, so those reach the Catch block. Other success
            ' statuses fall through here without any message.
            If webResponse.StatusCode = Net.HttpStatusCode.OK Then
                MessageBox.Show("This link is valid.", "Link OK.", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            End Using
        Catch ex As Exception

            ' Any exception, such as a malformed address, a timeout or an error status, is
            ' reported as the site not being found and logged as a warning.
            MessageBox.Show("This website could not be located.", "Website not found.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)

        End Try

    End Sub

    Private Function GetDocumentPath(ByVal originalPath As String) As String

        Using fileDialog As New OpenFileDialog()
        ' The current text box value is used as the starting folder. Cancelling returns it
        ' unchanged, so the link is not cleared.
        fileDialog.InitialDirectory = originalPath
        If fileDialog.ShowDialog() = DialogResult.OK Then
            Return fileDialog.FileName
        Else
            Return originalPath
        End If
        End Using
    End Function

    Private Sub cboLinkTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLinkTo.SelectedIndexChanged
        Select Case GetSelectedLinkType(CType(sender, ComboBox))
            Case ComboItem.LinkType.Email
                Me.btnLinkorBrowse.Visible = False
            Case ComboItem.LinkType.File
                ' Browse is always enabled for files, regardless of the text.
                ' SetTestLinkOptionAvailability only changes the button when Web page is selected.
                Me.btnLinkorBrowse.Visible = True
                Me.btnLinkorBrowse.Enabled = True
                Me.btnLinkorBrowse.Text = "Browse..."
            Case ComboItem.LinkType.WebPage
                Me.btnLinkorBrowse.Visible = True
                Me.btnLinkorBrowse.Text = "Test Link"
                SetTestLinkOptionAvailability()
        End Select
    End Sub

    Private Sub txtLink_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLink.TextChanged
        SetAddOptionAvailability()
        SetTestLinkOptionAvailability()
    End Sub

    Private Sub txtDisplayText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisplayText.TextChanged
        SetAddOptionAvailability()
    End Sub

    ''' <summary>
    ''' OK depends only on the link text. Display text is optional because btnOK_Click falls back to
    ''' the link.
    ''' </summary>
    Private Sub SetAddOptionAvailability()
        'If there is no content to add, disable the add option
        Me.btnOK.Enabled = Not String.IsNullOrEmpty(Me.txtLink.Text)
    End Sub

    Private Sub SetTestLinkOptionAvailability()

        'If there is no web page to test, disable the test link option
        If GetSelectedLinkType(Me.cboLinkTo) = ComboItem.LinkType.WebPage Then
            Me.btnLinkorBrowse.Enabled = Not String.IsNullOrEmpty(Me.txtLink.Text)
        End If

    End Sub
    ''' <summary>
    ''' Linear search that selects the first item whose type matches. If nothing matches, the
    ''' current selection is kept. Changing SelectedIndex raises SelectedIndexChanged.
    ''' </summary>
    Private Sub SelectComboItem(ByVal cbo As ComboBox, ByVal enmLinkType As ComboItem.LinkType)
        For Each ci As ComboItem In cbo.Items
            If ci.LinkItemType = enmLinkType Then
                cbo.SelectedIndex = cbo.Items.IndexOf(ci)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' None doubles as the "nothing selected" result, because no combo item is ever created with
    ''' that type.
    ''' </summary>
    Private Function GetSelectedLinkType(ByVal cbo As ComboBox) As ComboItem.LinkType
        Dim ci As ComboItem = CType(cbo.SelectedItem, ComboItem)
        If ci IsNot Nothing Then
            Return ci.LinkItemType
        Else
            Return ComboItem.LinkType.None
        End If
    End Function
    Private Sub frmAddGuidanceLink_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' The form's Name is the key passed to the help site, so renaming the form changes
            ' which help page opens.
            HelpManager.ShowSupportWebsite(Me.Name)
            Exit Sub
        End If
    End Sub


    #Region "Classes"

    ''' <summary>
    ''' Pairs a link type with its combo caption. ToString returns the Title, which is what the
    ''' combo box displays for each item.
    ''' </summary>
    Private Class ComboItem
        Public Property LinkItemType As LinkType
        Public Property Title As String
        Public Sub New()

        End Sub
        Public Sub New(ByVal enmType As LinkType, ByVal strTitle As String)
            Me.LinkItemType = enmType
            Me.Title = strTitle

        End Sub

        Public Overrides Function ToString() As String
            Return Me.Title
        End Function

        Public Enum LinkType
            None
            WebPage
            File
            Email
        End Enum
    End Class


#End Region

End Class
