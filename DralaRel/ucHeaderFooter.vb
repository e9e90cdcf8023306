' Hosts two scripted HTML editors, one for the header and one for the footer, whose left, center
' and right cells are loaded from and written back to the shared TypographicManager. The
' constructor loads the same template into both browsers and exposes this control to their script.
' CheckLoaded must run once the documents exist, to fill the cells, the panel layout and the
' include flags. Page script calls back into the public WB_ methods to push edited HTML, report
' the selected cell and show formatting on the ribbon. Ribbon handlers go the other way through
' InvokeScript, which _suppressScript blocks while the control sets its own values; _selectedItem
' names the cell that logo, tag, alignment and spellcheck actions work on.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.UI
Imports DorvaBex
Imports FenneTro
Imports FenneTro.Transform
Imports SelvoTo
Imports DevComponents.DotNetBar

''' <summary>
''' ComVisible is required so that the browsers' ObjectForScripting, set to this instance, can reach
''' its public methods from page script.
''' </summary>
<ComVisible(True)> <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> Public Class ucHeaderFooter

    ''' <summary>
    ''' Used for font actions in HF browsers.
    ''' </summary>
    Private Const FontSizeName As String = "FONT-SIZE"

    ''' <summary>
    ''' Tag used in places where font face needs to be updated i.e. HF
    ''' </summary>
    Private Const FontActionName As String = "FONT:"

    ''' <summary>
    ''' Used to pick color for changing font style in a browser.
    ''' </summary>
    Private Const ColourAttribute As String = "color"

    ''' <summary>
    ''' Used to pick the font face so that the correct value is displayed in the corresponding ribbon.
    ''' </summary>
    Private Const FaceAttribute As String = "face"

    ''' <summary>
    ''' Shared typographic manager used by the control.
    ''' </summary>
    Private _typographicManager As TypographicManager

    ''' <summary>
    ''' Current selected item
    ''' </summary>
    Private _selectedItem As String

    ''' <summary>
    ''' Flag to determine if setup has been run 
    ''' </summary>
    Private _isSetup As Boolean

    ''' <summary>
    ''' Boolean to determine if webbrowser editors should response to JS calls.
    ''' </summary>
    ''' <remarks>Set to True if no webbrowsers should use JavaScript.</remarks>
    Private _suppressScript As Boolean

    ''' <summary>
    ''' Fills the font name and size combos for both sections; it is created before SetFontNames and
    ''' SetFontSizes run, since both use it.
    ''' </summary>
    Private ReadOnly _fontProvider As FontsProvider

    ''' <summary>
    ''' Pseudo enum for determining which source to work with.
    ''' </summary>
    Public Enum Source
        ''' <summary>
        ''' Members start at 1, so an uninitialised Source value of 0 matches neither member and
        ''' ActiveBrowser returns Nothing for it.
        ''' </summary>
        Header = 1
        Footer = 2
    End Enum

