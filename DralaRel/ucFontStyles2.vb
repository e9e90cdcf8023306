' Hosts a font style editor: a toolbar of font, size, emphasis, alignment and colour controls
' beside a web browser that previews styles on a sample page. Picking a style group button loads
' one or more styles from the shared StylesManager into m_lstCurrentStyle and copies the first
' one's settings to the toolbar. Each toolbar edit then writes a CSS rule into the preview page
' through its addCSSRule script and stores the value on every selected style. Styles go back to
' the manager when the selection changes, before the advanced dialog opens, or when ForceStyleSave
' is called.
Imports ElteNex.GeneralUtils

Public Class ucFontStyles2

    ''' <summary>
    ''' Shared style store, taken from StylesManager.SharedManager in Init; WB_StylesSetUP does
    ''' nothing while it is Nothing.
    ''' </summary>
    Private m_StyleManager As StylesManager
    ''' <summary>
    ''' Styles edited together by the toolbar. Item 0 drives the toolbar values, the highlight and
    ''' the preview class changed by edits. The other items only receive the stored settings.
    ''' </summary>
    Private m_lstCurrentStyle As List(Of clsStyle)
    ''' <summary>
    ''' Blocks the toolbar handlers while the toolbar is filled from code. It starts True, and only
    ''' UpdateToolbar clears it, so edits are ignored until a style has been selected.
    ''' </summary>
    Private m_boolLoadingStyle As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_boolLoadingStyle = True
        m_lstCurrentStyle = New List(Of clsStyle)

        ' The preview page is built from an HTML template resource by filling in its two
        ' placeholders with the script and CSS rule helper text.
        Dim strResource As String = My.Resources.Resources.styleCanvas
        strResource = strResource.Replace("#JQUERY#", JavaScriptResources.JQuery)
        strResource = strResource.Replace("#JQUERY_CSS_RULE#", JavaScriptResources.JQueryCSSRule)

        ' Loads the page from memory rather than a file. Setting ObjectForScripting exposes this
        ' control to page script as window.external.
        Dim oStream As New IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strResource))
        wbStyles.DocumentStream = oStream
        wbStyles.ObjectForScripting = Me

        ' The page may not have finished loading here, so the style flush in Init can fail
        ' silently; VisibleChanged repeats it.
        Init()
    End Sub

    ''' <summary>
    ''' Refills the font and size lists, attaches the shared style manager and pushes every
    ''' previewed style to the page. It can be called again to rebuild the lists.
    ''' </summary>
    Friend Sub Init()
        'Fonts
        comboHFontName.Items.Clear()
        For Each szFont As String In FontChecker.ListOfValidFonts
            comboHFontName.Items.Add(szFont)
        Next
        LazySetupSizes()

        'Setup the styles manager
        m_StyleManager = StylesManager.SharedManager
        WB_StylesSetUP()
    End Sub

    ''' <summary>
    ''' Sizes are stored as boxed Integers, so UpdateToolbar must select by an Integer. A stored
    ''' size of 10.5 becomes CInt 10 (round to even), and a size such as 13 has no matching item.
    ''' </summary>
    Private Sub LazySetupSizes()
        With comboHFontSize.Items
            .Clear()
            .Add(6)
            .Add(7)
            .Add(8)
            .Add(9)
            .Add(10)
            .Add(11)
            .Add(12)
            .Add(14)
            .Add(16)
            .Add(18)
            .Add(20)
            .Add(22)
            .Add(24)
            .Add(26)
            .Add(28)
            .Add(32)
            .Add(36)
            .Add(48)
            .Add(72)
        End With
    End Sub

    ''' <summary>
    ''' Runs when pnlStyles resizes. It keeps the page panel in a 7:10 portrait ratio, centred in
    ''' the canvas. For example, a 540 high canvas gives height 520, width 364, and a table width
    ''' rule of 274px.
    ''' </summary>
    Private Sub pnlEditor_Resize(sender As Object, e As EventArgs) Handles pnlStyles.Resize

        pnlPageLoc.Height = pnlCanvas.Height - 20
        pnlPageLoc.Width = pnlPageLoc.Height / 10 * 7
        pnlPageLoc.Left = (pnlCanvas.Width - pnlPageLoc.Width) \ 2

        Try
            ' Before the page loads, Document is Nothing, so the width rule is skipped; script
            ' errors are ignored.
            If wbStyles.Document IsNot Nothing Then
                wbStyles.Document.InvokeScript("addCSSRule", New Object() {".tblResize", "width", (pnlPageLoc.Width - 90) & "px"})
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each time the control is shown, it resizes the page panel, repaints the preview and resets
    ''' the selection to the whole document, saving any styles selected before.
    ''' </summary>
    Private Sub ucFontStyles2_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged

        If Me.Visible Then

            pnlPageLoc.Height = pnlCanvas.Height - 20
            pnlPageLoc.Width = pnlPageLoc.Height / 10 * 7
            pnlPageLoc.Left = (pnlCanvas.Width - pnlPageLoc.Width) \ 2

            Try
                ' There is no Document check here, so an unloaded page throws, and the empty Catch
                ' absorbs it.
                wbStyles.Document.InvokeScript("addCSSRule", New Object() {".tblResize", "width", (pnlPageLoc.Width - 90) & "px"})
            Catch ex As Exception

            End Try

            'HACK HERE, no way to tell when the webbrowser has loaded by the time this event is raised
            'instead we must use a sub that checks that there is a valid style (meaning document has loaded). Otherwise we will setup the canvase first then we will load the webbrowser.
            WB_StylesSetUP()

            StyleSelection(btnStyleWholeDoc, EventArgs.Empty)

        End If
    End Sub

    ''' <summary>
    ''' Marks the first selected style in the preview by the element whose id equals its class name.
    ''' Clearing assigns an empty inline style, which also drops any other inline style on that
    ''' element.
    ''' </summary>
    Private Sub Higlight(ByVal bSetHighlight As Boolean)
        If m_lstCurrentStyle.Any Then
            Dim objElement As HtmlElement = wbStyles.Document.GetElementById(m_lstCurrentStyle(0).migraName)
            If objElement IsNot Nothing AndAlso objElement.DomElement IsNot Nothing Then
                If bSetHighlight Then
                    objElement.Style = "background-color: #CEE7FF;"
                Else
                    objElement.Style = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes every previewed style to the page. Any exception, for example from a page not yet
    ''' loaded, ends the sequence silently, and the remaining styles wait for the next call. Order
    ''' matters: flushing a style clears the same property on its child classes. A style flushed
    ''' later restores its own values even if it is a child of one flushed earlier.
    ''' </summary>
    Public Sub WB_StylesSetUP()
        Try
            If m_StyleManager Is Nothing Then Exit Sub

            FlushAllSettingsToWB(m_StyleManager.GetStyle("WD"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("spec"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("Heading1"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("ssh"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("ch"))

            FlushAllSettingsToWB(m_StyleManager.GetStyle("Keyword")) 'is applied to the td
            FlushAllSettingsToWB(m_StyleManager.GetStyle("Keyword-Name"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("Keyword-Value"))
            FlushAllSettingsToWB(m_StyleManager.GetStyle("GDKWDes")) 'is applied to the p inside the keyword value style

            FlushAllSettingsToWB(m_StyleManager.GetStyle("sysEnd"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends all seven settings of one style to its CSS class. Colour goes through
    ''' ColorTranslator.ToHtml, which gives a name for known colours and #RRGGBB otherwise; for
    ''' example, FromArgb(255, 0, 0) becomes "#FF0000".
    ''' </summary>
    Private Sub FlushAllSettingsToWB(ByVal objStyle As clsStyle)
        With objStyle
            UpdateWebUI("fontName", .GetNamedSetting("fontName"), objStyle.migraName)
            UpdateWebUI("fontSize", .GetNamedSetting("fontSize"), objStyle.migraName)
            UpdateWebUI("Bold", .GetNamedSetting("Bold"), objStyle.migraName)
            UpdateWebUI("Italic", .GetNamedSetting("Italic"), objStyle.migraName)
            UpdateWebUI("Underline", .GetNamedSetting("Underline"), objStyle.migraName)
            UpdateWebUI("Alignment", .GetNamedSetting("Alignment"), objStyle.migraName)
            UpdateWebUI("color", ColorTranslator.ToHtml(CType(.GetNamedSetting("Color"), System.Drawing.Color)), objStyle.migraName)
        End With
    End Sub

    ''' <summary>
    ''' Maps a setting name and value to a CSS property and value, then applies them to the class
    ''' named by strElementOverride, or by default to the first selected style. For example,
    ''' ("fontSize", "12") becomes font-size 12pt, and ("Bold", "True") becomes font-weight bold.
    ''' Values other than "True" or "False", such as "bold", pass through unchanged. An unmatched
    ''' name such as "color" is used as the CSS property as it stands.
    ''' </summary>
    Private Sub UpdateWebUI(ByVal strCSSRule As String, Optional ByVal strNewVal As String = "", Optional ByVal strElementOverride As String = "")

        Select Case strCSSRule
            Case "fontName"
                strCSSRule = "font-family"
            Case "fontSize"
                strCSSRule = "font-size"
                strNewVal &= "pt"

            Case "Bold"
                strCSSRule = "font-weight"
                If strNewVal = "True" Then
                    strNewVal = "bold"
                ElseIf strNewVal = "False" Then
                    strNewVal = ""
                End If

            Case "Italic"
                strCSSRule = "font-style"
                If strNewVal = "True" Then strNewVal = "italic" Else If strNewVal = "False" Then strNewVal = ""
            Case "Underline", "Strikeout"
                strCSSRule = "text-decoration"
                If strNewVal = "True" Then strNewVal = "underline" Else If strNewVal = "False" Then strNewVal = ""
            Case "Alignment"
                strCSSRule = "text-align"
            Case "Color"
                strCSSRule = "color"
        End Select

        ' Without an override, this needs at least one selected style; the flag check in the
        ' handlers guards this only until a style has been chosen.
        If strElementOverride = "" Then
            strElementOverride = m_lstCurrentStyle(0).migraName
        End If
        wbStyles.Document.InvokeScript("addCSSRule", New Object() {"." & strElementOverride, strCSSRule, strNewVal})

        'Lets make sure all children are updated too.
        'Fonts need to be 'inherit'
        'Alignments need to be setting to '' because they could be in a table and defaults to centered
        'Color needs to be set to ''
        For Each strChildWordClass As String In m_StyleManager.GetListOfChildren(strElementOverride)
            ' Every child class gets the same property reset to an empty value, whatever the rule,
            ' so children take the value from the parent class.
            wbStyles.Document.InvokeScript("addCSSRule", New Object() {"." & strChildWordClass, strCSSRule, ""})
        Next

    End Sub

    ''' <summary>
    ''' Copies the first selected style into the toolbar. The flag is raised around the copy so that
    ''' the change events it fires do not write back to the styles or the page. A font name not in
    ''' the list gives index -1, which leaves the combo box empty.
    ''' </summary>
    Private Sub UpdateToolbar()
        If m_lstCurrentStyle.Any Then
            m_boolLoadingStyle = True
            With m_lstCurrentStyle(0)

                comboHFontName.SelectedIndex = comboHFontName.Items.IndexOf(.GetNamedSetting("fontName"))
                comboHFontSize.SelectedItem = CInt(.GetNamedSetting("fontSize"))

                btnHFItalic.Checked = CBool(.GetNamedSetting("Italic"))
                btnHFBold.Checked = CBool(.GetNamedSetting("Bold"))
                btnHFUnderline.Checked = CBool(.GetNamedSetting("Underline"))

                ' The three alignment buttons act as one group: all are cleared, then one is set.
                ' Any unknown alignment falls back to Left.
                btnHAlignCenter.Checked = False
                btnHAlignLeft.Checked = False
                btnHAlignRight.Checked = False
                Select Case (.GetNamedSetting("Alignment"))
                    Case "Left"
                        btnHAlignLeft.Checked = True
                    Case "Right"
                        btnHAlignRight.Checked = True
                    Case "Center"
                        btnHAlignCenter.Checked = True
                    Case Else
                        btnHAlignLeft.Checked = True
                End Select

                colHPickerFont.SelectedColor = CType(.GetNamedSetting("Color"), System.Drawing.Color)

            End With
            m_boolLoadingStyle = False
        End If
    End Sub

    Private Sub btnHFBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFBold.Click
        If m_boolLoadingStyle = True Then Exit Sub

        If btnHFBold.Checked Then
            ' The checked state supplies the CSS value directly; unchecked sends an empty value,
            ' which removes the weight.
            UpdateWebUI("Bold", "bold")
        Else
            UpdateWebUI("Bold")
        End If

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Bold", btnHFBold.Checked)
        Next
    End Sub

    Private Sub btnHFItalic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFItalic.Click
        If m_boolLoadingStyle = True Then Exit Sub

        If btnHFItalic.Checked Then
            UpdateWebUI("Italic", "italic")
        Else
            UpdateWebUI("Italic")
        End If

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Italic", btnHFItalic.Checked)
        Next
    End Sub

    Private Sub btnHFUnderline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHFUnderline.Click
        If m_boolLoadingStyle = True Then Exit Sub

        If btnHFUnderline.Checked Then
            UpdateWebUI("Underline", "underline")
        Else
            UpdateWebUI("Underline")
        End If

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Underline", btnHFUnderline.Checked)
        Next
    End Sub

    Private Sub btnColour_SelectedColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles colHPickerFont.SelectedColorChanged
        If m_boolLoadingStyle = True Then Exit Sub

        UpdateWebUI("color", ColorTranslator.ToHtml(colHPickerFont.SelectedColor))

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Color", colHPickerFont.SelectedColor)
        Next
    End Sub

    ''' <summary>
    ''' Unlike the other two alignment handlers, this one stores the setting before updating the
    ''' preview. It also unchecks the sibling buttons to keep one alignment active.
    ''' </summary>
    Private Sub btnHAlignLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHAlignLeft.Click
        If m_boolLoadingStyle = True Then Exit Sub

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Alignment", "Left")
        Next

        UpdateWebUI("Alignment", "Left")
        btnHAlignCenter.Checked = False
        btnHAlignRight.Checked = False
    End Sub

    Private Sub btnHAlignCenter_Click(sender As Object, e As EventArgs) Handles btnHAlignCenter.Click
        If m_boolLoadingStyle = True Then Exit Sub

        UpdateWebUI("Alignment", "Center")

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Alignment", "Center")
        Next

        btnHAlignLeft.Checked = False
        btnHAlignRight.Checked = False
    End Sub

    Private Sub btnHAlignRight_Click(sender As Object, e As EventArgs) Handles btnHAlignRight.Click
        If m_boolLoadingStyle = True Then Exit Sub

        UpdateWebUI("Alignment", "Right")

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("Alignment", "Right")
        Next

        btnHAlignCenter.Checked = False
        btnHAlignLeft.Checked = False
    End Sub

    Private Sub cbFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboHFontName.SelectedIndexChanged
        If m_boolLoadingStyle = True Then Exit Sub

        UpdateWebUI("fontName", CStr(comboHFontName.SelectedItem))

        For Each objStyle In m_lstCurrentStyle
            objStyle.SetNamedSetting("fontName", comboHFontName.SelectedItem)
        Next

    End Sub

    Private Sub comboHFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboHFontSize.SelectedIndexChanged
        If m_boolLoadingStyle = True Then Exit Sub

        UpdateWebUI("fontSize", CStr(comboHFontSize.SelectedItem))

        For Each objStyle In m_lstCurrentStyle
            ' The item is stored as a Double, while the preview gets the same number followed by
            ' pt.
            objStyle.SetNamedSetting("fontSize", Double.Parse(CStr(comboHFontSize.SelectedItem)))
        Next

    End Sub

    ''' <summary>
    ''' All style group buttons share one handler; StyleSelection tells them apart by control name.
    ''' </summary>
    Private Sub btnStyleWholeDoc_Click(sender As Object, e As EventArgs) Handles btnStyleWholeDoc.Click _
        , btnStyleAllKeyword.Click, btnStyleAllProjMan.Click, btnStyleAllSpec.Click, btnStyleAllSectionHeadings.Click _
        , btnStyleAllSubSectionHeadings.Click, btnStyleClauseHeadings.Click, btnStyleEndMessage.Click _
        , btnStyleKeywordDescription.Click, btnStyleKeywordName.Click, btnStyleKeywordValue.Click, btnStyleAllOutlineSpec.Click

        StyleSelection(sender, e)
    End Sub

    ''' <summary>
    ''' Switches the edited group. It saves the old styles, removes the old highlight while item 0
    ''' still points at it, then loads the styles for the button. A name that matches no case leaves
    ''' the list empty, so the toolbar and highlight stay unchanged. The sender is late bound: it
    ''' must have Name, Text and Image members.
    ''' </summary>
    Private Sub StyleSelection(sender As Object, e As EventArgs)
        '  Saving old style
        For Each objStyle As clsStyle In m_lstCurrentStyle
            m_StyleManager.SaveStyle(objStyle)
        Next

        Higlight(False)

        m_lstCurrentStyle.Clear()
        'Adding All style assoicated with this object.
        Select Case sender.name
            Case "btnStyleWholeDoc"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("WD"))
            Case "btnStyleAllOutlineSpec"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GD"))
            Case "btnStyleAllSpec"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("spec"))

            Case "btnStyleAllSectionHeadings"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("Heading1"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDTitle"))
            Case "btnStyleAllSubSectionHeadings"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("ssh"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDGroupTitle"))
            Case "btnStyleClauseHeadings"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("ch"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDSystem"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("WSClause"))

            Case "btnStyleAllKeyword"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("Keyword"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDWK"))

            Case "btnStyleKeywordDescription"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDKWDes"))
            Case "btnStyleKeywordName"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("Keyword-Name"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDKeyword-Name"))
            Case "btnStyleKeywordValue"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("Keyword-Value"))
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("GDKeyword-Value"))

            Case "btnStyleEndMessage"
                m_lstCurrentStyle.Add(m_StyleManager.GetStyle("sysEnd"))
        End Select

        '  Updating toolbar
        UpdateToolbar()
        Higlight(True)

        ' The drop-down button copies the chosen button's caption, with the leading spaces
        ' replaced by exactly three, and its image.
        btnStyles.Text = "   " & sender.Text.TrimStart()
        btnStyles.Image = sender.Image
    End Sub

    ''' <summary>
    ''' Lets outside code store pending edits without changing the selection; it is skipped when
    ''' nothing is selected or no manager is attached.
    ''' </summary>
    Friend Sub ForceStyleSave()
        If m_lstCurrentStyle.Any AndAlso m_StyleManager IsNot Nothing Then
            For Each objStyle As clsStyle In m_lstCurrentStyle
                m_StyleManager.SaveStyle(objStyle)
            Next
        End If
    End Sub

    Private Sub btnResetStyles_Click(sender As Object, e As EventArgs) Handles btnResetStyles.Click
        If MessageBox.Show("Resetting the styles will apply to the whole document." & vbNewLine & vbNewLine & "Are you sure you wish to continue?", Application.ProductName,
                           MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            ' Replaces the shared styles with the built-in default stylesheet. The whole-document
            ' button is then reselected and the preview repainted from the new values.
            m_StyleManager.LoadStylesheet(XElement.Parse(My.Resources.DefaultStyles))

            btnStyleWholeDoc.RaiseClick()
            WB_StylesSetUP()
        End If
    End Sub

    Private Sub btnAdvancedStyles_Click(sender As Object, e As EventArgs) Handles btnAdvancedStyles.Click

        ' Saves current edits first so that the advanced dialog works on up-to-date styles. The
        ' preview is repainted after the modal dialog closes, to show any changes made there.
        For Each objstyle As clsStyle In m_lstCurrentStyle
            m_StyleManager.SaveStyle(objstyle)
        Next

        Using adStyles As New frmStyleAdvanced()
            adStyles.ShowDialog()
        End Using

        WB_StylesSetUP()

    End Sub

End Class
