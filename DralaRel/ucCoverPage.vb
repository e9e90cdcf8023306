' Hosts a web-browser-based editor for the header, body and footer of the cover and other
' separator pages, and keeps the stored page content, layout and alignment in step with it. The
' page loads from an embedded resource, and its script calls the public WB_ methods back through
' ObjectForScripting whenever the user selects, edits or formats an element. Toolbar buttons,
' combos and the colour picker go the other way, calling named scripts in the page. Each switch of
' layout or page tab first writes the current element back to the shared TypographicManager, then
' rebuilds the canvas from a layout template. A suppress flag stops control updates made from the
' page from being echoed back to it as new formatting commands.
Imports DevComponents
Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXLogging
Imports System.Runtime.InteropServices
Imports SelvoTo

''' <summary>
''' ComVisible is needed because the instance is handed to the browser as ObjectForScripting, so
''' page script can call the public members of this class.
''' </summary>
<ComVisible(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class ucCoverPage
    ''' <summary>
    ''' Stays Nothing until Init runs, which is why DocumentCompleted checks it before filling the
    ''' canvas.
    ''' </summary>
    Private _covPageManager As TypographicManager
    ''' <summary>
    ''' Id of the element the page script last reported as selected, normally "header", "body" or
    ''' "footer"; it is Nothing until the first WB_SelectAndAlign call.
    ''' </summary>
    Private _selectedItemId As String
    ''' <summary>
    ''' Separator page whose content is being edited; every read and write to the manager is keyed
    ''' on it, so it must only change after the old page's content has been flushed.
    ''' </summary>
    Private _selectedPage As TypographicManager.enSeperatorPages
    ''' <summary>
    ''' Stays False until Init has loaded the checkboxes, so their CheckedChanged handlers do not
    ''' write the initial values back to the managers.
    ''' </summary>
    Private _isInit As Boolean
    ''' <summary>
    ''' Declared As Object, so the PopulateFontNames and PopulateFontSizes calls in the constructor
    ''' are late-bound.
    ''' </summary>
    Private ReadOnly _fontProvider As Object = New FontsProvider()                'Used to avoid loading fonts until required

    ''' <summary>
    ''' Names of page scripts and of the attribute and style text read back from font elements;
    ''' FontSizeName is upper case because SetFontSize matches it with an ordinal, case-sensitive
    ''' search.
    ''' </summary>
    Private Const FormatScript As String = "FormatSelection"
    Private Const FormatFontScript As String = "FormatFontSelection"
    Private Const FontSizeName As String = "FONT-SIZE"
    Private Const FontActionName As String = "FONT:"
    Private Const ColourAttribute As String = "color"
    Private Const FaceAttribute As String = "face"
    ''' <summary>
    ''' Raised while code sets toolbar controls from page state, because setting a combo's
    ''' SelectedItem or the picker's SelectedColor raises events that would otherwise send
    ''' FormatSelection commands back to the page.
    ''' </summary>
    Private _suppressInvokeScript As Boolean


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _isInit = False
        _selectedPage = TypographicManager.enSeperatorPages.Cover
        ' The editor page is a resource with a #JQUERY# placeholder, which is swapped for the
        ' shared script text before the page is streamed in.
        Dim strCanvas As String = My.Resources.CovPageEditor
        strCanvas = strCanvas.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)                               'Replace the JQuery place holder with the latest JQuery for the version
        ' Encoding.Default is the system ANSI code page, so the bytes fed to the browser use that
        ' encoding rather than UTF-8.
        Dim ms As New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strCanvas))
        wbCanvas.DocumentStream = ms
        ' After this, page script can reach the public WB_ methods; events from the page can
        ' arrive before Init has set the manager.
        wbCanvas.ObjectForScripting = Me

        'This is updated from the fonts provider to avoid loading fonts if the user stays in a specification without looking at a cover page.
        _fontProvider.PopulateFontNames(comboFontName)
        _fontProvider.PopulateFontSizes(comboFontSize)

    End Sub

    Friend Sub Init()
        ' The checkbox assignments below run while _isInit is still False, so their handlers read
        ' the stored state without writing it back; the separators box is forced on here.
        _covPageManager = TypographicManager.SharedManager
        ContentManager.SharedManager.ShowSeparatorPages = True
        cbIncludeSeparators.Checked = True
        cbIncludeCover.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Cover)
        cbIncludeChapter.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Chapter)
        cbIncludeGroup.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Group)
        cbIncludeSection.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Section)
        cbIncludeSystem.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.System)
        cbIncludeAppendix.Checked = _covPageManager.IsSeparatorPageIncluded(TypographicManager.enSeperatorPages.Appendix)
        cbIncludeToc.Checked = ContentManager.SharedManager.ShowTableOfContents
        _isInit = True
        ' Init always starts on the cover page, whatever tab was showing before.
        _selectedPage = TypographicManager.enSeperatorPages.Cover
        ' A browser with no page (Mono's has no engine) has no canvas to fill.
        If wbCanvas.Document Is Nothing Then Return
        Dim canvasElement As HtmlElement
        canvasElement = wbCanvas.Document.GetElementById("canvas")
        ' Each placeholder sits right after a tag's closing bracket, so the replace turns e.g.
        ' "<div class='x'>##HEADER##" into "<div class='x' id='header' >stored header html". This
        ' gives the element the id the rest of the class looks up, and the placeholder is
        ' consumed, so it can only be filled once per copy of the template.
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##HEADER##", " id='header' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Header))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##FOOTER##", " id='footer' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Footer))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##BODY##", " id='body' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Body))
        ' UpdateLayout then replaces the canvas with the stored layout for the cover page and
        ' refills it, so the fill above only matters for the layout already in the canvas.
        UpdateLayout()
    End Sub

    ''' <summary>
    ''' Fills the placeholders when the page finishes loading after Init has already run; if the
    ''' page loads first, Init does the fill instead.
    ''' </summary>
    Private Sub wbCanvas_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbCanvas.DocumentCompleted
        'We need to check for null in the covpagemanager because it may not have initialised
        'yet - that occurs in the Init() method that is run afterwards as part of a specification
        'load.
        If _covPageManager IsNot Nothing Then
            Dim canvasElement As HtmlElement
            canvasElement = wbCanvas.Document.GetElementById("canvas")
            canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##HEADER##", " id='header' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Header))
            canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##FOOTER##", " id='footer' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Footer))
            canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##BODY##", " id='body' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Body))
        End If
    End Sub

    Private Sub btnLayout_Click(sender As Object, e As EventArgs) Handles btnLayout1.Click, btnLayout2.Click, btnLayout3.Click, btnLayout4.Click, btnLayout5.Click, btnLayout6.Click
        ' Writes the selected element's current HTML to the manager before the canvas is rebuilt,
        ' otherwise unsaved edits would be lost.
        WB_DocumentUpdated(_selectedItemId)
        Dim newLayout As HtmlElement
        ' Chooses by the button's caption (late-bound Text); an unknown caption falls back to
        ' layout 1, both in the page and in the stored setting.
        Select Case sender.text
            Case "Layout 1"
                newLayout = wbCanvas.Document.GetElementById("Layout1")
                _covPageManager.SetSeperatorLayout(_selectedPage, 1)
            Case "Layout 2"
                newLayout = wbCanvas.Document.GetElementById("Layout2")
                _covPageManager.SetSeperatorLayout(_selectedPage, 2)
            Case "Layout 3"
                newLayout = wbCanvas.Document.GetElementById("Layout3")
                _covPageManager.SetSeperatorLayout(_selectedPage, 3)
            Case "Layout 4"
                newLayout = wbCanvas.Document.GetElementById("Layout4")
                _covPageManager.SetSeperatorLayout(_selectedPage, 4)
            Case "Layout 5"
                newLayout = wbCanvas.Document.GetElementById("Layout5")
                _covPageManager.SetSeperatorLayout(_selectedPage, 5)
            Case "Layout 6"
                newLayout = wbCanvas.Document.GetElementById("Layout6")
                _covPageManager.SetSeperatorLayout(_selectedPage, 6)
            Case Else
                newLayout = wbCanvas.Document.GetElementById("Layout1")
                _covPageManager.SetSeperatorLayout(_selectedPage, 1)
        End Select
        ' A browser with no page (Mono's has no engine) has no canvas to fill.
        If wbCanvas.Document Is Nothing Then Return
        Dim canvasElement As HtmlElement
        canvasElement = wbCanvas.Document.GetElementById("canvas")
        ' Copies a fresh template back into the canvas so the placeholders exist again for the
        ' replaces that follow.
        canvasElement.InnerHtml = newLayout.InnerHtml
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##HEADER##", " id='header' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Header))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##FOOTER##", " id='footer' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Footer))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##BODY##", " id='body' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Body))
        Dim e1 As HtmlElement = wbCanvas.Document.GetElementById("header")
        ' Every element's class is "ce " plus its stored alignment, e.g. "ce center" for a centred
        ' body.
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Header))
        e1 = wbCanvas.Document.GetElementById("body")
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Body))
        e1 = wbCanvas.Document.GetElementById("footer")
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Footer))
        wbCanvas.Document.InvokeScript("UpdateFormattings")

        ' Brings the three alignment buttons into line with the selected element on the new
        ' layout; with no element selected all three are cleared.
        _suppressInvokeScript = True
        Dim alignment As String
        Select Case _selectedItemId
            Case "header"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Header)
            Case "body"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Body)
            Case "footer"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Footer)
            Case Else
                alignment = ""
        End Select
        Select Case alignment
            Case "left"
                btnAlignLeft.Checked = True
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = False
            Case "right"
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = True
                btnAlignCenter.Checked = False
            Case "center"
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = True
            Case Else
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = False
        End Select
        _suppressInvokeScript = False
    End Sub


    ''' <summary>
    ''' TimeStampStart/TimeStampEnd
    ''' Function Added to resolve error not implemented
    ''' </summary>
    Public Function IsEmbedded() As Boolean
        ' Always returns True; it is public so page script can call it through ObjectForScripting.
        Return True
    End Function

    'Used in the javascript callback
    Public Sub WB_DocumentUpdated(ByVal strID As String)
        ' Called from page script and from this class; exceptions are logged as Critical instead
        ' of raised, so a script call never surfaces an error dialog.
        Try
            If strID = "" Then
                Return
            End If
            ' Ids other than header, footer and body, and ids with no element, are ignored without
            ' change.
            Dim e As HtmlElement = wbCanvas.Document.GetElementById(strID)
            If e IsNot Nothing Then
                If e.DomElement IsNot Nothing Then
                    Select Case strID
                        Case "header"
                            _covPageManager.SetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Header, e.InnerHtml)
                            Dim headerHeight As Double = 0
                            ' Only the header's height is stored, converted from screen pixels to
                            ' points as height * 72 / DpiX; e.g. 120 px at 96 DPI gives 120 * 72 /
                            ' 96 = 90 pt. A height of 0, when the element has no layout, leaves
                            ' the stored height as it is.
                            headerHeight = e.ClientRectangle.Height
                            If headerHeight <> 0 Then
                                Dim g As Graphics = CreateGraphics()
                                headerHeight = headerHeight * 72 / g.DpiX
                                g.Dispose()
                                _covPageManager.SetSeperatorHeaderHeight(_selectedPage, headerHeight)
                            End If
                        Case "footer"
                            _covPageManager.SetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Footer, e.InnerHtml)

                        Case "body"
                            _covPageManager.SetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Body, e.InnerHtml)
                    End Select
                End If

            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Called by page script when an element is selected; strAlign is matched by substring, "left"
    ''' first, then "center", and anything else counts as right, so "ce center" checks Center. A
    ''' Nothing alignment leaves the buttons unchanged but still records the id.
    ''' </summary>
    Public Sub WB_SelectAndAlign(ByVal strID As String, ByVal strAlign As String)
        _selectedItemId = strID

        With Me
            If strAlign Is Nothing Then
            Else
                If strAlign.Contains("left") Then
                    .btnAlignLeft.Checked = True
                    .btnAlignCenter.Checked = False
                    .btnAlignRight.Checked = False
                ElseIf strAlign.Contains("center") Then
                    .btnAlignLeft.Checked = False
                    .btnAlignCenter.Checked = True
                    .btnAlignRight.Checked = False
                Else
                    .btnAlignLeft.Checked = False
                    .btnAlignCenter.Checked = False
                    .btnAlignRight.Checked = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called by page script to mirror the formatting at the caret into the toolbar; the suppress
    ''' flag keeps these control changes from firing formatting scripts back at the page.
    ''' </summary>
    Public Sub WB_Formatting(ByVal action As String)

        _suppressInvokeScript = True
        Select Case action
            ' Reset is the only action that clears the style buttons and restores Calibri, black
            ' and size 10; Bold, Italic and Underline only ever turn their button on.
            Case "Reset"
                btnHFBold.Checked = False
                btnHFItalic.Checked = False
                btnHFUnderline.Checked = False
                comboFontName.SelectedItem = "Calibri"
                colPickerFont.SelectedColor = Color.Black
                comboFontSize.SelectedItem = "10"
            Case "Underline"
                btnHFUnderline.Checked = True
            Case "Italic"
                btnHFItalic.Checked = True
            Case "Bold"
                btnHFBold.Checked = True
            Case Else
                UpdateFontStyles(action)
        End Select
        _suppressInvokeScript = False
    End Sub

    ''' <summary>
    ''' Expects an action such as "FONT:&lt;font face='Arial' color='#ff0000' style='font-size:
    ''' 12pt'&gt;"; any other text is ignored.
    ''' </summary>
    Private Sub UpdateFontStyles(ByVal action As String)
        'Somehow we need to call back into JS to work up the DOM until we find the style (or
        'lack of) and then populate the UI accordingly
        If action.StartsWith(FontActionName) Then
            'Calculate all the sets first then apply
            Dim htmlElem = wbCanvas.Document.CreateElement("Div")
            ' Parsing the fragment through a scratch div lets the browser build an element whose
            ' attributes and style can be read through HtmlElement.
            htmlElem.InnerHtml = action.Replace(FontActionName, String.Empty)
            htmlElem = htmlElem.FirstChild
            SetFontName(htmlElem)
            SetFontSize(htmlElem)
            SetFontColour(htmlElem)
        End If
    End Sub

    Private Sub SetFontName(ByVal element As HtmlElement)
        ' A font element with no face leaves the current font name selected.
        If element.GetAttribute(FaceAttribute) <> String.Empty Then
            comboFontName.SelectedItem = element.GetAttribute(FaceAttribute)
        End If

    End Sub

    ''' <summary>
    ''' Reads the size out of the style text; e.g. "COLOR: red; FONT-SIZE: 12pt; X: y" is cut to
    ''' "FONT-SIZE: 12pt; X: y", then to "FONT-SIZE: 12pt", then to " 12pt", and finally to "12",
    ''' which is selected in the size combo.
    ''' </summary>
    Private Sub SetFontSize(ByVal element As HtmlElement)
        If element.Style IsNot Nothing Then
            If element.Style.Contains(FontSizeName) Then
                Dim elemSize As String
                elemSize = element.Style
                elemSize = elemSize.Substring(elemSize.IndexOf(FontSizeName, StringComparison.Ordinal))

                ' When FONT-SIZE is the last declaration there is no trailing semicolon, so the
                ' text is kept up to its end.
                If elemSize.Contains(";") Then
                    elemSize = elemSize.Substring(0, elemSize.IndexOf(";", StringComparison.Ordinal))
                End If
                elemSize = elemSize.Replace(FontSizeName & ":", String.Empty)
                elemSize = elemSize.Replace("pt", String.Empty).Trim

                comboFontSize.SelectedItem = elemSize
            End If
        End If
    End Sub

    Private Sub SetFontColour(ByVal element As HtmlElement)
        Dim elemColour As String
        elemColour = element.GetAttribute(ColourAttribute)

        If elemColour <> String.Empty Then
            ' ColorTranslator.FromHtml accepts both "#rrggbb" values and HTML colour names.
            colPickerFont.SelectedColor = ColorTranslator.FromHtml(elemColour)
        End If
    End Sub

    Private Sub btnHFBold_Click(sender As Object, e As EventArgs) Handles btnHFBold.Click
        ' Each formatting control sends a two-item array of action name and value to
        ' FormatSelection; the style toggles pass an empty value.
        FormatSelection(New String() {"Bold", ""})
    End Sub

    Private Sub btnHFItalic_Click(sender As Object, e As EventArgs) Handles btnHFItalic.Click
        FormatSelection(New String() {"Italic", ""})
    End Sub

    Private Sub btnHFUnderline_Click(sender As Object, e As EventArgs) Handles btnHFUnderline.Click
        FormatSelection(New String() {"Underline", ""})
    End Sub

    Private Sub colPickerFont_SelectedColorChanged(sender As Object, e As EventArgs) Handles colPickerFont.SelectedColorChanged
        FormatSelection(New String() {"ForeColor", ColorTranslator.ToHtml(colPickerFont.SelectedColor)})
    End Sub

    Private Sub comboFontName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFontName.SelectedIndexChanged
        FormatSelection(New String() {"FontName", comboFontName.SelectedItem})
    End Sub

    Private Sub comboFontSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFontSize.SelectedIndexChanged
        FormatSelection(New String() {"fontsize", comboFontSize.SelectedItem})
    End Sub

    ''' <summary>
    ''' Does nothing while _suppressInvokeScript is set, so only user changes reach the page.
    ''' </summary>
    Private Sub FormatSelection(ByVal params As String())
        If Not _suppressInvokeScript Then
            Dim script = FormatScript 'Default script name that changes things like text color etc, however we use another script for changing sizes

            ' The size action goes to its own script; every other action uses FormatSelection in
            ' the page.
            If params(0) = "fontsize" Then
                script = FormatFontScript
            End If
            wbCanvas.Document.InvokeScript(script, params)
            ' Returns focus to the browser and its active element so the user can keep typing
            ' where the selection was.
            wbCanvas.Select()
            wbCanvas.Document.ActiveElement.Focus()
        End If
    End Sub

    Private Sub btnAlign_Click(sender As Object, e As EventArgs) Handles btnAlignLeft.Click, btnAlignRight.Click, btnAlignCenter.Click
        ' Nothing happens until the page has reported a selected element.
        If _selectedItemId <> "" Then
            Dim e1 As HtmlElement
            ' The manager is keyed by the title-cased id, e.g. "header" becomes "Header", rather
            ' than by the enPageElems value used elsewhere.
            Dim alignment As String = My.Computer.Info.InstalledUICulture.TextInfo.ToTitleCase(_selectedItemId)
            e1 = wbCanvas.Document.GetElementById(_selectedItemId)
            Dim sAlign As String = ""
            Select Case sender.Name
                Case "btnAlignLeft"
                    btnAlignLeft.Checked = True
                    btnAlignCenter.Checked = False
                    btnAlignRight.Checked = False
                    _covPageManager.SetSeperatorElementAlignment(_selectedPage, alignment, "left")
                    sAlign = "ce left"
                Case "btnAlignCenter"
                    btnAlignLeft.Checked = False
                    btnAlignCenter.Checked = True
                    btnAlignRight.Checked = False
                    _covPageManager.SetSeperatorElementAlignment(_selectedPage, alignment, "center")
                    sAlign = "ce center"
                Case "btnAlignRight"
                    btnAlignLeft.Checked = False
                    btnAlignCenter.Checked = False
                    btnAlignRight.Checked = True
                    _covPageManager.SetSeperatorElementAlignment(_selectedPage, alignment, "right")
                    sAlign = "ce right"
            End Select
            ' The class is set straight on the element here, in the same "ce <alignment>" form
            ' UpdateLayout builds from stored values.
            e1.SetAttribute("className", sAlign)
        End If
    End Sub

    ''' <summary>
    ''' Checks header, body and footer one after another, each in its own call with the parent form
    ''' as owner; _selectedItemId is left as "footer" afterwards, so later alignment and tag buttons
    ''' act on the footer.
    ''' </summary>
    Private Sub btnSpellcheck_Click(sender As Object, e As EventArgs) Handles btnSpellcheck.Click
        Dim htmlDocument As HtmlDocument

        htmlDocument = wbCanvas.Document
        If htmlDocument IsNot Nothing Then
            _selectedItemId = "header"
            Dim toSpellcheck As HtmlElement = htmlDocument.GetElementById(_selectedItemId)

            If IsElementValid(toSpellcheck) Then
                Dim toSpellcheckList As New List(Of HtmlElement)
                toSpellcheckList.Add(toSpellcheck)
                SpellcheckManager.Spellcheck(toSpellcheckList, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, True, False)  '<-- I want to show the form
            End If

            _selectedItemId = "body"
            toSpellcheck = htmlDocument.GetElementById(_selectedItemId)

            If IsElementValid(toSpellcheck) Then
                Dim toSpellcheckList As New List(Of HtmlElement)
                toSpellcheckList.Add(toSpellcheck)
                SpellcheckManager.Spellcheck(toSpellcheckList, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, True, False)  '<-- I want to show the form
            End If

            _selectedItemId = "footer"
            toSpellcheck = htmlDocument.GetElementById(_selectedItemId)

            If IsElementValid(toSpellcheck) Then
                Dim toSpellcheckList As New List(Of HtmlElement)
                toSpellcheckList.Add(toSpellcheck)
                SpellcheckManager.Spellcheck(toSpellcheckList, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, True, False)  '<-- I want to show the form
            End If

            ' Shown once the three Spellcheck calls have returned, even when none of the elements
            ' was valid.
            MessageBox.Show("The spell check is complete.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End If
    End Sub

    ''' <summary>
    ''' An element is usable only if it exists, is backed by a DOM node and has inner HTML.
    ''' </summary>
    Private Function IsElementValid(ByVal element As HtmlElement) As Boolean
        Return element IsNot Nothing AndAlso element.DomElement IsNot Nothing AndAlso element.InnerHtml IsNot Nothing
    End Function

    ''' <summary>
    ''' Spellcheck callback: changed HTML goes into the element and is then written to the manager
    ''' through WB_DocumentUpdated; unchanged results are dropped.
    ''' </summary>
    Private Sub SpellcheckComplete(ByVal strElementID As String, ByVal bIsChanged As Boolean, ByVal strChangedHTML As String)
        If bIsChanged Then
            Dim htmlDocument As HtmlDocument
            htmlDocument = wbCanvas.Document
            If htmlDocument IsNot Nothing Then
                Dim he As HtmlElement = htmlDocument.GetElementById(strElementID)
                If he IsNot Nothing AndAlso he.DomElement IsNot Nothing AndAlso he.InnerHtml IsNot Nothing Then
                    he.InnerHtml = strChangedHTML
                    WB_DocumentUpdated(strElementID)
                End If
            End If
        End If
    End Sub

    Private Sub btnHFLogo_Click(sender As Object, e As EventArgs) Handles btnLogo.Click
        Try
            ' The filter string is built from the installed GDI+ encoders, one "Name (ext)|ext"
            ' pair each, followed by an All Picture Files entry.
            Dim ofd = New OpenFileDialog With {.Filter = ""}

            Dim imgCodecList = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            Dim strJoin = String.Empty
            Dim filterIndex = 0
            Dim strAllFiles = String.Empty

            For Each ImageCodecInfo In imgCodecList
                ' Strips the first eight characters of the codec name and swaps Codec for Files,
                ' so a name such as "Built-in BMP Codec" becomes "BMP Files".
                Dim formatName = ImageCodecInfo.CodecName.Substring(8).Replace("Codec", "Files").Trim()
                ofd.Filter = String.Format("{0}{1}{2} ({3})|{3}", ofd.Filter, strJoin, formatName, ImageCodecInfo.FilenameExtension)
                strJoin = "|"
                filterIndex += 2
                strAllFiles = String.Format("{0}{1}{2}", strAllFiles, ImageCodecInfo.FilenameExtension, ";")
            Next

            ofd.Filter = String.Format("{0}{1}{2} |{3}", ofd.Filter, strJoin, "All Picture Files", strAllFiles.TrimEnd(";"))
            ' filterIndex grows by 2 per encoder, so with 5 encoders it is 10 and FilterIndex
            ' becomes 10 \ 2 + 1 = 6, which is the All Picture Files entry after the five encoder
            ' entries.
            ofd.FilterIndex = filterIndex \ 2 + 1

            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The image is loaded only to check its size and is disposed by the Using block
                ' before the file is stored.
                Using newlyAddedImage = System.Drawing.Image.FromFile(ofd.FileName)
                ' Images wider or taller than 800 pixels are refused with a message naming the
                ' page type, e.g. "chapter pages", and nothing is inserted.
                If (newlyAddedImage.Width > 800 OrElse
                    newlyAddedImage.Height > 800) Then
                    Dim coverpageText As String
                    Select Case _selectedPage
                        Case TypographicManager.enSeperatorPages.Cover
                            coverpageText = "cover page"
                        Case Else
                            coverpageText = _selectedPage.ToString.ToLower & " pages"
                    End Select
                    Dim strMessage = String.Format("The selected logo file is too large to be used in the {4}." & vbNewLine &
                                                   "Logos can be no larger than {0} x {1} pixels. The selected logo is {2} x {3} pixels.",
                                                   800,
                                                   800,
                                                   newlyAddedImage.Width.ToString(),
                                                   newlyAddedImage.Height.ToString(),
                                                   coverpageText)
                    MessageBox.Show(Me, strMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
                End Using

                ' The image is stored in a new object store for the current specification, and the
                ' page inserts an img pointing at the store's temporary copy, with the store's id
                ' in a guid attribute; the save structure is written afterwards.
                Dim commonStore = ObjectStore.CreateObjectStore(PublishingManager.SharedManager.Spec)
                commonStore.AddImageFromPath(ofd.FileName)
                commonStore.Add(False, Nothing, SaveListItemType.Add)
                Dim tempLoc As String = commonStore.GetTempLocation()
                wbCanvas.Document.InvokeScript("InsertLink", New Object() {"nbso://PrintImg", "<img src=""" & tempLoc & """ guid=""" & commonStore.ObjectID.ToString() & """  />"})
                wbCanvas.Select()
                wbCanvas.Document.ActiveElement.Focus()
                PublishingManager.SharedManager.Spec.SaveListManager.SaveStructure()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Critical, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a field tag built from the button caption, e.g. a caption "X" gives "[!X]", at the
    ''' caret of the selected element.
    ''' </summary>
    Private Sub btnHFTag_Click(sender As Object, e As EventArgs) Handles btnSectCode.Click, btnSectTitle.Click, btnRevDate.Click, btnRevCode.Click, btnRevLabel.Click, btnRevReason.Click,
        btnRevSummary.Click, btnRevAmendedClauseDetails.Click, btnJobRef.Click, btnSpecTitle.Click, btnChapTitle.Click, btnAppendixTitle.Click, btnRptTitle.Click, btnGroupTitle.Click, btnDate.Click, btnTime.Click, btnPageNo.Click, btnPageTotal.Click, btnPageXY.Click
        If _selectedItemId IsNot Nothing Then
            If _selectedItemId <> "" Then
                wbCanvas.Document.InvokeScript("InsertLink", New Object() {"nbso://Print", "[!" & sender.Text & "]"})
                wbCanvas.Select()
                wbCanvas.Document.ActiveElement.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes all three elements of the current page to the manager, in the same way a layout or
    ''' tab change flushes the selected one.
    ''' </summary>
    Friend Sub FlushCoverPage()
        WB_DocumentUpdated("header")
        WB_DocumentUpdated("footer")
        WB_DocumentUpdated("body")
    End Sub

    Private Sub SuperTabStrip1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.SuperTabStripSelectedTabChangedEventArgs) Handles SuperTabStrip1.SelectedTabChanged
        ' Before Init nothing is flushed or redrawn.
        If _isInit Then
            ' Flushes the element being edited into the old page before _selectedPage changes;
            ' doing it afterwards would store it under the new page.
            WB_DocumentUpdated(_selectedItemId)
            ' A tab caption outside this list leaves _selectedPage as it was, but the canvas is
            ' still rebuilt.
            Select Case e.NewValue.Text
                Case "Cover"
                    _selectedPage = TypographicManager.enSeperatorPages.Cover
                Case "Chapter"
                    _selectedPage = TypographicManager.enSeperatorPages.Chapter
                Case "Group"
                    _selectedPage = TypographicManager.enSeperatorPages.Group
                Case "Section"
                    _selectedPage = TypographicManager.enSeperatorPages.Section
                Case "System"
                    _selectedPage = TypographicManager.enSeperatorPages.System
                Case "Appendix"
                    _selectedPage = TypographicManager.enSeperatorPages.Appendix
            End Select
            UpdateLayout()
            SetDocumentCaret()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the canvas for _selectedPage: it copies the stored layout's template in, fills the
    ''' placeholders with stored HTML, applies the stored alignment classes, and then syncs the
    ''' alignment buttons. A stored layout outside 1 to 6 shows layout 1.
    ''' </summary>
    Private Sub UpdateLayout()
        Dim newLayout As HtmlElement
        Dim alignment As String
        Dim layoutIndex As Integer = _covPageManager.GetSeperatorLayout(_selectedPage)
        Select Case layoutIndex
            Case 1
                newLayout = wbCanvas.Document.GetElementById("Layout1")
            Case 2
                newLayout = wbCanvas.Document.GetElementById("Layout2")
            Case 3
                newLayout = wbCanvas.Document.GetElementById("Layout3")
            Case 4
                newLayout = wbCanvas.Document.GetElementById("Layout4")
            Case 5
                newLayout = wbCanvas.Document.GetElementById("Layout5")
            Case 6
                newLayout = wbCanvas.Document.GetElementById("Layout6")
            Case Else
                newLayout = wbCanvas.Document.GetElementById("Layout1")
        End Select
        ' A browser with no page (Mono's has no engine) has no canvas to fill.
        If wbCanvas.Document Is Nothing Then Return
        Dim canvasElement As HtmlElement
        canvasElement = wbCanvas.Document.GetElementById("canvas")
        ' Copying the template back first restores the placeholders that an earlier fill consumed.
        canvasElement.InnerHtml = newLayout.InnerHtml
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##HEADER##", " id='header' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Header))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##FOOTER##", " id='footer' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Footer))
        canvasElement.InnerHtml = canvasElement.InnerHtml.Replace(">##BODY##", " id='body' >" & _covPageManager.GetSeperatorElement(_selectedPage, TypographicManager.enPageElems.Body))
        Dim e1 As HtmlElement = wbCanvas.Document.GetElementById("header")
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Header))
        e1 = wbCanvas.Document.GetElementById("body")
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Body))
        e1 = wbCanvas.Document.GetElementById("footer")
        e1.SetAttribute("className", "ce " & _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Footer))
        wbCanvas.Document.InvokeScript("UpdateFormattings")

        _suppressInvokeScript = True
        Select Case _selectedItemId
            Case "header"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Header)
            Case "body"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Body)
            Case "footer"
                alignment = _covPageManager.GetSeperatorElementAlignment(_selectedPage, TypographicManager.enPageElems.Footer)
            Case Else
                alignment = ""
        End Select
        Select Case alignment
            Case "left"
                btnAlignLeft.Checked = True
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = False
            Case "right"
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = True
                btnAlignCenter.Checked = False
            Case "center"
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = True
            Case Else
                btnAlignLeft.Checked = False
                btnAlignRight.Checked = False
                btnAlignCenter.Checked = False
        End Select
        _suppressInvokeScript = False
    End Sub

    ''' <summary>
    ''' Like the other per-page boxes, the change is stored only after Init, through IncludePage.
    ''' </summary>
    Private Sub cbIncludeCover_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeCover.CheckedChanged
        IncludePage(TypographicManager.enSeperatorPages.Cover, cbIncludeCover.Checked)
    End Sub

    Private Sub cbIncludeToc_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeToc.CheckedChanged
        ' The table of contents setting lives on ContentManager, not on the separator page
        ' settings.
        If _isInit Then
            ContentManager.SharedManager.ShowTableOfContents = cbIncludeToc.Checked
        End If
    End Sub

    Private Sub cbIncludeGroup_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeGroup.CheckedChanged
        IncludePage(TypographicManager.enSeperatorPages.Group, cbIncludeGroup.Checked)
    End Sub

    Private Sub cbIncludeSystem_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeSystem.CheckedChanged
        IncludePage(TypographicManager.enSeperatorPages.System, cbIncludeSystem.Checked)
    End Sub

    Private Sub cbIncludeAppendix_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeAppendix.CheckedChanged
        IncludePage(TypographicManager.enSeperatorPages.Appendix, cbIncludeAppendix.Checked)
    End Sub

    Private Sub cbIncludeChapter_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeChapter.CheckedChanged
        IncludePage(TypographicManager.enSeperatorPages.Chapter, cbIncludeChapter.Checked)
    End Sub

    Private Sub IncludePage(ByVal page As TypographicManager.enSeperatorPages, ByVal checked As Boolean)
        If _isInit Then
            _covPageManager.SetSeparatorPageIncluded(page, checked)
        End If
    End Sub

    ''' <summary>
    ''' Unchecking clears and disables the per-type boxes; the Chapter, Group, System and Appendix
    ''' handlers then record those pages as excluded through IncludePage. Checking again only
    ''' enables the boxes and does not restore earlier ticks. The cover box is never affected.
    ''' </summary>
    Private Sub cbIncludeSeparators_CheckedChanged(sender As Object, e As EventArgs) Handles cbIncludeSeparators.CheckedChanged
        If _isInit Then
            ContentManager.SharedManager.ShowSeparatorPages = cbIncludeSeparators.Checked
            If Not cbIncludeSeparators.Checked Then
                cbIncludeChapter.Checked = False
                cbIncludeGroup.Checked = False
                cbIncludeSection.Checked = False
                cbIncludeSystem.Checked = False
                cbIncludeAppendix.Checked = False
                cbIncludeChapter.Enabled = False
                cbIncludeGroup.Enabled = False
                cbIncludeSection.Enabled = False
                cbIncludeSystem.Enabled = False
                cbIncludeAppendix.Enabled = False
            Else
                cbIncludeChapter.Enabled = True
                cbIncludeGroup.Enabled = True
                cbIncludeSection.Enabled = True
                cbIncludeSystem.Enabled = True
                cbIncludeAppendix.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires both when the control is shown and when it is hidden, including during teardown, which
    ''' SetDocumentCaret guards against.
    ''' </summary>
    Private Sub ucCoverPage_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        SetDocumentCaret()
    End Sub

    Private Sub SetDocumentCaret()
        ' VisibleChanged also fires while the control is being torn down, so a disposed browser is
        ' skipped, and so is a browser with no page yet (Mono raises VisibleChanged while the form is built).
        If Not wbCanvas.IsDisposed AndAlso Not wbCanvas.Disposing AndAlso wbCanvas.Document IsNot Nothing Then
            ' Focuses the document and runs the page's SetCaret script; it is also called after a
            ' tab change.
            wbCanvas.Document.Focus()
            wbCanvas.Document.InvokeScript("SetCaret")
        End If
    End Sub

End Class