#Region "Initialisation"


    ''' <summary>
    ''' Only prepares the browsers. A document assigned through DocumentStream loads asynchronously,
    ''' so the cells are filled later by CheckLoaded rather than here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        _fontProvider = New FontsProvider()

        _selectedItem = String.Empty

        ' The template text carries a #JQUERY# placeholder, and the script library text is inlined
        ' in its place, so the page needs no separate script file.
        Dim hfTemplate As String = My.Resources.hfCanvas

        hfTemplate = hfTemplate.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)

        Dim docWriter As MemoryStream

        ' The HTML is turned into bytes because DocumentStream takes a stream rather than a
        ' string.
        docWriter = New MemoryStream(System.Text.Encoding.Default.GetBytes(hfTemplate))
        wbHeader.DocumentStream = docWriter
        ' Setting ObjectForScripting to Me lets page script call IsEmbedded, WB_KWUpdated,
        ' WB_KWSelect and WB_Formatting through window.external.
        wbHeader.ObjectForScripting = Me

        ' Each browser gets its own stream over the same bytes, because reading a stream advances
        ' its position and a shared stream would leave the second browser at its end.
        docWriter = New MemoryStream(System.Text.Encoding.Default.GetBytes(hfTemplate))
        wbFooter.DocumentStream = docWriter
        wbFooter.ObjectForScripting = Me

        ' Fills the lists from which CheckLoaded and WB_Formatting later select "Calibri" and
        ' "10".
        SetFontNames()
        SetFontSizes()

    End Sub

    ''' <summary>
    ''' Sets the different fonts available to the HF ribbon control items
    ''' </summary>
    Private Sub SetFontNames()
        ' The same provider fills both combos, so the header and footer offer the same choices.
        _fontProvider.PopulateFontNames(comboHFontName)
        _fontProvider.PopulateFontNames(comboFFontName)
    End Sub

    ''' <summary>
    ''' Sets the font sizes within the ribbon font size controls.
    ''' </summary>
    Private Sub SetFontSizes()
        _fontProvider.PopulateFontSizes(comboHFontSize)
        _fontProvider.PopulateFontSizes(comboFFontSize)
    End Sub

    ''' <summary>
    ''' Loads both editors from the shared manager once; pass True to force a reload, for example
    ''' after the manager's data changes. While either browser has no document it returns early and
    ''' leaves _isSetup False, so a later call tries again.
    ''' </summary>
    Friend Sub CheckLoaded(Optional bSetupOverride As Boolean = False)

        If bSetupOverride OrElse Not _isSetup Then

            ' Browsers with no page (Mono's have no engine) have nothing to set up.
            If wbHeader.Document Is Nothing OrElse wbFooter.Document Is Nothing Then Return
            ' The manager is fetched here rather than in the constructor. VisibleChanged also
            ' refreshes it, and every later handler depends on it being set.
            _typographicManager = TypographicManager.SharedManager

            ' Raised while defaults are applied, so the combo, colour picker and checkbox change
            ' events fired below neither run script against half-loaded documents nor write the
            ' defaults back to the manager.
            _suppressScript = True

            ' These are ribbon defaults only; the cell HTML loaded below keeps its own formatting.
            colHPickerFont.SelectedColor = Color.Black
            colFPickerFont.SelectedColor = Color.Black

            Me.comboHFontName.SelectedItem = "Calibri"
            Me.comboFFontName.SelectedItem = "Calibri"

            Me.comboHFontSize.SelectedItem = "10"
            Me.comboFFontSize.SelectedItem = "10"

            ' Because _suppressScript is set, cbIncludeHeaders_CheckedChanged returns at once, so
            ' the panel and background update is repeated inline here.
            cbIncludeHeaders.Checked = _typographicManager.IncludeHeaders

            If cbIncludeHeaders.Checked Then
                pnlHeaderEditor.Enabled = True
                ' An empty style clears the grey background that marks an excluded section.
                wbHeader.Document.Body.Style = ""
            Else
                pnlHeaderEditor.Enabled = False
                wbHeader.Document.Body.Style = " background-color:#eeeeee;"
            End If

            ' Tells the page script which section it lives in, so its callbacks pass "Header" as
            ' their source; WB_KWUpdated and WB_Formatting treat any other source as the footer.
            wbHeader.Document.InvokeScript("SetSource", New Object() {"Header"})

            With wbHeader.Document
                Dim left = .GetElementById("left")

                ' Each cell gets its stored HTML and a class of "hf" followed by its stored
                ' alignment, the same form that UpdateAlignment writes later.
                left.InnerHtml = _typographicManager.GetHTMLHF_Left(True)
                left.SetAttribute("className", "hf " + _typographicManager.GetAlignment(True, "left"))

                Dim center = .GetElementById("center")

                center.InnerHtml = _typographicManager.GetHTMLHF_Center(True)
                center.SetAttribute("className", "hf " + _typographicManager.GetAlignment(True, "center"))

                Dim right = .GetElementById("right")

                right.InnerHtml = _typographicManager.GetHTMLHF_Right(True)
                right.SetAttribute("className", "hf " + _typographicManager.GetAlignment(True, "right"))

                ' The panel count picks the table layout. With 1 only the centre column shows, at
                ' full width; with 2 the centre is hidden and left and right get 50% each; with 3
                ' all styles are cleared. Any other value leaves the template styles as they are.
                ' The column ids are spelled "td.centre" while the editable cell is "center", and
                ' the lookups rely on those exact ids.
                Dim buttonsToSet As Integer = _typographicManager.GetNumberOfPanels(True)

                Select Case buttonsToSet
                    Case 1
                        .GetElementById("td.left").Style = "display:none;"
                        .GetElementById("td.centre").Style = "width:100%"
                        .GetElementById("td.right").Style = "display:none;"
                        Exit Select

                    Case 2
                        .GetElementById("td.left").Style = "width:50%"
                        .GetElementById("td.centre").Style = "display:none;"
                        .GetElementById("td.right").Style = "width:50%"
                        Exit Select
                    Case 3
                        'three panels
                        .GetElementById("td.left").Style = ""
                        .GetElementById("td.centre").Style = ""
                        .GetElementById("td.right").Style = ""
                End Select

            End With

            ' The footer block mirrors the header block, with False passed to every manager getter
            ' in place of True.
            cbIncludeFooters.Checked = _typographicManager.IncludeFooters

            If cbIncludeFooters.Checked Then
                pnlFooterEditor.Enabled = True
                wbFooter.Document.Body.Style = ""
            Else
                pnlFooterEditor.Enabled = False
                wbFooter.Document.Body.Style = " background-color:#eeeeee;"
            End If

            ' Script source for the footer page; it must be the exact string "Footer" or "Header"
            ' that the callbacks compare against.
            wbFooter.Document.InvokeScript("SetSource", New Object() {"Footer"})

            With wbFooter.Document
                Dim left = .GetElementById("left")

                left.InnerHtml = _typographicManager.GetHTMLHF_Left(False)
                left.SetAttribute("className", "hf " + _typographicManager.GetAlignment(False, "left"))

                Dim center = .GetElementById("center")

                center.InnerHtml = _typographicManager.GetHTMLHF_Center(False)
                center.SetAttribute("className", "hf " + _typographicManager.GetAlignment(False, "center"))

                Dim right = .GetElementById("right")

                right.InnerHtml = _typographicManager.GetHTMLHF_Right(False)
                right.SetAttribute("className", "hf " + _typographicManager.GetAlignment(False, "right"))

                Dim buttonsToSet As Integer = _typographicManager.GetNumberOfPanels(False)

                Select Case buttonsToSet
                    Case 1
                        .GetElementById("td.left").Style = "display:none;"
                        .GetElementById("td.centre").Style = "width:100%"
                        .GetElementById("td.right").Style = "display:none;"
                        Exit Select

                    Case 2
                        .GetElementById("td.left").Style = "width:50%"
                        .GetElementById("td.centre").Style = "display:none;"
                        .GetElementById("td.right").Style = "width:50%"
                        Exit Select

                    Case 3
                        'three panels
                        .GetElementById("td.left").Style = ""
                        .GetElementById("td.centre").Style = ""
                        .GetElementById("td.right").Style = ""
                End Select

            End With

            ' Focus goes to the ribbon rather than into a browser once loading ends.
            cbIncludeHeaders.Focus()

            ' Cleared only after both documents are filled, so ribbon changes from here on reach
            ' script and the manager.
            _suppressScript = False

            ' Marks the load as done, so later calls without the override do nothing.
            _isSetup = True

        End If

    End Sub


    ''' <summary>
    ''' The section and the count are read from the sender's Name by late binding. A name containing
    ''' "H" means header, and the first of "1" or "2" found sets the count, otherwise 3. For example
    ''' btnF2Panels has no "H" and contains "2", so the footer gets two panels; renaming these
    ''' buttons changes what they do.
    ''' </summary>
    Private Sub btnPanels_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnH1Panels.Click, btnH2Panels.Click, btnH3Panels.Click, btnF1Panels.Click, btnF2Panels.Click, btnF3Panels.Click

        Try
            Dim buttonsToSet As Integer

            Dim isHeader = sender.Name.contains("H")
            Dim browserDoc As HtmlDocument

            If sender.Name.contains("1") Then
                buttonsToSet = 1
            ElseIf sender.Name.contains("2") Then
                buttonsToSet = 2
            Else
                buttonsToSet = 3
            End If

            If isHeader = True Then
                browserDoc = wbHeader.Document
            Else
                browserDoc = wbFooter.Document
            End If

            ' After the layout changes, focus moves to a visible cell: "center" for one panel,
            ' since left is hidden, otherwise "left".
            Select Case buttonsToSet
                Case 3
                    'three panels
                    browserDoc.GetElementById("td.left").Style = ""
                    browserDoc.GetElementById("td.centre").Style = ""
                    browserDoc.GetElementById("td.right").Style = ""
                    browserDoc.GetElementById("left").Focus()
                    Exit Select

                Case 2
                    browserDoc.GetElementById("td.left").Style = "width:50%"
                    browserDoc.GetElementById("td.centre").Style = "display:none;"
                    browserDoc.GetElementById("td.right").Style = "width:50%"
                    browserDoc.GetElementById("left").Focus()
                    Exit Select

                Case 1
                    browserDoc.GetElementById("td.left").Style = "display:none;"
                    browserDoc.GetElementById("td.centre").Style = "width:100%"
                    browserDoc.GetElementById("td.right").Style = "display:none;"
                    browserDoc.GetElementById("center").Focus()
                    Exit Select
            End Select

            ' The manager is updated after the DOM, so an exception in the DOM steps skips the
            ' store update and is only logged.
            _typographicManager.SetNumberOfPanels(isHeader, buttonsToSet)

        Catch ex As Exception
            ' Errors are logged, not shown, so the user gets no message if the layout change
            ' fails.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the visibility of the header row DIV
    ''' </summary>
    Private Sub cbIncludeHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeHeaders.CheckedChanged
        ' Returns during CheckLoaded so the loaded value is not written back; CheckLoaded applies
        ' the panel and background state itself.
        If _suppressScript Then Return

        ' The store is written first; when the section is excluded, the editor panel is disabled
        ' and the page body greyed.
        _typographicManager.IncludeHeaders = cbIncludeHeaders.Checked

        If cbIncludeHeaders.Checked Then
            pnlHeaderEditor.Enabled = True
            wbHeader.Document.Body.Style = ""
        Else
            pnlHeaderEditor.Enabled = False
            wbHeader.Document.Body.Style = " background-color:#eeeeee;"
        End If
    End Sub

    ''' <summary>
    ''' Sets the visiblity of the footers row DIV
    ''' </summary>
    Private Sub cbIncludeFooters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeFooters.CheckedChanged
        ' Same rule as the header handler: suppressed during loading, otherwise the store is
        ' written before the visual state.
        If _suppressScript Then Return

        _typographicManager.IncludeFooters = cbIncludeFooters.Checked

        If cbIncludeFooters.Checked Then
            pnlFooterEditor.Enabled = True
            wbFooter.Document.Body.Style = ""
        Else
            pnlFooterEditor.Enabled = False
            wbFooter.Document.Body.Style = " background-color:#eeeeee;"
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus from the control itself to its first ribbon checkbox.
    ''' </summary>
    Private Sub ucHeaderFooter_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        cbIncludeHeaders.Focus()
    End Sub

    ''' <summary>
    ''' Refreshes the manager reference on each visibility change, but only when both shared
    ''' managers exist; otherwise the previous reference is kept.
    ''' </summary>
    Private Sub ucHeaderFooter_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        Try
            If TypographicManager.SharedManager Is Nothing Then Return

            If ContentManager.SharedManager Is Nothing Then Return

            _typographicManager = TypographicManager.SharedManager

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the height of the given header/footer element.
    ''' </summary>
    ''' <param name="bIsHeader">True if Header, otherwise False.</param>
    ''' <remarks>Presumes that the typographic manager has already been set.</remarks>
    Private Sub SetHeaderFooterHeight(ByVal bIsHeader As Boolean)
        ' The height is stored in points for the given section and depends on the rendered content
        ' of all three cells.
        Dim hfDocument As HtmlDocument

        If bIsHeader Then
            hfDocument = wbHeader.Document
        Else
            hfDocument = wbFooter.Document
        End If

        ' Each cell is measured by copying its HTML into a matching hidden test cell and reading
        ' the rendered height, keeping the tallest. The test table is shown only while measuring,
        ' because an element under display:none has no layout and reports zero height.
        Dim left = hfDocument.GetElementById("left")
        Dim leftTest = hfDocument.GetElementById("leftTest")
        Dim tblTest = hfDocument.GetElementById("tblTest")
        tblTest.Style = ""

        Dim height As Double = 0

        leftTest.InnerHtml = left.InnerHtml
        ' ClientRectangle height is in screen pixels, not points.
        height = leftTest.ClientRectangle.Height

        Dim center = hfDocument.GetElementById("center")
        Dim centerTest = hfDocument.GetElementById("centerTest")
        centerTest.InnerHtml = center.InnerHtml
        If height < centerTest.ClientRectangle.Height Then height = centerTest.ClientRectangle.Height


        Dim right = hfDocument.GetElementById("right")
        Dim rightTest = hfDocument.GetElementById("rightTest")
        rightTest.InnerHtml = right.InnerHtml
        If height < rightTest.ClientRectangle.Height Then height = rightTest.ClientRectangle.Height

        tblTest.Style = "display:none;"

        ' Converts pixels to points as pixels × 72 / DPI. At 96 DPI a tallest cell of 40 pixels
        ' gives 40 × 72 / 96 = 30 points.
        Dim g As Graphics = Me.CreateGraphics()
        height = height * 72 / g.DpiX
        g.Dispose()

        ' Stores the converted point height in the manager for the given section.
        _typographicManager.SetHeight(bIsHeader, height)
    End Sub

    ''' <summary>
    ''' Pushes all six cells from the documents into the manager, and each push also re-measures its
    ''' section's height. It does nothing until CheckLoaded or VisibleChanged has set the manager.
    ''' </summary>
    Friend Sub FlushHF()

        If _typographicManager IsNot Nothing Then
            WB_KWUpdated("left", "Header")
            WB_KWUpdated("center", "Header")
            WB_KWUpdated("right", "Header")

            WB_KWUpdated("left", "Footer")
            WB_KWUpdated("center", "Footer")
            WB_KWUpdated("right", "Footer")
        End If
    End Sub

