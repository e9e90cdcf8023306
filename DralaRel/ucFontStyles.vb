' A user control for editing a hierarchy of font styles, with a live preview in an embedded web
' browser. The constructor builds the preview page from a resource template with script text
' inlined, fills the font name and size lists, and turns the style manager's XML hierarchy into a
' nested drop-down menu. Each style's font settings become CSS class rules in the page through the
' page's addCSSRule script function. Picking a style saves the previous one, loads the new one
' into the toolbar and highlights it in the page. Toolbar handlers write each change to both the
' preview and m_currentStyle, and m_boolLoadingStyle mutes them while controls are set from code.
Imports ElteNex.GeneralUtils
Imports ElteNex.UI
Imports System.IO
Imports System.Text

Public Class ucFontStyles

    ''' <summary>
    ''' Taken from StylesManager.SharedManager in both the constructor and initalise; populateButton
    ''' does nothing while it is Nothing.
    ''' </summary>
    Dim m_StyleManager As StylesManager
    ''' <summary>
    ''' The style being edited, Nothing until the first LoadSelectedStyle; the toolbar handlers and
    ''' Higlight dereference it without a check.
    ''' </summary>
    Dim m_currentStyle As clsStyle
    ''' <summary>
    ''' True while controls are being set from code, so that change handlers do not write those
    ''' values back into the style or the preview.
    ''' </summary>
    Dim m_boolLoadingStyle As Boolean
    Public Sub New()
        InitializeComponent()
        ' Raised before the font and size lists are filled, because filling them can fire the
        ' SelectedIndexChanged handlers.
        m_boolLoadingStyle = True
        'This process first creates a string containing all the HTML, Javascript and CSS necessary then converts that into a MemoryStream
        'We cannot dispose of this stream object until after the web browse control is disposed of
        Dim overallStr As String = My.Resources.styleCanvas
        overallStr = overallStr.Replace("#JQUERY#", JavaScriptResources.JQuery)
        overallStr = overallStr.Replace("#JQUERY_CSS_RULE#", JavaScriptResources.JQueryCSSRule)
        ' Encoding.Default is the system's ANSI code page, so the page bytes follow the machine's
        ' settings.
        Dim s As New MemoryStream(Encoding.Default.GetBytes(overallStr))

        wbStyles.DocumentStream = s
        ' Exposes this control's public members, such as WB_SelectStyle, to script running in the
        ' preview page.
        wbStyles.ObjectForScripting = Me

        For Each currentFont As System.Drawing.FontFamily In System.Drawing.FontFamily.Families


            cbFontName.Items.Add(currentFont.Name)
        Next
        LazySetupSizes()
        ' At this point the page may still be loading, so wbStyles_ProgressChanged rebuilds the
        ' menu again once the document reports Complete.
        m_StyleManager = StylesManager.SharedManager
        Call populateButton()

    End Sub
    ''' <summary>
    ''' Re-reads the shared manager and the installed fonts, then rebuilds the style menu and the
    ''' preview rules.
    ''' </summary>
    Friend Sub initalise()

        m_StyleManager = StylesManager.SharedManager
        'refresh font name cb
        cbFontName.Items.Clear()
        For Each currentFont As System.Drawing.FontFamily In System.Drawing.FontFamily.Families

            cbFontName.Items.Add(currentFont.Name)
        Next
        LazySetupSizes()
        Call ForceStylesReload()


    End Sub
    ''' <summary>
    ''' Clears first so that repeated calls do not duplicate entries. The items are boxed Integers,
    ''' and PopulateFontButtons selects among them by value, so a stored size missing from this
    ''' list, such as 13, matches no entry.
    ''' </summary>
    Private Sub LazySetupSizes()
        cbFontSize.Items.Clear()
        ' ******************************************************************************************
        ' This is a drop down menu for font size
        ' ******************************************************************************************
        cbFontSize.Items.Add(6)
        cbFontSize.Items.Add(7)
        cbFontSize.Items.Add(8)
        cbFontSize.Items.Add(9)
        cbFontSize.Items.Add(10)
        cbFontSize.Items.Add(11)
        cbFontSize.Items.Add(12)
        cbFontSize.Items.Add(14)
        cbFontSize.Items.Add(16)
        cbFontSize.Items.Add(18)
        cbFontSize.Items.Add(20)
        cbFontSize.Items.Add(22)
        cbFontSize.Items.Add(24)
        cbFontSize.Items.Add(26)
        cbFontSize.Items.Add(28)
        cbFontSize.Items.Add(36)
        cbFontSize.Items.Add(48)
        cbFontSize.Items.Add(72)

    End Sub

    ''' <summary>
    ''' The old menu items are cleared first, otherwise populateButton would append a second copy of
    ''' the hierarchy.
    ''' </summary>
    Private Sub ForceStylesReload()
        Me.btnStyle.SubItems.Clear()
        Me.populateButton()
    End Sub
    ''' <summary>
    ''' The root Style element becomes sub-item 0 of btnStyle, and its nested Style elements become
    ''' sub-items 1 onward. HandleStyleClick relies on that order.
    ''' </summary>
    Private Sub populateButton()
        'get list of children of top most style element
        If Me.m_StyleManager IsNot Nothing Then
            Dim headStyleElement As XElement = Me.m_StyleManager.GetLoadedHiarachy

            ' The first argument is the item's Name, which HandleStyleClick later passes on as the
            ' style key, and the second is its visible text.
            Me.btnStyle.SubItems.Add(New DevComponents.DotNetBar.ButtonItem(headStyleElement.<Style>.@migraName,
                                                                 headStyleElement.<Style>.@UIName))

            AddHandler btnStyle.SubItems.Item(0).Click, AddressOf Me.HandleStyleClick

            For Each fontElement As XElement In headStyleElement.<Style>.Elements("Font").Elements()
                Dim fontSetting As New clsStyleElement(fontElement)

                ' Colours are sent as HTML colour text, for example ARGB 255,0,128,255 becomes
                ' "#0080FF".
                If fontSetting.Name = "Color" Then
                    Me.UpdateWebUI(fontSetting.Name, ColorTranslator.ToHtml(fontSetting.GetValue(False)), headStyleElement.<Style>.@migraName)
                Else
                    Me.UpdateWebUI(fontSetting.Name, fontSetting.GetValue(False), headStyleElement.<Style>.@migraName)
                End If
            Next

            For Each xx As XElement In headStyleElement.<Style>.Elements("Style")
                Me.addButtons(xx, Me.btnStyle)
            Next
            Me.m_boolLoadingStyle = False
            ' Selects the root style. On a rebuild, LoadSelectedStyle first saves the style that
            ' was being edited.
            Me.HandleStyleClick(Me.btnStyle.SubItems.Item(0), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The parent is late bound, so it can be any menu item with SubItems. A style is skipped,
    ''' together with all its descendants, when UIVisible is present and converts to False. Text
    ''' that cannot convert to Boolean throws.
    ''' </summary>
    Private Sub addButtons(ByVal el As XElement, ByVal par As Object)
        If el.@UIVisible Is Nothing OrElse el.@UIVisible Then

            Dim sbtn As New DevComponents.DotNetBar.ButtonItem(el.@migraName, el.@UIName)
            sbtn.AutoCollapseOnClick = True

            For Each fontElement As XElement In el.Elements("Font").Elements()
                Dim fontSetting As New clsStyleElement(fontElement)

                If fontSetting.Name = "Color" Then
                    Me.UpdateWebUI(fontSetting.Name, ColorTranslator.ToHtml(fontSetting.GetValue(False)), el.@migraName)
                Else
                    Me.UpdateWebUI(fontSetting.Name, fontSetting.GetValue(False), el.@migraName)
                End If
            Next

            AddHandler sbtn.Click, AddressOf Me.HandleStyleClick

            ' The item is attached only after its own CSS rules are sent, and its children recurse
            ' after, so every parent's rules reach the page before its children's.
            par.SubItems.Add(sbtn)
            For Each x As XElement In el.Elements("Style")
                Me.addButtons(x, sbtn)
            Next

        End If
    End Sub
    ''' <summary>
    ''' Finds the element whose id equals the current style's migraName and sets or clears an inline
    ''' background. When the element is missing, nothing happens.
    ''' </summary>
    Private Sub Higlight(ByVal bSetHighlight As Boolean)
        Dim itemToHighlight As HtmlElement = Me.wbStyles.Document.GetElementById(m_currentStyle.migraName)
        If itemToHighlight IsNot Nothing AndAlso itemToHighlight.DomElement IsNot Nothing Then
            If bSetHighlight Then
                itemToHighlight.Style = "background-color: #CEE7FF;"
            Else
                itemToHighlight.Style = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Public so that script in the preview page can select a style by name.
    ''' </summary>
    Public Sub WB_SelectStyle(ByVal strName As String)
        LoadSelectedStyle(strName)
    End Sub
    ''' <summary>
    ''' Children of the second and third top-level menu items scroll the preview to the "GD" and
    ''' "spec" sections. Other items scroll by their own name. Contains checks only direct
    ''' sub-items. Any failure in this block, such as a missing element or fewer than three items,
    ''' is swallowed so that the style still loads.
    ''' </summary>
    Private Sub HandleStyleClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            sender.ClosePopup()
            If Me.btnStyle.SubItems.Item(1).SubItems.Contains(sender) = True Then
                Me.wbStyles.Document.GetElementById("GD").ScrollIntoView(True)
            ElseIf Me.btnStyle.SubItems.Item(2).SubItems.Contains(sender) = True Then
                Me.wbStyles.Document.GetElementById("spec").ScrollIntoView(True)
            Else
                Select Case sender.name
                    Case "WD"
                        Me.wbStyles.Document.GetElementById("toplevel").ScrollIntoView(True)
                    Case "GD"
                        Me.wbStyles.Document.GetElementById("GD").ScrollIntoView(True)
                    Case "spec"
                        ' False aligns the element with the bottom of the view instead of the top.
                        Me.wbStyles.Document.GetElementById("spec").ScrollIntoView(False)
                End Select
            End If
        Catch ex As Exception

        End Try


        LoadSelectedStyle(sender.Name)
    End Sub
    ''' <summary>
    ''' The old style must be saved and unhighlighted before m_currentStyle is replaced, because
    ''' Higlight looks up the element by the current style's name.
    ''' </summary>
    Private Sub LoadSelectedStyle(ByVal strStyleName As String)

        m_boolLoadingStyle = True
        If m_currentStyle IsNot Nothing Then
            m_StyleManager.SaveStyle(m_currentStyle)
            Me.Higlight(False)
        End If

        m_currentStyle = m_StyleManager.GetStyle(strStyleName)
        Me.PopulateFontButtons()
        Me.Higlight(True)

        ' Shows the chosen style's name on the button and collapses the menu.
        Me.btnStyle.Text = m_currentStyle.UIName
        Me.btnStyle.Expanded = False
        m_boolLoadingStyle = False
    End Sub



    Private Sub PopulateFontButtons()
        ' ******************************************************************************************
        ' Load in default values for all of the buttons
        ' ******************************************************************************************
        Dim activeStyle As clsStyle = m_currentStyle

        ' FindStringExact returns -1 for a font that is not installed, which leaves no font
        ' selected.
        Me.cbFontName.SelectedIndex = Me.cbFontName.FindStringExact(activeStyle.GetNamedSetting("fontName"))
        Me.cbFontSize.SelectedItem = CInt(activeStyle.GetNamedSetting("fontSize"))
        Me.btnItalic.Checked = activeStyle.GetNamedSetting("Italic")
        Me.btnBold.Checked = activeStyle.GetNamedSetting("Bold")
        Me.btnUnderline.Checked = activeStyle.GetNamedSetting("Underline")

        Me.btnAlignCenter.Checked = False
        Me.btnAlignJust.Checked = False
        Me.btnAlignLeft.Checked = False
        Me.btnAlignRight.Checked = False

        ' Any alignment other than the four listed, including a missing one, shows as Justify.
        Select Case activeStyle.GetNamedSetting("Alignment")
            Case "Justify"
                Me.btnAlignJust.Checked = True
            Case "Left"
                Me.btnAlignLeft.Checked = True
            Case "Right"
                Me.btnAlignRight.Checked = True
            Case "Center"
                Me.btnAlignCenter.Checked = True
            Case Else
                Me.btnAlignJust.Checked = True
        End Select

        Me.btnColour.SelectedColor = activeStyle.GetNamedSetting("Color")
        activeStyle = Nothing
    End Sub

    ''' <summary>
    ''' Persists pending edits without switching styles.
    ''' </summary>
    Friend Sub ForceStyleSave()
        If m_currentStyle IsNot Nothing AndAlso m_StyleManager IsNot Nothing Then
            m_StyleManager.SaveStyle(m_currentStyle)
        End If
    End Sub

    ''' <summary>
    ''' The CSS value "bold" passes through UpdateWebUI unchanged, since only "True" and "False" are
    ''' translated. Unchecking sends an empty value, which removes the weight rule.
    ''' </summary>
    Private Sub btnBold_Click(sender As Object, e As EventArgs) Handles btnBold.Click
        If Not m_boolLoadingStyle Then
            If Me.btnBold.Checked Then
                Me.UpdateWebUI("Bold", "bold")
            Else
                Me.UpdateWebUI("Bold")
            End If
            m_currentStyle.SetNamedSetting("Bold", Me.btnBold.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Maps a setting name to a CSS property and value. For example, fontSize "12" becomes
    ''' font-size "12pt", and Italic "True" becomes font-style "italic". Names not listed, such as
    ''' the lowercase "color", pass through as is. Strikeout and Underline both map to
    ''' text-decoration, so whichever is sent last wins.
    ''' </summary>
    Private Sub UpdateWebUI(ByVal strCSSRule As String, Optional ByVal strNewVal As String = "", Optional ByVal strElementOverride As String = "")
        Select Case strCSSRule
            Case "fontName"
                strCSSRule = "font-family"
            Case "fontSize"
                strCSSRule = "font-size"
                strNewVal = strNewVal & "pt"
            Case "Bold"
                strCSSRule = "font-weight"
                Select Case strNewVal
                    Case "True"
                        strNewVal = "bold"
                    Case "False"
                        strNewVal = ""
                End Select
            Case "Italic"
                strCSSRule = "font-style"
                Select Case strNewVal
                    Case "True"
                        strNewVal = "italic"
                    Case "False"
                        strNewVal = ""
                End Select
            Case "Strikeout"
                strCSSRule = "text-decoration"
                Select Case strNewVal
                    Case "True"
                        strNewVal = "line-through"
                    Case "False"
                        strNewVal = ""
                End Select
            Case "Underline"
                strCSSRule = "text-decoration"
                Select Case strNewVal
                    Case "True"
                        strNewVal = "underline"
                    Case "False"
                        strNewVal = ""
                End Select
            Case "Alignment"
                strCSSRule = "text-align"
            Case "Color"
                strCSSRule = "color"
        End Select

        ' An empty override targets the current style, which must then be loaded.
        If strElementOverride = "" Then
            strElementOverride = m_currentStyle.migraName
        End If
        Me.wbStyles.Document.InvokeScript("addCSSRule", New Object() {"." & strElementOverride, strCSSRule, strNewVal})

        ' Empties the same property on every child class, so descendants show the value just set
        ' on this style.
        For Each x As String In m_StyleManager.GetListOfChildren(strElementOverride)
            Me.wbStyles.Document.InvokeScript("addCSSRule", New Object() {"." & x, strCSSRule, ""})
        Next
    End Sub

    Private Sub btnItalic_Click(sender As Object, e As EventArgs) Handles btnItalic.Click
        If Not m_boolLoadingStyle Then
            If Me.btnItalic.Checked Then
                Me.UpdateWebUI("Italic", "italic")
            Else
                Me.UpdateWebUI("Italic")
            End If
            m_currentStyle.SetNamedSetting("Italic", Me.btnItalic.Checked)
        End If
    End Sub

    Private Sub btnUnderline_Click(sender As Object, e As EventArgs) Handles btnUnderline.Click
        If Not m_boolLoadingStyle Then
            If Me.btnUnderline.Checked Then
                Me.UpdateWebUI("Underline", "underline")
            Else
                Me.UpdateWebUI("Underline")
            End If
            m_currentStyle.SetNamedSetting("Underline", Me.btnUnderline.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Passes "color", which is already the CSS property name, so UpdateWebUI leaves it unchanged.
    ''' </summary>
    Private Sub btnColour_SelectedColorChanged(sender As Object, e As EventArgs) Handles btnColour.SelectedColorChanged
        If Not m_boolLoadingStyle Then
            Me.UpdateWebUI("color", ColorTranslator.ToHtml(Me.btnColour.SelectedColor))
            m_currentStyle.SetNamedSetting("Color", Me.btnColour.SelectedColor)
        End If
    End Sub

    ''' <summary>
    ''' The four alignment buttons are kept mutually exclusive by hand: each handler unchecks the
    ''' other three.
    ''' </summary>
    Private Sub btnAlignLeft_Click(sender As Object, e As EventArgs) Handles btnAlignLeft.Click
        If Not m_boolLoadingStyle Then
            m_currentStyle.SetNamedSetting("Alignment", "Left")
            Me.UpdateWebUI("Alignment", "Left")

            Me.btnAlignJust.Checked = False
            Me.btnAlignCenter.Checked = False
            Me.btnAlignRight.Checked = False
        End If
    End Sub

    Private Sub btnAlignCenter_Click(sender As Object, e As EventArgs) Handles btnAlignCenter.Click
        If Not m_boolLoadingStyle Then
            Me.UpdateWebUI("Alignment", "Center")
            m_currentStyle.SetNamedSetting("Alignment", "Center")
            Me.btnAlignJust.Checked = False
            Me.btnAlignLeft.Checked = False
            Me.btnAlignRight.Checked = False
        End If
    End Sub

    Private Sub btnAlignRight_Click(sender As Object, e As EventArgs) Handles btnAlignRight.Click
        If Not m_boolLoadingStyle Then
            Me.UpdateWebUI("Alignment", "Right")
            m_currentStyle.SetNamedSetting("Alignment", "Right")
            Me.btnAlignJust.Checked = False
            Me.btnAlignCenter.Checked = False
            Me.btnAlignLeft.Checked = False
        End If
    End Sub

    Private Sub btnAlignJust_Click(sender As Object, e As EventArgs) Handles btnAlignJust.Click
        If Not m_boolLoadingStyle Then
            Me.UpdateWebUI("Alignment", "Justify")
            m_currentStyle.SetNamedSetting("Alignment", "Justify")
            Me.btnAlignLeft.Checked = False
            Me.btnAlignCenter.Checked = False
            Me.btnAlignRight.Checked = False
        End If
    End Sub



    Private Sub cbFontName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFontName.SelectedIndexChanged
        If Not m_boolLoadingStyle Then
            Me.UpdateWebUI("fontName", CStr(Me.cbFontName.SelectedItem))
            m_currentStyle.SetNamedSetting("fontName", Me.cbFontName.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' The item text is an integer such as "14", so it parses to 14.0 in any culture.
    ''' </summary>
    Private Sub cbFontSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFontSize.SelectedIndexChanged
        If Not m_boolLoadingStyle Then

            Me.UpdateWebUI("fontSize", CStr(Me.cbFontSize.SelectedItem))
            m_currentStyle.SetNamedSetting("fontSize", Double.Parse(CStr(Me.cbFontSize.SelectedItem)))
        End If
    End Sub

    ''' <summary>
    ''' ProgressChanged can fire several times, and each time the state is Complete the whole menu
    ''' and its CSS rules are rebuilt against the loaded document.
    ''' </summary>
    Private Sub wbStyles_ProgressChanged(sender As Object, e As WebBrowserProgressChangedEventArgs) Handles wbStyles.ProgressChanged
        If Me.wbStyles.ReadyState = WebBrowserReadyState.Complete Then
            Me.ForceStylesReload()
        End If
    End Sub
End Class
