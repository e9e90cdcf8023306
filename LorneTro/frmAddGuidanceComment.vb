' Provides a dialog for writing or editing a rich-text guidance note, with a title, a body edited
' as HTML in an embedded web browser, combo boxes for visibility and scope, and an importance
' flag. The constructors fill the combo boxes first. They then load an editor page whose
' placeholders are filled with resource paths, script and, when editing, body HTML produced by
' XSL-transforming the stored XML. Toolbar clicks call script functions in that page, and the page
' calls back into WB_Formatting because the form is its scripting object. On OK the body HTML is
' cleaned and transformed back to XML, and the results are left in the public properties for the
' caller to read after the dialog closes.
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Xml
Imports System.Xml.Xsl
Imports ElteNex
Imports PriraVio
Imports SelvoTo

Public Class frmAddGuidanceComment
    ''' <summary>
    ''' Set by the OK handler from the editor's mainDiv element, and read by the caller after the
    ''' dialog closes.
    ''' </summary>
    Public Property CommentBodyXML As String
    Public Property CommentTitle As String
    ''' <summary>
    ''' True when the visibility combo holds the Me only item at the moment OK is pressed.
    ''' </summary>
    Public Property CommentIsPrivate As Boolean
    Public Property CommentIsImportant As Boolean
    ''' <summary>
    ''' Set on OK from the Show in choice: All jobs maps to CustomCompany and This job only maps to
    ''' CustomJob.
    ''' </summary>
    Public Property GuidanceSource As ElteNex.Enums.modEnum.GuidanceDataSource
    ''' <summary>
    ''' Reset at the start of each spelling run, and set by SpellcheckCancelled when the spellcheck
    ''' manager reports a cancel.
    ''' </summary>
    Public Property WasSpellCheckCancelled As Boolean

#Region " Constructors "
    ''' <summary>
    ''' Does not call InitializeCustom, so the editor page is not loaded here; the other
    ''' constructors chain to this one and then load it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitComboBoxes()

    End Sub

    ''' <summary>
    ''' New note: the data source only fixes the Show in choice, and the body starts empty.
    ''' </summary>
    Public Sub New(enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource)

        Me.New()
        InitializeCustom(enmGuidanceDataSource)

    End Sub

    ''' <summary>
    ''' Edits an existing note. A Nothing value for either nullable flag counts as False.
    ''' </summary>
    Public Sub New(strTitle As String, strBodyXML As String, bIsPrivateComment As Boolean?, bIsImportantComment As Boolean?, enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource, Optional bIsMyNote As Boolean = False)

        Me.New()

        ' Populate existing data.
        Me.txtTitle.Text = strTitle

        ' Only forces Me only; a non-private note keeps whatever InitComboBoxes selected, which is
        ' Everyone in my office only for users with the create permission.
        If bIsPrivateComment.GetValueOrDefault() Then
            SelectComboItem(Me.cboVisibility, ComboItem.VisibleToType.MeOnly)
        End If

        Me.chkImportant.Checked = bIsImportantComment.GetValueOrDefault()

        ' Initialise custom content.
        InitializeCustom(enmGuidanceDataSource, strBodyXML)

        ' If not my own note, disable the visibility option.
        If bIsMyNote = False Then
            ' Runs after InitComboBoxes may have enabled the combo, so the visibility of another
            ' user's note cannot be changed.
            cboVisibility.Enabled = False
        End If

    End Sub

#End Region