#End Region

#Region "Webbrowser Control"

    ''' <summary>
    ''' Method to determine if object is hosted within a browser.
    ''' </summary>
    ''' <returns>True if hosted in a browser, otherwise False</returns>
    ''' <remarks>Used by the JavaScript on this page. Do not remove</remarks>
    Public Function IsEmbedded() As Boolean
        ' Always True, since this method can only be reached when the control is hosted as a
        ' browser's scripting object.
        Return True
    End Function

    ''' <summary>
    ''' Called by page script after a cell is edited, and by FlushHF. Any source other than "Header"
    ''' is taken as the footer. An id other than left, center or right stores nothing but still
    ''' re-measures the height.
    ''' </summary>
    Public Sub WB_KWUpdated(ByVal strID As String, ByVal strSource As String)
        Dim bIsHeader As Boolean
        Dim browserDoc As HtmlDocument
        Dim updatedHtml As HtmlElement

        If strSource = "Header" Then
            bIsHeader = True
            browserDoc = wbHeader.Document
        Else
            bIsHeader = False
            browserDoc = wbFooter.Document
        End If

        updatedHtml = browserDoc.GetElementById(strID)

        If bIsHeader Then

            Select Case strID
                Case "left"
                    _typographicManager.UpdateHeaderLeft(updatedHtml.InnerHtml)
                Case "center"
                    _typographicManager.UpdateHeaderCenter(updatedHtml.InnerHtml)
                Case "right"
                    _typographicManager.UpdateHeaderRight(updatedHtml.InnerHtml)
            End Select
        Else
            Select Case strID
                Case "left"
                    _typographicManager.UpdateFooterLeft(updatedHtml.InnerHtml)
                Case "center"
                    _typographicManager.UpdateFooterCenter(updatedHtml.InnerHtml)
                Case "right"
                    _typographicManager.UpdateFooterRight(updatedHtml.InnerHtml)
            End Select
        End If


        ' The height is recomputed on every update, because an edit may have changed which cell is
        ' tallest.
        SetHeaderFooterHeight(bIsHeader)

    End Sub

    ''' <summary>
    ''' Called by script when a cell is selected. It records the cell's id for later logo, tag,
    ''' alignment and spellcheck actions, then shows that cell's alignment on the ribbon. The id is
    ''' stored even when alignment is Nothing. Alignment is matched by substring, "left" first and
    ''' then "center", with anything else taken as right, so a class string such as "hf center"
    ''' checks the centre button.
    ''' </summary>
    Public Sub WB_KWSelect(ByVal id As String, ByVal alignment As String, ByVal source As String)
        _selectedItem = id

        Dim isHeader As Boolean = source = "Header"

        If alignment Is Nothing Then Return

        If isHeader Then

            If alignment.Contains("left") Then
                EnableHeaderAlignLeft()
            ElseIf alignment.Contains("center") Then
                EnableHeaderAlignCenter()
            Else
                EnableHeaderAlignRight()
            End If
        Else
            If alignment.Contains("left") Then
                EnableFooterAlignLeft()
            ElseIf alignment.Contains("center") Then
                EnableFooterAlignCenter()
            Else
                EnableFooterAlignRight()
            End If
        End If

    End Sub

#Region "Content/Style changes"

    ''' <summary>
    ''' Updates the style (bold, italic,underline) of the text in the containing div
    ''' </summary>
    ''' <param name="action">The action to perform.</param>
    ''' <param name="browserName">The selectable div that was clicked on.</param>
    Private Sub UpdateFontStyles(action As String, ByVal browserName As String)
        ' Handles only actions that start with "FONT:"; all others are ignored. The rest of the
        ' string is parsed as HTML by placing it in a detached div, and its first child is read
        ' for face, size and colour. It runs inside WB_Formatting, whose suppression flag stops
        ' the combo changes from sending formatting back to script.
        Dim hfSource As Source = If(browserName = "Header", Source.Header, Source.Footer)

        Dim selectedBrowser As QUAVOVEXWebBrowser = ActiveBrowser(hfSource)
        If action.StartsWith(FontActionName) Then
            'Font name.
            Dim nodeCollection As HtmlElement = selectedBrowser.Document.CreateElement("Div")
            nodeCollection.InnerHtml = action.Replace(FontActionName, String.Empty)
            ' Only this first element is inspected; its children and any siblings are ignored.
            Dim element As HtmlElement = nodeCollection.FirstChild

            SetFontName(element, hfSource)

            SetFontSize(element, hfSource)

            SetFontColour(element, hfSource)

        End If
    End Sub

    ''' <summary>
    ''' Updates the font face control based on which selection is in place
    ''' </summary>
    ''' <param name="element">The font face to be set</param>
    ''' <param name="source">Determines whether the actiosn should be performed on the header or footer.</param>
    Private Sub SetFontName(ByVal element As HtmlElement, ByVal source As Source)
        ' An empty face attribute leaves the combo unchanged; otherwise the face text is selected
        ' as it stands.
        Dim fontControl = If(source = ucHeaderFooter.Source.Header, comboHFontName, comboFFontName)

        If element.GetAttribute(FaceAttribute) <> String.Empty Then
            fontControl.SelectedItem = element.GetAttribute(FaceAttribute)
        End If
    End Sub

    ''' <summary>
    ''' Updates the font size control based on which selection is in place
    ''' </summary>
    ''' <param name="element">The font size to be set</param>
    ''' <param name="source">Determines whether the actiosn should be performed on the header or footer.</param>
    Private Sub SetFontSize(ByVal element As HtmlElement, ByVal source As Source)
        Dim fontControl = If(source = ucHeaderFooter.Source.Header, comboHFontSize, comboFFontSize)

        ' Finds "FONT-SIZE" in the inline style, cuts at the next ";", then strips "FONT-SIZE:"
        ' and "pt". For "COLOR: red; FONT-SIZE: 12pt; X" this yields "FONT-SIZE: 12pt", then "12",
        ' which is selected. The match is ordinal, so only upper-case style text is found.
        If element.Style IsNot Nothing AndAlso element.Style.Contains(FontSizeName) Then
            Dim fontSizeString As String = element.Style

            fontSizeString = fontSizeString.Substring(fontSizeString.IndexOf(FontSizeName, StringComparison.Ordinal))

            If fontSizeString.Contains(";") Then
                fontSizeString = fontSizeString.Substring(0, fontSizeString.IndexOf(";", StringComparison.Ordinal))
            End If

            fontSizeString = fontSizeString.Replace("FONT-SIZE:", String.Empty)
            fontSizeString = fontSizeString.Replace("pt", String.Empty).Trim()

            fontControl.SelectedItem = fontSizeString

        End If
    End Sub

    ''' <summary>
    ''' Updates the font colour control based on which selection is in place
    ''' </summary>
    ''' <param name="element">The font colour to be set</param>
    ''' <param name="source">Determines whether the actiosn should be performed on the header or footer.</param>
    Private Sub SetFontColour(ByVal element As HtmlElement, ByVal source As Source)
        Dim colourPicker = If(source = ucHeaderFooter.Source.Header, colHPickerFont, colFPickerFont)

        ' The colour attribute is parsed by ColorTranslator.FromHtml, which accepts forms such as
        ' "#ff0000" and named colours; an empty attribute leaves the picker unchanged.
        Dim colour As String = element.GetAttribute(ColourAttribute)

        If colour <> String.Empty Then
            colourPicker.SelectedColor = ColorTranslator.FromHtml(colour)
        End If

    End Sub

    ''' <summary>
    ''' Called by script to report the formatting at the cursor so the ribbon can show it.
    ''' _suppressScript is raised for the whole call, so setting buttons, combos and pickers here
    ''' does not send formatting back to the browser, and Finally clears the flag even if parsing
    ''' throws. Bold, Italic and Underline only ever check their button; only Reset unchecks them
    ''' and restores Calibri, black and 10.
    ''' </summary>
    Public Sub WB_Formatting(ByVal action As String, ByVal source As String)
        _suppressScript = True
        Try

        ' Any source other than "Header" goes to the footer branch.
        If source = "Header" Then
            'Header.

            Select Case action
                Case "Reset"
                    Me.btnHFBold.Checked = False
                    Me.btnHFItalic.Checked = False
                    Me.btnHFUnderline.Checked = False
                    Me.comboHFontName.SelectedItem = "Calibri"
                    Me.colHPickerFont.SelectedColor = Color.Black
                    Me.comboHFontSize.SelectedItem = "10"
                Case "Underline"
                    Me.btnHFUnderline.Checked = True
                Case "Italic"
                    Me.btnHFItalic.Checked = True
                Case "Bold"
                    Me.btnHFBold.Checked = True
                Case Else
                    ' Anything other than the four fixed words is handed on for "FONT:" parsing.
                    UpdateFontStyles(action, source)
            End Select

        Else
            'Footer.
            Select Case action
                Case "Reset"
                    Me.btnFBold.Checked = False
                    Me.btnFItalic.Checked = False
                    Me.btnFUnderline.Checked = False
                    Me.comboFFontName.SelectedItem = "Calibri"
                    Me.colFPickerFont.SelectedColor = Color.Black
                    Me.comboFFontSize.SelectedItem = "10"
                Case "Underline"
                    Me.btnFUnderline.Checked = True
                Case "Italic"
                    Me.btnFItalic.Checked = True
                Case "Bold"
                    Me.btnFBold.Checked = True
                Case Else
                    UpdateFontStyles(action, source)
            End Select
        End If

        Finally
        _suppressScript = False
        End Try
    End Sub

    ''' <summary>
    ''' Handler for loading a logo from file and adding it to the document.
    ''' </summary>
    ''' <param name="sender">The object that raised the event.</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub btnFooterLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFLogo.Click
        ' Routes the footer logo button to the shared loader.
        LoadLogo(Source.Footer)
    End Sub

    ''' <summary>
    ''' Loads a logo from file and adds it to the document.
    ''' </summary>
    ''' <param name="source">Determines whether the actiosn should be performed on the header or footer.</param>
    Private Sub LoadLogo(ByVal source As Source)
        ' When no cell has been selected yet, the default is "center" for a one-panel layout and
        ' "left" otherwise, matching the cell that is visible.
        Dim isHeader As Boolean = source = ucHeaderFooter.Source.Header

        ' _selectedItem is shared by the header and the footer, so a cell chosen in one section is
        ' kept when the other section is acted on.
        If _selectedItem = String.Empty Then
            If _typographicManager.GetNumberOfPanels(isHeader) = 1 Then
                _selectedItem = "center"
            Else
                _selectedItem = "left"
            End If
        End If

        Dim openFile As OpenFileDialog = SetupOpenFileDialog()

        If openFile.ShowDialog() = DialogResult.OK Then
            ' The image is opened only to check its pixel size, and it is disposed on both paths
            ' before the file is used again, which releases the file lock that Image.FromFile
            ' holds.
            Dim img As Image = Image.FromFile(openFile.FileName)

            ' Validate height and width.
            If IsValidWidthHeight(img) Then
                Dim [error] As String = ImageSizeErrorMessage(img)
                img.Dispose()
                MessageBox.Show(Me, [error], Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            img.Dispose()

            ' An accepted image is added to a new object store. The inserted tag points at the
            ' store's temporary location and carries its ObjectID in a guid attribute.
            Dim objStore As ObjectStore = AddLogoToStore(openFile.FileName)
            Dim src As String = objStore.GetTempLocation
            Dim cols As Integer = _typographicManager.GetNumberOfPanels(isHeader)
            Dim selectedBrowser As QUAVOVEXWebBrowser = Me(source)

            ' If focus is on the body, no cell would receive the insert, so the visible cell is
            ' focused first.
            If selectedBrowser.Document.ActiveElement.TagName = "BODY" Then
                If cols = 1 Then
                    selectedBrowser.Document.GetElementById("center").Focus()
                Else
                    selectedBrowser.Document.GetElementById("left").Focus()
                End If
            End If

            ' InvokeScript returns without effect while _suppressScript is set, so the insert is
            ' skipped during loading or formatting callbacks.
            InvokeScript(source, "InsertLink", New String() {"nbso://PrintImg",
                                            "<img src=""" & src & """ guid=""" & objStore.ObjectID.ToString & """ />"})

            ' The save list structure of the current spec is saved right after the insert,
            ' following the store entry that AddLogoToStore added.
            PublishingManager.SharedManager.Spec.SaveListManager.SaveStructure()

        End If
    End Sub

    ''' <summary>
    ''' Creates the store against the current spec, loads the image file into it and adds it as a
    ''' SaveListItemType.Added item, in that order, before returning it.
    ''' </summary>
    Private Shared Function AddLogoToStore(ByVal filename As String) As ObjectStore
        Dim objStore As ObjectStore = ObjectStore.CreateObjectStore(PublishingManager.SharedManager.Spec)
        objStore.AddImageFromPath(filename)
        objStore.Add(False, Nothing, SaveListItemType.Added)
        Return objStore
    End Function

    ''' <summary>
    ''' Handler for loading a logo from file and adding it to the document.
    ''' </summary>
    ''' <param name="sender">The object that raised the event.</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub btnHeaderLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHLogo.Click
        LoadLogo(Source.Header)
    End Sub

    ''' <summary>
    ''' True when the image is wider than 400 or taller than 200 pixels; exactly 400 × 200 passes. A
    ''' 401 × 150 image returns True.
    ''' </summary>
    Private Function IsValidWidthHeight(image As Image) As Boolean
        Return image.Width > 400 OrElse image.Height > 200
    End Function

    ''' <summary>
    ''' Uses the same 400 and 200 limits as IsValidWidthHeight, so both must change together.
    ''' </summary>
    Private Shared Function ImageSizeErrorMessage(image As Image) As String
        Return String.Format("The selected logo file is too large to be used as a header or footer." & vbCrLf &
                             "Logos can be no larger than {0} x {1} pixels. The selected logo is {2} x {3} pixels.",
                             400, 200, image.Width.ToString(),
                             image.Height.ToString())
    End Function

    ''' <summary>
    ''' Sets up an OpenFileDialog.
    ''' </summary>
    Private Shared Function SetupOpenFileDialog() As OpenFileDialog
        ' Builds one filter entry for each installed GDI+ encoder, then a final "All Picture
        ' Files" entry joining every extension, and selects that final entry. Each name is
        ' CodecName with its first eight characters dropped and "Codec" replaced by "Files", so
        ' "Built-in JPEG Codec" becomes "JPEG Files".
        Dim openFile As New OpenFileDialog() _
        With {
            .Filter = ""
        }

        Dim arrayCodecs() As Imaging.ImageCodecInfo = Imaging.ImageCodecInfo.GetImageEncoders()
        Dim delimiter As String = String.Empty
        Dim i As Integer = 1
        Dim fileInfo As String = String.Empty

        For Each codecInfo As Imaging.ImageCodecInfo In arrayCodecs
            Dim formatName As String = codecInfo.CodecName.Substring(8).Replace("Codec", "Files").Trim()

            ' Each entry has the form "Name (ext)|ext"; the delimiter is empty only before the
            ' first entry.
            openFile.Filter = String.Format("{0}{1}{2} ({3})|{3}", openFile.Filter, delimiter, formatName, codecInfo.FilenameExtension)

            delimiter = "|"

            If codecInfo.FilenameExtension.Contains("JPG") Then
                openFile.FilterIndex = i
            End If

            i += 1

            ' Collects the extensions joined by ";" for the combined entry; the trailing ";" is
            ' trimmed below.
            fileInfo = String.Format("{0}{1}{2}", fileInfo, codecInfo.FilenameExtension, ";")
        Next

        openFile.Filter = String.Format("{0}{1}{2} |{3}", openFile.Filter, delimiter, "All Picture Files",
                                        fileInfo.TrimEnd(";"c))

        ' i is incremented once per encoder, so with n encoders it equals n + 1, the 1-based index
        ' of the All Picture Files entry.
        openFile.FilterIndex = i
        Return openFile
    End Function

    ''' <summary>
    ''' Inserts a "[!text]" marker built from the button's Text into the header, or the footer,
    ''' depending on whether the sender's Name contains "H". The caption therefore decides the
    ''' inserted text, so changing a caption changes the marker. When no cell is selected, the
    ''' visible default cell is assumed, and focus is moved off the body before the insert, as in
    ''' LoadLogo.
    ''' </summary>
    Private Sub btnHFTag_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHJobRef.Click, btnFJobRef.Click, btnHChapterTitle.Click, btnFChapterTitle.Click, btnHGroupTitle.Click, btnFGroupTitle.Click, btnHSectCode.Click, btnFSectCode.Click, btnHSectTitle.Click, btnFSectTitle.Click, btnHAppendixTitle.Click, btnFAppendixTitle.Click, btnHDate.Click, btnFDate.Click, btnHTime.Click, btnFTime.Click, btnHPageXY.Click, btnFPageXY.Click, btnHPageTotal.Click, btnFPageTotal.Click, btnHPageNo.Click, btnFPageNo.Click, btnHSpecTitle.Click, btnFSpecTitle.Click, btnHRptTitle.Click, btnFRptTitle.Click, btnHRevisionCode.Click, btnFRevisionCode.Click, btnHRevisionLabel.Click, btnFRevisionLabel.Click, btnHRevisionReason.Click, btnFRevisionReason.Click, btnHRevisionDate.Click, btnFRevisionDate.Click

        If _selectedItem = "" Then
            If _typographicManager.GetNumberOfPanels(sender.Name.contains("H")) = 1 Then
                _selectedItem = "center"
            Else
                _selectedItem = "left"
            End If
        End If

        Try

            If sender.Name.contains("H") Then
                If wbHeader.Document.ActiveElement.TagName = "BODY" Then
                    If _typographicManager.GetNumberOfPanels(True) = 1 Then
                        wbHeader.Document.GetElementById("center").Focus()
                    Else
                        wbHeader.Document.GetElementById("left").Focus()
                    End If
                End If
                InvokeScript(Source.Header, "InsertLink", New Object() {"nbso://Print", "[!" & sender.Text & "]"})
            Else
                If wbFooter.Document.ActiveElement.TagName = "BODY" Then
                    If _typographicManager.GetNumberOfPanels(False) = 1 Then
                        wbFooter.Document.GetElementById("center").Focus()
                    Else
                        wbFooter.Document.GetElementById("left").Focus()
                    End If
                End If
                InvokeScript(Source.Footer, "InsertLink", New Object() {"nbso://Print", "[!" & sender.Text & "]"})
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

#End Region


#End Region

#Region "Menu item clicked"

    ''' <summary>
    ''' Also fires when CheckLoaded, WB_Formatting or SetFontSize change the selection;
    ''' _suppressScript then stops the script call.
    ''' </summary>
    Private Sub ComboHeader_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboHFontSize.SelectedIndexChanged
        InvokeScript(Source.Header, "FormatFontSelection", New Object() {"fontsize", Me.comboHFontSize.SelectedItem})
    End Sub

    Private Sub ComboFooter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboFFontSize.SelectedIndexChanged
        InvokeScript(Source.Footer, "FormatFontSelection", New Object() {"fontsize", Me.comboFFontSize.SelectedItem})
    End Sub

    ''' <summary>
    ''' Bold, Italic and Underline send an empty value, while ForeColor and FontName send one.
    ''' </summary>
    Private Sub btnHFBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFBold.Click
        InvokeScript(Source.Header, "FormatSelection", New String() {"Bold", ""})
    End Sub

    Private Sub btnFFBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFBold.Click
        InvokeScript(Source.Footer, "FormatSelection", New String() {"Bold", ""})
    End Sub

    Private Sub btnHFItalic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFItalic.Click
        InvokeScript(Source.Header, "FormatSelection", New String() {"Italic", ""})
    End Sub

    Private Sub btnFFItalic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFItalic.Click
        InvokeScript(Source.Footer, "FormatSelection", New String() {"Italic", ""})
    End Sub

    Private Sub btnHFUnderline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFUnderline.Click
        InvokeScript(Source.Header, "FormatSelection", New String() {"Underline", ""})
    End Sub

    Private Sub btnFFUnderline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFUnderline.Click
        InvokeScript(Source.Footer, "FormatSelection", New String() {"Underline", ""})
    End Sub

    Private Sub HeaderForeColour_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles colHPickerFont.SelectedColorChanged
        ' ToHtml gives a name such as "Black" for known colours, or "#RRGGBB" otherwise, and that
        ' string is passed to script.
        InvokeScript(Source.Header, "FormatSelection", New String() {"ForeColor", ColorTranslator.ToHtml(colHPickerFont.SelectedColor)})
    End Sub

    Private Sub FooterForeColour_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles colFPickerFont.SelectedColorChanged
        InvokeScript(Source.Footer, "FormatSelection", New String() {"ForeColor", ColorTranslator.ToHtml(colFPickerFont.SelectedColor)})
    End Sub

    ''' <summary>
    ''' Every ribbon-to-browser call goes through here, and none runs while _suppressScript is set.
    ''' After the script runs, the browser is selected and its active element focused again, so
    ''' typing continues in the cell rather than on the ribbon.
    ''' </summary>
    Private Sub InvokeScript(ByVal source As Source, ByVal scriptName As String, ByVal args As Object)
        If _suppressScript Then Return

        'uses my default browser instance and some javascript within call to replace;
        Dim selectedBrowser As QUAVOVEXWebBrowser

        selectedBrowser = Me(source)
        selectedBrowser.Document.InvokeScript(scriptName, args)

        selectedBrowser.Select()
        selectedBrowser.Document.ActiveElement.Focus()
    End Sub

    Private Sub Footer_FontNameChanged() Handles comboFFontName.SelectedIndexChanged
        ' Sends the selected face as the FontName value; it is suppressed during loading and
        ' formatting callbacks like the other ribbon handlers.
        InvokeScript(Source.Footer, "FormatSelection", New Object() {"FontName", Me.comboFFontName.SelectedItem})
    End Sub

    Private Sub Header_FontNameChanged() Handles comboHFontName.SelectedIndexChanged
        InvokeScript(Source.Header, "FormatSelection", New Object() {"FontName", Me.comboHFontName.SelectedItem})
    End Sub

    ''' <summary>
    ''' Returns the current browser being used.
    ''' </summary>
    ''' <param name="source">The browser to return.</param>
    ''' <value>The desired browser.</value>
    ''' <returns>The desired browser.</returns>
    Default Public ReadOnly Property ActiveBrowser(ByVal source As Source) As QUAVOVEXWebBrowser
        Get
            ' As the Default property, it lets Me(source) return the section's browser; any value
            ' other than Header or Footer returns Nothing.
            Select Case source
                Case ucHeaderFooter.Source.Header
                    Return wbHeader
                Case ucHeaderFooter.Source.Footer
                    Return wbFooter
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The border is redrawn on every change, but the manager is written only when _suppressScript
    ''' is False, so separator changes made during loading or formatting callbacks are not stored.
    ''' </summary>
    Private Sub SetSeperator(ByVal source As Source, ByVal isChecked As Boolean, ByVal isHeader As Boolean)
        Dim tableSep = Me(source).Document.GetElementById("tbl.sep")

        ' Cleared first, so unchecking removes the border.
        tableSep.Style = String.Empty

        If isChecked Then
            tableSep.Style = "border-bottom:solid #666 3px;"
        End If

        If _suppressScript = False Then
            _typographicManager.SetSeperatorVisibility(isHeader, isChecked)
        End If

    End Sub

    Private Sub Header_CheckedChanged(ByVal sender As Object, ByVal e As CheckBoxChangeEventArgs) Handles cbHSeparator.CheckedChanged
        SetSeperator(Source.Header, cbHSeparator.Checked, True)
    End Sub

    Private Sub Footer_CheckedChanged(ByVal sender As Object, ByVal e As CheckBoxChangeEventArgs) Handles cbFSeparator.CheckedChanged
        SetSeperator(Source.Footer, cbFSeparator.Checked, False)
    End Sub

    Private Sub HeaderAlignLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHAlignLeft.Click
        ' Each alignment click passes the matching button setter, the alignment word and the
        ' section to UpdateAlignment.
        UpdateAlignment(AddressOf EnableHeaderAlignLeft, "left", Source.Header)
    End Sub

    Private Sub HeaderAlignRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHAlignRight.Click
        UpdateAlignment(AddressOf EnableHeaderAlignRight, "right", Source.Header)
    End Sub

    Private Sub HeaderAlignCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHAlignCenter.Click
        UpdateAlignment(AddressOf EnableHeaderAlignCenter, "center", Source.Header)
    End Sub

    Private Sub FooterAlignLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFAlignLeft.Click
        UpdateAlignment(AddressOf EnableFooterAlignLeft, "left", Source.Footer)
    End Sub

    Private Sub FooterAlignRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFAlignRight.Click
        UpdateAlignment(AddressOf EnableFooterAlignRight, "right", Source.Footer)
    End Sub

    Private Sub FooterAlignCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFAlignCenter.Click
        UpdateAlignment(AddressOf EnableFooterAlignCenter, "center", Source.Footer)
    End Sub

    ''' <summary>
    ''' Each of these setters checks exactly one of its section's three alignment buttons, so they
    ''' act as a radio group; WB_KWSelect and UpdateAlignment both use them.
    ''' </summary>
    Private Sub EnableFooterAlignCenter()
        Me.btnFAlignLeft.Checked = False
        Me.btnFAlignCenter.Checked = True
        Me.btnFAlignRight.Checked = False
    End Sub

    Private Sub EnableFooterAlignRight()
        Me.btnFAlignLeft.Checked = False
        Me.btnFAlignCenter.Checked = False
        Me.btnFAlignRight.Checked = True
    End Sub

    Private Sub EnableFooterAlignLeft()
        Me.btnFAlignLeft.Checked = True
        Me.btnFAlignCenter.Checked = False
        Me.btnFAlignRight.Checked = False
    End Sub

    Private Sub EnableHeaderAlignCenter()
        Me.btnHAlignLeft.Checked = False
        Me.btnHAlignCenter.Checked = True
        Me.btnHAlignRight.Checked = False
    End Sub

    Private Sub EnableHeaderAlignRight()
        Me.btnHAlignLeft.Checked = False
        Me.btnHAlignCenter.Checked = False
        Me.btnHAlignRight.Checked = True
    End Sub

    Private Sub EnableHeaderAlignLeft()
        Me.btnHAlignLeft.Checked = True
        Me.btnHAlignCenter.Checked = False
        Me.btnHAlignRight.Checked = False
    End Sub

    ''' <summary>
    ''' Does nothing until a cell has been selected. The ribbon update, the store write and the
    ''' class change then happen together. The class is replaced with "hf" plus the alignment, the
    ''' same form CheckLoaded builds from the store; clicking right-align with "center" selected
    ''' gives class "hf right".
    ''' </summary>
    Private Sub UpdateAlignment(ByVal disableAction As Action, ByVal alignment As String, ByVal source As Source)
        If _selectedItem <> String.Empty Then
            ' The selected id is looked up in the chosen section's document, even if it was
            ' selected in the other section.
            Dim element As HtmlElement = Me(source).Document.GetElementById(_selectedItem)

            disableAction.Invoke()

            _typographicManager.UpdateAlignment(source = ucHeaderFooter.Source.Header, _selectedItem, alignment)
            element.SetAttribute("className", String.Format("hf {0}", alignment))
        End If
    End Sub

    Private Sub btnSpellcheckFooter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFSpellcheck.Click

        ' Spellchecks the selected cell of the footer document.
        PerformSpellCheck(Source.Footer)

    End Sub

    Private Sub btnSpellcheckHeader_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHSpellcheck.Click

        PerformSpellCheck(Source.Header)

    End Sub

    ''' <summary>
    ''' The target cell is looked up from _selectedItem at completion time, and the HTML is changed
    ''' only when the checker reports a change.
    ''' </summary>
    Private Sub SpellcheckHeaderComplete(ByVal id As String, ByVal isChanged As Boolean, ByVal changedHtml As String)
        If isChanged Then
            UpdateHtmlElement(wbHeader.Document, changedHtml)
        End If
    End Sub

    ''' <summary>
    ''' Has no effect when the document or selection is Nothing or the element fails IsElementValid.
    ''' The new HTML is placed in the DOM only; the manager sees it when WB_KWUpdated next runs for
    ''' that cell.
    ''' </summary>
    Private Sub UpdateHtmlElement(ByVal doc As HtmlDocument, changedHtml As String)
        If doc IsNot Nothing AndAlso _selectedItem IsNot Nothing Then
            Dim element As HtmlElement = doc.GetElementById(_selectedItem)

            If IsElementValid(element) Then
                element.InnerHtml = changedHtml
            End If
        End If
    End Sub

    Private Sub SpellcheckFooterComplete(ByVal id As String, ByVal bIsChanged As Boolean, ByVal changedHtml As String)
        If bIsChanged Then
            UpdateHtmlElement(wbFooter.Document, changedHtml)
        End If
    End Sub

    ''' <summary>
    ''' Checks that the wrapper, its underlying DOM object and its HTML are all present before the
    ''' element is read or written.
    ''' </summary>
    Private Function IsElementValid(ByVal element As HtmlElement) As Boolean
        Return element IsNot Nothing AndAlso element.DomElement IsNot Nothing AndAlso element.InnerHtml IsNot Nothing
    End Function

    ''' <summary>
    ''' Spellchecks only the selected cell of the given section, passing a one-element list. The
    ''' completion lambda captures source, so the result goes to the matching section's handler.
    ''' _selectedItem starts as String.Empty rather than Nothing, so the Nothing test below does not
    ''' stop the lookup; IsElementValid decides.
    ''' </summary>
    Private Sub PerformSpellCheck(ByVal source As Source)

        Dim doc As HtmlDocument = Me(source).Document

        ' Set up spell completion delegate method
        Dim spellCheckComplete =
            Sub(id, isChanged, updatedHtml)
                If source = ucHeaderFooter.Source.Header Then
                    SpellcheckHeaderComplete(id, isChanged, updatedHtml)
                Else
                    SpellcheckFooterComplete(id, isChanged, updatedHtml)
                End If
            End Sub

        If doc IsNot Nothing AndAlso _selectedItem IsNot Nothing Then
            Dim element As HtmlElement = doc.GetElementById(_selectedItem)

            If IsElementValid(element) Then

                Dim navigatorItems = New List(Of HtmlElement)()

                navigatorItems.Add(element)

                ' The completion lambda is wrapped so the manager's callback arguments are passed
                ' straight to spellCheckComplete, with ParentForm given as the owning form.
                SpellcheckManager.Spellcheck(navigatorItems, Sub(checkedId, changed, html) spellCheckComplete(checkedId, changed, html), Nothing, ParentForm, False, False)

            End If
        End If


    End Sub

#End Region

End Class