#Region " Private functions "
    ''' <summary>
    ''' The items added here are what SelectComboItem and the Get... helpers search. Each item sets
    ''' only one of its two enum properties.
    ''' </summary>
    Private Sub InitComboBoxes()

        Me.cboShowIn.Items.Add(New ComboItem(ComboItem.ShowInType.ThisJobOnly, "This job only"))
        Me.cboShowIn.Items.Add(New ComboItem(ComboItem.ShowInType.AllJobs, "All jobs"))

        Me.cboVisibility.Items.Add(New ComboItem(ComboItem.VisibleToType.MeOnly, "Me only"))

        ' Without the permission, Me only is the single item and the combo is locked, so
        ' CommentIsPrivate ends up True on OK.
        If NorleZo.PermissionsManager.SharedManager.CanCreateGuidanceNotes Then
            Me.cboVisibility.Items.Add(New ComboItem(ComboItem.VisibleToType.EveryoneInOffice, "Everyone in my office"))
            SelectComboItem(Me.cboVisibility, ComboItem.VisibleToType.EveryoneInOffice)
            Me.cboVisibility.Enabled = True
        Else
            SelectComboItem(Me.cboVisibility, ComboItem.VisibleToType.MeOnly)
            Me.cboVisibility.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' A source other than None disables the Show in combo: CustomCompany selects All jobs and
    ''' CustomJob selects This job only. Any other non-None value selects nothing, so OK would then
    ''' ask the user to choose, with the combo locked.
    ''' </summary>
    Private Sub InitializeCustom(enmGuidanceDataSource As Enums.modEnum.GuidanceDataSource, Optional strExistingBodyXML As String = "")

        ' Show in option.
        If enmGuidanceDataSource <> Enums.modEnum.GuidanceDataSource.None Then
            If enmGuidanceDataSource = Enums.modEnum.GuidanceDataSource.CustomCompany Then
                SelectComboItem(Me.cboShowIn, ComboItem.ShowInType.AllJobs)
            ElseIf enmGuidanceDataSource = Enums.modEnum.GuidanceDataSource.CustomJob Then
                SelectComboItem(Me.cboShowIn, ComboItem.ShowInType.ThisJobOnly)
            End If
            Me.cboShowIn.Enabled = False
        Else
            ' None defaults to All jobs and leaves the combo editable.
            SelectComboItem(Me.cboShowIn, ComboItem.ShowInType.AllJobs)
        End If

        InitializeHTML(strExistingBodyXML)

    End Sub

    ''' <summary>
    ''' Builds the editor page by token replacement on the HTML resource and hands it to the browser
    ''' as a stream.
    ''' </summary>
    Private Sub InitializeHTML(Optional strExistingBodyXML As String = "")

        ' Set up HTML for dynamic content / web controls.
        ' Set the HTML working in the web browser control
        Dim strHTML As String = ResourceProvider.GetGuidanceCommentEditorHTML()
        strHTML = strHTML.Replace("#RESOURCE_PATH#", QuataLix.clsTranslator.ResourcePath)
        strHTML = strHTML.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)

        Dim strBodyHTML As String = ""
        If Not String.IsNullOrEmpty(strExistingBodyXML) Then
            ' Turns the stored XML back into editable HTML. A failed transform returns Nothing,
            ' and replacing with Nothing removes the placeholder, which leaves an empty editor.
            strBodyHTML = CStr(DoXSLTransform(strExistingBodyXML, ResourceProvider.GetGuidanceCommentEditTransform()))
        End If
        strHTML = strHTML.Replace("#CONTENT#", strBodyHTML)

        Dim stream As New IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strHTML))
        ' Assigning DocumentStream starts an asynchronous load, so Document may not be ready
        ' immediately afterwards.
        Me.wbAddComment.DocumentStream = stream
        ' Lets the page's script call this form's public members, such as WB_Formatting, through
        ' window.external.
        Me.wbAddComment.ObjectForScripting = Me
        Me.wbAddComment.ScriptErrorsSuppressed = True
        ' Pumps pending messages so the browser can start processing the stream before the
        ' constructor returns.
        Application.DoEvents()

    End Sub

#End Region

    ''' <summary>
    ''' Each validation failure sets DialogResult to None and exits, which keeps the form open so
    ''' the user can correct the input.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try

            Me.CommentTitle = Me.txtTitle.Text
            ' Compares against the selected combo item, so no selection (None) counts as not
            ' private.
            Me.CommentIsPrivate = (Me.GetSelectedVisibleToType(Me.cboVisibility) = ComboItem.VisibleToType.MeOnly)
            Me.CommentIsImportant = Me.chkImportant.Checked

            If String.IsNullOrEmpty(Me.CommentTitle) Then
                MessageBox.Show("Please enter a title for the note.", "Add practice guidance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            Dim enmShowIn As ComboItem.ShowInType = Me.GetSelectedShowInType(Me.cboShowIn)

            If enmShowIn = ComboItem.ShowInType.None Then
                MessageBox.Show("Please specify if the note is for this job or all jobs.", "Note type required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            If enmShowIn = ComboItem.ShowInType.AllJobs Then
                Me.GuidanceSource = Enums.modEnum.GuidanceDataSource.CustomCompany
            ElseIf enmShowIn = ComboItem.ShowInType.ThisJobOnly Then
                Me.GuidanceSource = Enums.modEnum.GuidanceDataSource.CustomJob
            End If

            ' The null-conditional covers a page that never loaded. In that case CommentBodyXML
            ' keeps its previous value, and the empty check below decides.
            Dim htmlElem As HtmlElement = Me.wbAddComment.Document?.GetElementById("mainDiv")
            If htmlElem IsNot Nothing Then
                Dim strXML As String = Me.ConvertHTMLtoXML(htmlElem)
                Me.CommentBodyXML = strXML
            End If

            ' Catches both an empty editor, where ConvertHTMLtoXML returns Nothing, and a failed
            ' transform, which also yields Nothing.
            If String.IsNullOrEmpty(Me.CommentBodyXML) Then
                MessageBox.Show("Please enter a note", "Note text required", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception, including markup that cannot be loaded as XML, is logged and the
            ' dialog stays open.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show("There was a problem with the content in the note. Please try re-entering the text again.", "Note text error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.None
        End Try

    End Sub

#Region "HTML processing"

    ''' <summary>
    ''' Returns Nothing for an empty editor. Otherwise the HTML is parsed in a scratch element and
    ''' cleaned, written back to the editor if cleaning changed it, and transformed to XML. Errors
    ''' are logged and rethrown for btnOK_Click to report.
    ''' </summary>
    Public Function ConvertHTMLtoXML(htmlElem As HtmlElement) As String

        Try

            Dim strHtml As String = htmlElem.InnerHtml
            If String.IsNullOrEmpty(strHtml) Then Return Nothing

            Dim htmlDoc As HtmlDocument = Me.wbAddComment.Document

            'Check for third party pasted text and remove unwanted tags
            Dim htmlTemp As HtmlElement = htmlDoc.CreateElement("test")
            ' Assigning InnerHtml makes the browser parse the markup into elements that
            ' GetValidHTML can walk.
            htmlTemp.InnerHtml = strHtml
            'Remove unwanted tags, including some pasted from MS Word.
            strHtml = ElteNex.Util.HtmlUtils.GetValidHTML(htmlTemp)
            ' The live editor is rewritten only when the cleaned markup differs, so the user sees
            ' exactly what will be saved.
            If strHtml <> htmlElem.InnerHtml Then
                htmlElem.InnerHtml = strHtml
            End If

            Return CStr(DoXSLTransform(strHtml, ResourceProvider.GetGuidanceCommentHTMLtoXMLTransform()))

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Wraps the input in a tmp root and applies the XSL supplied as a string, writing the result
    ''' as a fragment with no declaration. A stylesheet failure returns Nothing. LoadXml sits
    ''' outside the Try, so input that is not well formed throws to the caller.
    ''' </summary>
    Private Function DoXSLTransform(strXML As String, strXSL As String)

        Dim strTransformResult As New System.Text.StringBuilder

        'set up XSL output
        Dim writerSettings As New XmlWriterSettings()
        ' Fragment conformance allows several top-level nodes in the result, such as a run of
        ' paragraphs.
        writerSettings.ConformanceLevel = ConformanceLevel.Fragment
        writerSettings.OmitXmlDeclaration = True

        'load clause data into XML document, so we can do transforms on it
        Dim xmlDoc As New XmlDocument
        ' The tmp root lets several top-level siblings or loose text parse as one document, e.g.
        ' two paragraph elements become the two children of tmp.
        xmlDoc.LoadXml("<tmp>" & strXML & "</tmp>")

        Try
            ' load stylesheet
            Dim xsl As New XslCompiledTransform
            Dim xslsettings As New XsltSettings
            xslsettings.EnableScript = True
            'Transform the new XML data
            Using writer As XmlWriter = XmlWriter.Create(strTransformResult, writerSettings)
                Using ms As New IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strXSL))
                    Using xr As Xml.XmlReader = Xml.XmlReader.Create(ms)
                        ' With Nothing as the resolver, the stylesheet cannot pull in other
                        ' documents through include or import.
                        xsl.Load(xr, xslsettings, Nothing)
                        xsl.Transform(xmlDoc, writer)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try

        Return strTransformResult.ToString()

    End Function

#End Region

#Region "Notes editor button click events"

    ''' <summary>
    ''' Each clipboard action goes straight to the browser control and is guarded by its Can...
    ''' check, so nothing happens when the action is unavailable.
    ''' </summary>
    Private Sub biCut_Click(sender As Object, e As EventArgs) Handles biCut.Click
        If Me.wbAddComment.CanCut Then Me.wbAddComment.DoCut()
    End Sub

    Private Sub biCopy_Click(sender As Object, e As EventArgs) Handles biCopy.Click
        If Me.wbAddComment.CanCopy Then Me.wbAddComment.DoCopy()
    End Sub

    Private Sub biPaste_Click(sender As Object, e As EventArgs) Handles biPaste.Click
        If Me.wbAddComment.CanPaste Then Me.wbAddComment.DoPaste()
    End Sub

    ''' <summary>
    ''' Each formatting button passes its command name to the page's FormatSelection script,
    ''' followed by a refocus.
    ''' </summary>
    Private Sub biBold_Click(sender As Object, e As EventArgs) Handles biBold.Click
        Me.FormatSelection("Bold")
    End Sub

    Private Sub biItalic_Click(sender As Object, e As EventArgs) Handles biItalic.Click
        Me.FormatSelection("Italic")
    End Sub

    Private Sub biUnderline_Click(sender As Object, e As EventArgs) Handles biUnderline.Click
        Me.FormatSelection("Underline")
    End Sub

    Private Sub biStrikethrough_Click(sender As Object, e As EventArgs) Handles biStrikethrough.Click
        Me.FormatSelection("StrikeThrough")
    End Sub

    Private Sub biBullet_Click(sender As Object, e As EventArgs) Handles biBullet.Click
        Try
            ' The script name must match the function name in the editor page exactly; script
            ' failures are only logged.
            Me.wbAddComment.Document.InvokeScript("InsertUndorderedList")
            Me.FocusWebBrowser()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub biOutdent_Click(sender As Object, e As EventArgs) Handles biOutdent.Click

        Try
            Me.wbAddComment.Document.InvokeScript("Outdent")
            Me.FocusWebBrowser()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub biIndent_Click(sender As Object, e As EventArgs) Handles biIndent.Click
        Try
            Me.wbAddComment.Document.InvokeScript("Indent")
            Me.FocusWebBrowser()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub

    Private Sub biHyperlink_Click(sender As Object, e As EventArgs) Handles biHyperlink.Click
        InsertLink()
    End Sub

    ''' <summary>
    ''' Only mainDiv is sent to the spellcheck manager. Corrected HTML comes back through
    ''' SpellcheckComplete, and a cancel comes back through SpellcheckCancelled.
    ''' </summary>
    Private Sub biSpelling_Click(sender As Object, e As EventArgs) Handles biSpelling.Click

        Me.WasSpellCheckCancelled = False

        If Me.WasSpellCheckCancelled = False Then
            Dim htmlDoc As HtmlDocument = Me.wbAddComment.Document
            If htmlDoc IsNot Nothing Then
                Dim htmlElem As HtmlElement = htmlDoc.GetElementById("mainDiv")
                If htmlElem IsNot Nothing AndAlso htmlElem.InnerHtml IsNot Nothing Then

                    'Build list of elements to check and start
                    Dim elements As New List(Of HtmlElement)
                    elements.Add(htmlElem)

                    Dim onComplete As New SpellcheckManager.SpellcheckComplete(AddressOf Me.SpellcheckComplete)
                    Dim onCancel As New SpellcheckManager.SpellCheckCancelled(AddressOf Me.SpellcheckCancelled)
                    Dim blnOutcomeChanged As Boolean = False
                    Dim blnTextChanged As Boolean = False
                    ' The two Boolean flags are passed to the manager, but their values are not
                    ' read afterwards here.
                    SpellcheckManager.Spellcheck(elements, onComplete, onCancel, Me.ParentForm, blnOutcomeChanged, blnTextChanged)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Has two modes. When a link is selected or lies inside the selection, its markup is parsed to
    ''' prefill the link dialog. Otherwise the selected plain text becomes the display text of a new
    ''' link. The final script call inserts the result only when a location was entered.
    ''' </summary>
    Public Sub InsertLink()

        'is a hyperlink selected?
        Dim blnSelectionInHyperLink As Boolean = CBool(Me.wbAddComment.Document.InvokeScript("SelectionInHyperLink", New Object() {1}))
        ' The numeric argument picks which of the page's two link checks runs; the first result is
        ' also passed to GetLinkHTML and to the final InsertLink call.
        Dim blnSelectionsHasHyperLink As Boolean = CBool(Me.wbAddComment.Document.InvokeScript("SelectionInHyperLink", New Object() {0}))
        Dim frmLink As frmAddGuidanceLink = Nothing

        If blnSelectionInHyperLink Or blnSelectionsHasHyperLink Then
            'yes, get text 
            Dim strHyperLink As String = CStr(Me.wbAddComment.Document.InvokeScript("GetLinkHTML", New Object() {blnSelectionInHyperLink}))

            ' The browser can emit target without quotes, which XElement.Parse rejects, so that
            ' value is quoted first; any other unquoted attribute would still make Parse throw.
            strHyperLink = strHyperLink.Replace("target=_blank", "target=" & Chr(34) & "_blank" & Chr(34))
            Dim xElem As XElement = XElement.Parse(strHyperLink)

            Dim blnOpenNewWindow As Boolean = False
            If xElem.Attribute("target") IsNot Nothing Then
                blnOpenNewWindow = (CStr(xElem.Attribute("target")) = "_blank")
            End If
            Dim enmLinkType As Enums.modEnum.ExternalLinkType = Enums.modEnum.ExternalLinkType.Website
            If xElem.Attribute("tpe") IsNot Nothing Then
                ' tpe holds the link type as an integer; when the attribute is missing the link
                ' type stays Website.
                enmLinkType = CType(Integer.Parse(CStr(xElem.Attribute("tpe"))), Enums.modEnum.ExternalLinkType)
            End If
            ' xElem.Value is the link's text content, which the dialog shows as its display text.
            frmLink = New frmAddGuidanceLink(CStr(xElem.Attribute("href")), xElem.Value, enmLinkType, blnOpenNewWindow)
        Else
            'no hyperlink selected
            Dim strFormatSelection As String = CStr(Me.wbAddComment.Document.InvokeScript("GetSelectedHTML"))
            'check if current selection and actual selection are synced (otherwise displays blank header and blank paragraph in dialog)
            If strFormatSelection <> vbCrLf & "<P>&nbsp;</P>" Then

                'check if the selected text contains an html tag
                'If it contains an html tag then dont insert a hyperlink
                Dim rgx As New Regex("<\S+>")
                ' Any tag-like run, such as an opening bold tag or a closing paragraph tag,
                ' matches, so only plain-text selections can become link text.
                If rgx.IsMatch(strFormatSelection) Then
                    MessageBox.Show("Sorry. This selection is not valid for inserting a link", "Add link1", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

            Else
                'if selection is html, reset to blank
                strFormatSelection = ""
            End If

            frmLink = New frmAddGuidanceLink(strFormatSelection, True)
        End If

        If frmLink.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not String.IsNullOrEmpty(frmLink.LinkLocation) Then
                Dim strLink As String = frmLink.LinkLocation
                ' Strips every mailto: the user typed and adds exactly one, so typing the prefix
                ' once or twice both give a single leading mailto:.
                If frmLink.LinkType = Enums.modEnum.ExternalLinkType.Email Then
                    'ensure that the user hasn't entered the mailto by mistake
                    strLink = "mailto:" & strLink.Replace("mailto:", "")
                End If
                If frmLink.LinkType = Enums.modEnum.ExternalLinkType.Website Then
                    If Not strLink.StartsWith("http://") And Not strLink.StartsWith("https://") Then
                        strLink = "http://" & strLink
                    End If
                End If

                ' The display text is HTML-encoded before it reaches the page, and an empty target
                ' string means the link opens in the same window.
                Me.wbAddComment.Document.InvokeScript("InsertLink", New Object() {strLink, HttpUtility.HtmlEncode(frmLink.DisplayText), frmLink.LinkType, IIf(frmLink.OpenURLInNewWindow, "_blank", ""), blnSelectionInHyperLink})

            End If
        End If
        ' Reached whenever a dialog was created, whatever its result; the tag-match exit returns
        ' before any dialog exists.
        frmLink.Dispose()
        Me.FocusWebBrowser()

    End Sub

    ''' <summary>
    ''' Focuses both the control and its document so the caret returns to the editor after a toolbar
    ''' click.
    ''' </summary>
    Private Sub FocusWebBrowser()
        Me.wbAddComment.Focus()
        Me.wbAddComment.Document.Focus()
    End Sub

    Private Sub FormatSelection(strCommand As String)

        'ensure wb has focus for formatting to work.
        Try
            Me.wbAddComment.Document.InvokeScript("FormatSelection", New String() {strCommand})
            Me.FocusWebBrowser()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Changed text is written back only when bIsChanged is True, and an id matching neither
    ''' element is ignored.
    ''' </summary>
    Private Sub SpellcheckComplete(strElementID As String, bIsChanged As Boolean, strHTML As String)
        If strElementID = "txtTitle" Then
            If bIsChanged = True Then
                Me.txtTitle.Text = strHTML
            End If
        End If
        If strElementID = "mainDiv" Then
            If bIsChanged = True Then
                Dim htmlDoc As HtmlDocument = Me.wbAddComment.Document
                If htmlDoc IsNot Nothing Then
                    Dim htmlElem As HtmlElement = htmlDoc.GetElementById("mainDiv")
                    If htmlElem IsNot Nothing Then
                        htmlElem.InnerHtml = strHTML
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub SpellcheckCancelled()
        Me.WasSpellCheckCancelled = True
    End Sub

    ''' <summary>
    ''' Must stay Public because the page reaches it through ObjectForScripting. Reset clears all
    ''' four toggles, while each other known command only turns its own button on, so buttons go off
    ''' only through Reset. Unknown commands are ignored.
    ''' </summary>
    Public Sub WB_Formatting(strCommand As String)
        'Called from JavaScript in the editor page

        Select Case strCommand
            Case "Reset"
                Me.FormatChange("Bold", False)
                Me.FormatChange("Underline", False)
                Me.FormatChange("Italic", False)
                Me.FormatChange("StrikeThrough", False)
            Case "Bold"
                Me.FormatChange("Bold", True)
            Case "Underline"
                Me.FormatChange("Underline", True)
            Case "Italic"
                Me.FormatChange("Italic", True)
            Case "StrikeThrough"
                Me.FormatChange("StrikeThrough", True)
        End Select

    End Sub

    'Switches buttons on the toolbar to on and off
    Private Sub FormatChange(strID As String, bSetTo As Boolean)

        ' Ids other than the four known ones leave the toolbar unchanged.
        Select Case strID
            Case "Bold"
                biBold.Checked = bSetTo
            Case "Italic"
                biItalic.Checked = bSetTo
            Case "Underline"
                biUnderline.Checked = bSetTo
            Case "StrikeThrough"
                biStrikethrough.Checked = bSetTo
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Draws the rule at the vertical middle of lblOptions, ending 10 pixels plus the label's left
    ''' offset before the right edge; e.g. Width 400 and sx 12 give endX 378. The lighter line one
    ''' pixel lower gives an etched look.
    ''' </summary>
    Private Sub frmAddGuidanceComment_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        ' Draw a horizontal rule between the notes and options.
        Dim g As Graphics = e.Graphics
        Dim pen As New Pen(Color.FromKnownColor(KnownColor.ButtonShadow), 1)
        Dim penH As New Pen(Color.FromKnownColor(KnownColor.ButtonHighlight), 1)
        Dim sx As Single = Me.lblOptions.Location.X
        Dim sy As Single = Me.lblOptions.Location.Y + Me.lblOptions.Height / 2
        Dim endX As Single = Me.Width - (sx + 10)
        g.DrawLine(pen, sx, sy, endX, sy)
        g.DrawLine(penH, sx + 1, sy + 1, endX + 1, sy + 1)
        pen.Dispose()
        penH.Dispose()

    End Sub

#Region "Private support classes"

    ''' <summary>
    ''' Each instance belongs to one combo and sets only one enum property, leaving the other at
    ''' None, so each SelectComboItem overload matches on its own property.
    ''' </summary>
    Private Class ComboItem

        Enum ShowInType
            None
            ThisJobOnly
            AllJobs
        End Enum

        Enum VisibleToType
            None
            MeOnly
            EveryoneInOffice
            MyOfficeAndQUAVOVEX
        End Enum

        Public Sub New()
        End Sub

        Public Sub New(enmType As ShowInType, strTitle As String)
            Me.ShowInItemType = enmType
            Me.Title = strTitle
        End Sub

        Public Sub New(enmType As VisibleToType, strTitle As String)
            Me.VisibleToItemType = enmType
            Me.Title = strTitle
        End Sub

        Public Property ShowInItemType As ShowInType

        Public Property VisibleToItemType As VisibleToType

        Public Property Title As String

        ''' <summary>
        ''' Supplies the text the ComboBox displays for the item.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Title
        End Function

    End Class

    ''' <summary>
    ''' Selects the first item whose ShowInItemType matches, leaving the selection unchanged if none
    ''' does. Every item is cast to ComboItem, so the combo must hold only those.
    ''' </summary>
    Private Sub SelectComboItem(cbo As ComboBox, enmLinkType As ComboItem.ShowInType)
        For Each item As ComboItem In cbo.Items
            If item.ShowInItemType = enmLinkType Then
                cbo.SelectedIndex = cbo.Items.IndexOf(item)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same search, keyed on VisibleToItemType, for the visibility combo.
    ''' </summary>
    Private Sub SelectComboItem(cbo As ComboBox, enmLinkType As ComboItem.VisibleToType)
        For Each item As ComboItem In cbo.Items
            If item.VisibleToItemType = enmLinkType Then
                cbo.SelectedIndex = cbo.Items.IndexOf(item)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' No selection maps to None, which btnOK_Click treats as a missing choice.
    ''' </summary>
    Private Function GetSelectedShowInType(cbo As ComboBox) As ComboItem.ShowInType
        Dim item As ComboItem = CType(cbo.SelectedItem, ComboItem)
        If item IsNot Nothing Then
            Return item.ShowInItemType
        End If
        Return ComboItem.ShowInType.None
    End Function

    ''' <summary>
    ''' No selection maps to None, which the OK handler treats as not private.
    ''' </summary>
    Private Function GetSelectedVisibleToType(cbo As ComboBox) As ComboItem.VisibleToType
        Dim item As ComboItem = CType(cbo.SelectedItem, ComboItem)
        If item IsNot Nothing Then
            Return item.VisibleToItemType
        End If
        Return ComboItem.VisibleToType.None
    End Function

#End Region

    ''' <summary>
    ''' Forwards focus from the control to the editable div so typing goes straight into the note.
    ''' </summary>
    Private Sub wbAddComment_GotFocus(sender As Object, e As EventArgs) Handles wbAddComment.GotFocus
        Me.wbAddComment.Document.GetElementById("mainDiv").Focus()
    End Sub

    Private Sub frmAddGuidanceComment_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 opens the support website and passes the form's Name to it.
        If (e.KeyCode = Keys.F1) Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

End Class
