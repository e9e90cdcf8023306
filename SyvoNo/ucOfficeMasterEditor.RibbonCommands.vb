Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.WindowFrame
Imports System.Windows.Forms
Imports System.ComponentModel
Imports ElteNex
Imports ElteNex.UI
Imports QuataLix
Imports LorneRen
Imports SelvoTo.SpellcheckManager
Imports SelvoTo
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports System.Text.RegularExpressions

Partial Public Class ucOfficeMasterEditor
    Implements IEditorToolbar

    ''' <summary>
    ''' The setter does not store the value. It only applies the format to the current selection, so
    ''' the getter returns whatever m_bSuperscript was last set to elsewhere.
    ''' </summary>
    Public Property Superscript() As Boolean Implements IEditorToolbar.Superscript
        Get
            ' The setter itself never assigns m_bSuperscript. A read straight after a set
            ' therefore reflects only what other code in the class has written to the field, not
            ' the value just passed in.
            Return m_bSuperscript
        End Get
        Set(value As Boolean)
            ' Before the editor has initialised, setting this property does nothing and the
            ' request is lost.
            If m_EditorInit = True Then
                ' The format is named by the string "Superscript" and value is forwarded as given,
                ' so True and False both go through this one call rather than separate on and off
                ' commands.
                m_objUI.FormatSelection("Superscript", value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike Superscript, the value is stored even before initialisation, so the getter always
    ''' returns the last requested zoom.
    ''' </summary>
    Public Property Zoom As Integer Implements IEditorToolbar.Zoom
        Get
            ' Before the editor has initialised, the value returned here has been stored but not
            ' yet sent to the browser.
            Return m_intZoom
        End Get
        Set(value As Integer)
            ' No range check is made here. Any Integer, such as 0 or a negative number, is stored
            ' and, once the editor has initialised, forwarded to wbEditor.Zoom unchanged.
            m_intZoom = value
            ' The stored zoom is pushed to the browser only once the editor has initialised.
            If m_EditorInit = True Then
                ' Setting the same zoom twice calls wbEditor.Zoom twice, because the new value is
                ' never compared with the old one.
                wbEditor.Zoom(m_intZoom)
            End If
        End Set
    End Property

#Region "Documentation Ribbon Group"

#Region "Standard - Clipboard"


    ''' <summary>
    ''' Cut, copy and paste change the selection or clipboard, so the ribbon enabled state is
    ''' refreshed straight after each one.
    ''' </summary>
    Private Sub DoCut(sender As Object, e As EventArgs)
        ' The browser acts first and UpdateCutCopyPaste reads CanCut, CanCopy and CanPaste
        ' afterwards. The ribbon therefore reflects the selection and clipboard left by the cut,
        ' not those from before it.
        wbEditor.DoCut()
        UpdateCutCopyPaste()
    End Sub
    Private Sub DoCopy(sender As Object, e As EventArgs)
        ' Copy refreshes all three clipboard commands as cut does, since a copy can change whether
        ' paste is available. It does not call ForceSelectedToSave.
        wbEditor.DoCopy()
        UpdateCutCopyPaste()
    End Sub
    ''' <summary>
    ''' Paste changes document content, so the selected item is forced to save afterwards. Cut and
    ''' copy do not do this here.
    ''' </summary>
    Private Sub DoPaste(sender As Object, e As EventArgs)
        wbEditor.DoPaste()
        ' UpdateCutCopyPaste runs before the save flag is set, and neither step depends on whether
        ' the paste actually inserted anything.
        UpdateCutCopyPaste()
        ' True is passed on every paste; no path in this handler passes False.
        m_objUI.ForceSelectedToSave(True)
    End Sub
#End Region

#Region "Standard - Formatting"

    Private Sub InsertHyperlink(sender As Object, e As EventArgs)
        ' This handler checks neither m_EditorInit nor the licence's ReadOnlyMode; all hyperlink
        ' logic is left to m_objUI.InsertHyperlink.
        m_objUI.InsertHyperlink()
    End Sub

    ''' <summary>
    ''' Sets each clipboard command from what the browser currently allows.
    ''' </summary>
    Private Sub UpdateCutCopyPaste()
        ' Each command is set from its own browser property. For example, CanCopy False with
        ' CanPaste True leaves Copy disabled and Paste enabled.
        m_objCutCommand.Enabled = wbEditor.CanCut
        m_objCopyCommand.Enabled = wbEditor.CanCopy
        m_objPasteCommand.Enabled = wbEditor.CanPaste
    End Sub
    ''' <summary>
    ''' Overrides the browser state and sets all three clipboard commands to the same value, for
    ''' example to disable them all together.
    ''' </summary>
    Private Sub UpdateCutCopyPaste(bEnabled As Boolean)
        ' Overload resolution picks this version whenever a Boolean is passed, and it ignores the
        ' browser entirely. The next call of the parameterless overload, as after any cut, copy or
        ' paste, restores the state the browser reports.
        m_objCutCommand.Enabled = bEnabled
        m_objCopyCommand.Enabled = bEnabled
        m_objPasteCommand.Enabled = bEnabled
    End Sub
    ''' <summary>
    ''' A read-only licence always disables every formatting command, even when bEnabled is True.
    ''' </summary>
    Private Sub UpdateFormattingItems(bEnabled As Boolean)
        ' And, not AndAlso, is used, so ReadOnlyMode is read even when bEnabled is False, and
        ' m_objLicenceInfo must not be Nothing on any call. Only bEnabled True with ReadOnlyMode
        ' False enables the commands; True with True, or False with either value, disables all
        ' eight.
        If (bEnabled) And (m_objLicenceInfo.ReadOnlyMode = False) Then
            ' Exactly eight commands are handled here. Cut, copy and paste are left to
            ' UpdateCutCopyPaste, and the per-symbol commands are not touched.
            m_objBoldCommand.Enabled = True
            m_objItalicCommand.Enabled = True
            m_objUnderlineCommand.Enabled = True
            m_objStrikethroughCommand.Enabled = True
            m_objSubscriptCommand.Enabled = True
            m_objSuperscriptCommand.Enabled = True
            m_objInsertSymbolCommand.Enabled = True
            m_objInsertHyperlinkCommand.Enabled = True
        Else
            ' This branch lists the same eight commands as the one above, so a new formatting
            ' command must be added to both branches or it would keep a stale Enabled value.
            m_objBoldCommand.Enabled = False
            m_objItalicCommand.Enabled = False
            m_objUnderlineCommand.Enabled = False
            m_objStrikethroughCommand.Enabled = False
            m_objSubscriptCommand.Enabled = False
            m_objSuperscriptCommand.Enabled = False
            m_objInsertSymbolCommand.Enabled = False
            m_objInsertHyperlinkCommand.Enabled = False
        End If
    End Sub

#End Region

#Region "Toggle Options"

    ''' <summary>
    ''' Checked is flipped first, and the UI and the saved setting both read the new value. Moving
    ''' either call above the flip would apply the old state.
    ''' </summary>
    Private Sub ToggleInfoColumn(sender As Object, e As EventArgs)
        m_objToggleInfoColumnCommand.Checked = Not (m_objToggleInfoColumnCommand.Checked)
        ' For example, a command that was unchecked becomes checked, passes True to
        ' ToggleOptionalColumn and saves True, so the command, the UI call and the setting agree.
        m_objUI.ToggleOptionalColumn(m_objToggleInfoColumnCommand.Checked)
        ' The info column choice is saved as DisplayProperties.
        Settings.DisplaySettings.DisplayProperties = m_objToggleInfoColumnCommand.Checked
    End Sub
    ''' <summary>
    ''' This follows the same flip-then-apply order as ToggleInfoColumn: the new Checked value goes
    ''' to m_objUI.ToggleHiddenKeywords first and is then saved.
    ''' </summary>
    Private Sub ToggleHiddenKeywords(sender As Object, e As EventArgs)
        m_objToggleHiddenKeywordsCommand.Checked = Not (m_objToggleHiddenKeywordsCommand.Checked)
        m_objUI.ToggleHiddenKeywords(m_objToggleHiddenKeywordsCommand.Checked)
        ' The hidden keywords choice is saved as DisplayParked.
        Settings.DisplaySettings.DisplayParked = m_objToggleHiddenKeywordsCommand.Checked
    End Sub
    ''' <summary>
    ''' Each press flips the state once, so two presses in a row pass opposite values and leave the
    ''' saved setting where it started.
    ''' </summary>
    Private Sub ToggleClauseNumbers(sender As Object, e As EventArgs)
        m_objToggleClauseNumbersCommand.Checked = Not (m_objToggleClauseNumbersCommand.Checked)
        m_objUI.ToggleClauseNumbers(m_objToggleClauseNumbersCommand.Checked)
        ' The clause number choice is saved as DisplayClauseNumbers.
        Settings.DisplaySettings.DisplayClauseNumbers = m_objToggleClauseNumbersCommand.Checked
    End Sub

#End Region

#End Region

#Region "Standard - Spellcheck"

    ''' <summary>
    ''' Collects every DIV or SPAN whose contentEditable attribute is exactly "true" and passes them
    ''' to the spellchecker as one batch. Read-only parts of the page are never checked. If there is
    ''' no document, nothing is checked and no callback follows.
    ''' </summary>
    Private Sub SpellCheck(sender As Object, e As EventArgs)
        ' The wait cursor is set before the document check, so every way out of this method, the
        ' early exit included, has to restore Cursors.Default.
        Cursor.Current = Cursors.WaitCursor
        ' This test is equivalent to IsNot Nothing. With no document, the method goes straight to
        ' resetting the cursor.
        If wbEditor.Document Is Nothing = False Then
            ' Document.All holds elements at every depth. An editable SPAN inside an editable DIV
            ' is therefore collected as well as the DIV, and both go to the spellchecker.
            Dim htAllDoc As HtmlElementCollection = wbEditor.Document.All
            Dim lstSelectedElements As New List(Of HtmlElement)
            For Each element As HtmlElement In htAllDoc
                ' The tag test is an exact, case-sensitive comparison, so it relies on TagName
                ' coming back in upper case as the HTML DOM reports it. Other tags such as P or TD
                ' are never collected, even when they are editable.
                If element.TagName = "DIV" OrElse element.TagName = "SPAN" Then
                    ' Only Nothing is excluded here; any string value of InnerHtml passes on to
                    ' the attribute test.
                    If (element.InnerHtml IsNot Nothing) Then
                        ' The value is read from the element itself. An element that is editable
                        ' only through a parent is not collected unless this read also returns
                        ' exactly "true".
                        Dim strContentEditable As String = element.GetAttribute("contentEditable")
                        ' This is an ordinary case-sensitive string comparison, so an attribute
                        ' value spelled with different casing is not picked up.
                        If strContentEditable = "true" Then
                            ' Elements are added in the order Document.All returns them, so the
                            ' spellchecker receives them in that order.
                            lstSelectedElements.Add(element)
                        End If
                    End If
                End If
            Next
            ' With no editable elements there is nothing to check, so the spellchecker is never
            ' called.
            If lstSelectedElements.Any = False Then
                ' The reset is needed here because Exit Sub skips the reset at the end of the
                ' method.
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            ' SpellcheckComplete is the callback for each checked element. It receives the element
            ' ID and the corrected HTML.
            SpellcheckManager.Spellcheck(lstSelectedElements, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, False, False)
        End If
        ' This runs when there was no document, or once SpellcheckManager.Spellcheck has returned,
        ' so the cursor is restored at that point whatever the spellchecker did.
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Writes corrected HTML back only when the spellchecker reports a change. The element is found
    ''' again by ID, so an element that has left the document since the check began is skipped
    ''' without error.
    ''' </summary>
    Private Sub SpellcheckComplete(strID As String, bIsChanged As Boolean, strHTML As String)
        ' When bIsChanged is False, nothing is written and WB_KWUpdated is not called, so an
        ' element the user left unchanged is never marked as edited.
        If bIsChanged = True Then
            ' The document is read again at callback time rather than kept from SpellCheck. If the
            ' browser has no document now, the corrected HTML is dropped.
            Dim htAllDoc As HtmlDocument = wbEditor.Document
            If htAllDoc Is Nothing = False Then
                ' GetElementById returns at most one element, so if two elements share strID, only
                ' the first one in the document gets the corrected HTML.
                Dim objElement As HtmlElement = htAllDoc.GetElementById(strID)
                If objElement Is Nothing = False Then
                    ' Replacing InnerHtml alone does not record an edit. WB_KWUpdated has to
                    ' follow so the keyword is flagged as changed.
                    objElement.InnerHtml = strHTML
                    ' The strID used for the lookup is the same one that identifies the keyword to
                    ' m_objUI, and True is passed for every change reported.
                    m_objUI.WB_KWUpdated(strID, True)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Greek Symbols"

    ''' <summary>
    ''' Each symbol is passed to InsertNewSymbol as an HTML numeric character reference, not as a
    ''' literal character. Any new symbol should follow the same form.
    ''' </summary>
    Private Sub InsertSymbolCapitalAlpha(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Like every symbol handler in these two regions, this checks neither m_EditorInit nor the
        ' licence. It passes one fixed string to m_objUI.InsertNewSymbol.
        m_objUI.InsertNewSymbol("&#913;")
    End Sub
    ''' <summary>
    ''' Each handler has the standard EventHandler signature, so it can be attached to any event
    ''' raised with a sender and an EventArgs.
    ''' </summary>
    Private Sub InsertSymbolCapitalBeta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#914;")
    End Sub
    Private Sub InsertSymbolCapitalChi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#935;")
    End Sub
    Private Sub InsertSymbolCapitalDelta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#916;")
    End Sub
    Private Sub InsertSymbolCapitalLambda(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This reference uses the hexadecimal form, while the others are decimal. HTML accepts
        ' both forms.
        m_objUI.InsertNewSymbol("&#x39B;")
    End Sub
    Private Sub InsertSymbolCapitalSigma(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#931;")
    End Sub
    Private Sub InsertSymbolCapitalOmega(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#937;")
    End Sub
    Private Sub InsertSymbolCapitalPsi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#936;")
    End Sub
    ''' <summary>
    ''' The ten handlers from here mirror the eight Capital handlers above, plus Mu and Pi, which
    ''' have no Capital form in this region.
    ''' </summary>
    Private Sub InsertSymbolSmallAlpha(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#945;")
    End Sub
    Private Sub InsertSymbolSmallBeta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#946;")
    End Sub
    Private Sub InsertSymbolSmallChi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#967;")
    End Sub
    Private Sub InsertSymbolSmallDelta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#948;")
    End Sub
    Private Sub InsertSymbolSmallLambda(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#955;")
    End Sub
    ''' <summary>
    ''' Mu and Pi have no Capital or Small prefix, and their command properties below drop the
    ''' prefix as well.
    ''' </summary>
    Private Sub InsertSymbolMu(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#956;")
    End Sub
    Private Sub InsertSymbolPi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#960;")
    End Sub
    Private Sub InsertSymbolSmallSigma(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#963;")
    End Sub
    Private Sub InsertSymbolSmallOmega(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#969;")
    End Sub
    Private Sub InsertSymbolSmallPsi(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#968;")
    End Sub

#End Region

#Region "Special Symbols"

    ''' <summary>
    ''' This region holds twenty handlers of the same one-line form. Each has a property with the
    ''' same base name, ending in Command, in the IEditorToolbar region.
    ''' </summary>
    Private Sub InsertSymbolDegree(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#176;")
    End Sub
    Private Sub InsertSymbolPlusOrMinus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#177;")
    End Sub
    Private Sub InsertSymbolRaisedDot(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8226;")
    End Sub
    Private Sub InsertSymbolDivide(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#247;")
    End Sub
    Private Sub InsertSymbolRegistered(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#174;")
    End Sub
    Private Sub InsertSymbolCopyright(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#169;")
    End Sub
    Private Sub InsertSymbolTrademark(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#153;")
    End Sub
    Private Sub InsertSymbolPowerOfOne(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#185;")
    End Sub
    ''' <summary>
    ''' Squared, Cubed and PowerOfOne go through InsertNewSymbol with a fixed string. They do not
    ''' use FormatSelection, which the Superscript property uses.
    ''' </summary>
    Private Sub InsertSymbolSquared(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#178;")
    End Sub
    Private Sub InsertSymbolCubed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#179;")
    End Sub
    Private Sub InsertSymbolQuarter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#188;")
    End Sub
    Private Sub InsertSymbolHalf(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#189;")
    End Sub
    Private Sub InsertSymbolThreeQuarters(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#190;")
    End Sub
    ''' <summary>
    ''' The three accented-letter handlers follow the same pattern as the rest, each passing one
    ''' fixed numeric reference.
    ''' </summary>
    Private Sub InsertSymbolGraveAccentedCapitalE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#200;")
    End Sub
    Private Sub InsertSymbolGraveAccentedSmallE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#232;")
    End Sub
    Private Sub InsertSymbolAccuteAccentedSmallE(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#233;")
    End Sub
    Private Sub InsertSymbolEmDash(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8212;")
    End Sub
    Private Sub InsertSymbolGreaterThanOrEqualTo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8805;")
    End Sub
    Private Sub InsertSymbolLessThanOrEqualTo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8804;")
    End Sub
    Private Sub InsertSymbolNot(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#172;")
    End Sub

#End Region

#Region "IEditorToolbar"

    ''' <summary>
    ''' These properties expose the designer-created ribbon commands through IEditorToolbar, so a
    ''' host toolbar can bind to them without knowing this control's fields.
    ''' </summary>
    Public ReadOnly Property BoldCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.BoldCommand
        Get
            ' This returns the same Command instance the control itself updates. A host reading
            ' Enabled sees what UpdateFormattingItems last set, and any change a host makes is
            ' overwritten by the next such call.
            Return m_objBoldCommand
        End Get
    End Property
    Public ReadOnly Property ItalicCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ItalicCommand
        Get
            Return m_objItalicCommand
        End Get
    End Property
    Public ReadOnly Property UnderlineCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.UnderlineCommand
        Get
            Return m_objUnderlineCommand
        End Get
    End Property
    Public ReadOnly Property StrikethroughCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.StrikethroughCommand
        Get
            Return m_objStrikethroughCommand
        End Get
    End Property
    Public ReadOnly Property SubscriptCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.SubscriptCommand
        Get
            Return m_objSubscriptCommand
        End Get
    End Property
    Public ReadOnly Property SuperscriptCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.SuperscriptCommand
        Get
            Return m_objSuperscriptCommand
        End Get
    End Property
    Public ReadOnly Property CutCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.CutCommand
        Get
            ' Cut, Copy and Paste have their Enabled state rewritten by UpdateCutCopyPaste after
            ' each clipboard action.
            Return m_objCutCommand
        End Get
    End Property
    Public ReadOnly Property CopyCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.CopyCommand
        Get
            Return m_objCopyCommand
        End Get
    End Property
    Public ReadOnly Property PasteCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.PasteCommand
        Get
            Return m_objPasteCommand
        End Get
    End Property
    Public ReadOnly Property InsetHyperlinkCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsetHyperlinkCommand
        Get
            ' The interface member InsetHyperlinkCommand hands out m_objInsertHyperlinkCommand,
            ' the same command that UpdateFormattingItems enables and disables.
            Return m_objInsertHyperlinkCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCommand
        Get
            Return m_objInsertSymbolCommand
        End Get
    End Property
    ''' <summary>
    ''' Each property in this region implements an IEditorToolbar member through its Implements
    ''' clause, so adding a command means adding the member to the interface as well as here.
    ''' </summary>
    Public ReadOnly Property InsertSymbolCapitalAlphaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalAlphaCommand
        Get
            ' The per-symbol commands from here on are not touched by UpdateFormattingItems, which
            ' sets only the general InsertSymbolCommand.
            Return m_objInsertSymbolCapitalAlphaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalBetaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalBetaCommand
        Get
            Return m_objInsertSymbolCapitalBetaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalChiCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalChiCommand
        Get
            Return m_objInsertSymbolCapitalChiCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalDeltaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalDeltaCommand
        Get
            Return m_objInsertSymbolCapitalDeltaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalLambdaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalLambdaCommand
        Get
            Return m_objInsertSymbolCapitalLambdaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalSigmaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalSigmaCommand
        Get
            Return m_objInsertSymbolCapitalSigmaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalOmegaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalOmegaCommand
        Get
            Return m_objInsertSymbolCapitalOmegaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCapitalPsiCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalPsiCommand
        Get
            Return m_objInsertSymbolCapitalPsiCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallAlphaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallAlphaCommand
        Get
            Return m_objInsertSymbolSmallAlphaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallBetaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallBetaCommand
        Get
            Return m_objInsertSymbolSmallBetaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallChiCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallChiCommand
        Get
            Return m_objInsertSymbolSmallChiCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallDeltaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallDeltaCommand
        Get
            Return m_objInsertSymbolSmallDeltaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallLambdaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallLambdaCommand
        Get
            Return m_objInsertSymbolSmallLambdaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolMuCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolMuCommand
        Get
            Return m_objInsertSymbolMuCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolPiCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPiCommand
        Get
            Return m_objInsertSymbolPiCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallSigmaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallSigmaCommand
        Get
            Return m_objInsertSymbolSmallSigmaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallOmegaCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallOmegaCommand
        Get
            Return m_objInsertSymbolSmallOmegaCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSmallPsiCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallPsiCommand
        Get
            Return m_objInsertSymbolSmallPsiCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolDegreeCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolDegreeCommand
        Get
            Return m_objInsertSymbolDegreeCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolPlusOrMinusCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPlusOrMinusCommand
        Get
            Return m_objInsertSymbolPlusOrMinusCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolDivideCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolDivideCommand
        Get
            Return m_objInsertSymbolDivideCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolRegisteredCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolRegisteredCommand
        Get
            Return m_objInsertSymbolRegisteredCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolRaisedDotCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolRaisedDotCommand
        Get
            Return m_objInsertSymbolRaisedDotCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCopyrightCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCopyrightCommand
        Get
            Return m_objInsertSymbolCopyrightCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolTrademarkCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolTrademarkCommand
        Get
            Return m_objInsertSymbolTrademarkCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolPowerOfOneCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPowerOfOneCommand
        Get
            Return m_objInsertSymbolPowerOfOneCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolSquaredCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSquaredCommand
        Get
            Return m_objInsertSymbolSquaredCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolCubedCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCubedCommand
        Get
            Return m_objInsertSymbolCubedCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolQuarterCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolQuarterCommand
        Get
            Return m_objInsertSymbolQuarterCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolHalfCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolHalfCommand
        Get
            Return m_objInsertSymbolHalfCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolThreeQuartersCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolThreeQuartersCommand
        Get
            Return m_objInsertSymbolThreeQuartersCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolGraveAccentedCapitalECommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGraveAccentedCapitalECommand
        Get
            Return m_objInsertSymbolGraveAccentedCapitalECommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolGraveAccentedSmallECommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGraveAccentedSmallECommand
        Get
            Return m_objInsertSymbolGraveAccentedSmallECommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolAccuteAccentedSmallECommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolAccuteAccentedSmallECommand
        Get
            Return m_objInsertSymbolAccuteAccentedSmallECommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolEmDashCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolEmDashCommand
        Get
            Return m_objInsertSymbolEmDashCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolGreaterThanOrEqualToCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGreaterThanOrEqualToCommand
        Get
            Return m_objInsertSymbolGreaterThanOrEqualToCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolLessThanOrEqualToCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolLessThanOrEqualToCommand
        Get
            Return m_objInsertSymbolLessThanOrEqualToCommand
        End Get
    End Property
    Public ReadOnly Property InsertSymbolNotCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolNotCommand
        Get
            Return m_objInsertSymbolNotCommand
        End Get
    End Property
    Public ReadOnly Property AddGuidanceNoteCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.AddGuidanceNoteCommand
        Get
            ' The Ribbon suffix on this field, as on several fields below, appears only in the
            ' field name; the interface member drops it.
            Return m_objAddGuidanceNoteRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ToggleInfoColumnCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleInfoColumnCommand
        Get
            ' Checked on the three toggle commands is flipped by the toggle handlers, so after
            ' each handler a host sees the same value that was saved to DisplaySettings.
            Return m_objToggleInfoColumnCommand
        End Get
    End Property
    Public ReadOnly Property ToggleHiddenKeywordsCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleHiddenKeywordsCommand
        Get
            Return m_objToggleHiddenKeywordsCommand
        End Get
    End Property
    Public ReadOnly Property ToggleClauseNumbersCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleClauseNumbersCommand
        Get
            Return m_objToggleClauseNumbersCommand
        End Get
    End Property
    Public ReadOnly Property SpellCheckCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.SpellCheckCommand
        Get
            Return m_objSpellCheckCommand
        End Get
    End Property
    ''' <summary>
    ''' The getter is public, but the setter is Friend, so code outside this assembly sees the
    ''' property as read-only.
    ''' </summary>
    Public Property EditableField As Boolean Implements IEditorToolbar.EditableField
        Get
            ' The stored value is returned as it is; nothing is computed on read.
            Return m_bEditableField
        End Get
        Friend Set(value As Boolean)
            ' Storing the value has no other effect here: no ribbon command is enabled or disabled
            ' when it changes.
            m_bEditableField = value
        End Set
    End Property
    Public ReadOnly Property DeleteClauseCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteClauseCommand
        Get
            ' DeleteClause, DeleteKeyword and DeleteSystem return fields, while DeleteKeywordValue
            ' and DeleteGroup return Nothing, so callers should test each of these for Nothing.
            Return m_objDeleteClauseRibbonCommand
        End Get
    End Property
    Public ReadOnly Property DeleteKeywordCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteKeywordCommand
        Get
            Return m_objDeleteKeywordRibbonCommand
        End Get
    End Property
    ''' <summary>
    ''' This editor has no delete keyword value command. Callers of IEditorToolbar must expect
    ''' Nothing here.
    ''' </summary>
    Public ReadOnly Property DeleteKeywordValueCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteKeywordValueCommand
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property DeleteSystemCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteSystemCommand
        Get
            Return m_objDeleteSystemRibbonCommand
        End Get
    End Property
    ''' <summary>
    ''' No delete group command is provided, so this returns Nothing.
    ''' </summary>
    Public ReadOnly Property DeleteGroupCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteGroupCommand
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property NewKeywordCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.NewKeywordCommand
        Get
            Return m_objNewKeywordRibbonCommand
        End Get
    End Property
    Public ReadOnly Property SetClauseSuffixCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.SetClauseSuffixCommand
        Get
            Return m_objSetClauseSuffixRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ParkSelectedItemCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ParkSelectedItemCommand
        Get
            ' ParkSelectedItemCommand is backed by m_objParkRibbonCommand, so the property name
            ' and field name differ here.
            Return m_objParkRibbonCommand
        End Get
    End Property
    ''' <summary>
    ''' Schedule commands are not offered by this editor. All three schedule properties return
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ScheduleTransposeAxes As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleTransposeAxes
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ScheduleUnschedule As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleUnschedule
        Get
            ' As with ScheduleTransposeAxes, no command exists behind this member.
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ScheduleScheduleClause As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleScheduleClause
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ValidateAcceptAndMoveNextRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAndMoveNextRibbonCommand
        Get
            ' Of the ten Validate properties, eight return command fields and two return Nothing.
            Return m_objValidateAcceptAndMoveNextRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateAcceptChangeRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptChangeRibbonCommand
        Get
            Return m_objValidateAcceptChangeRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateAcceptRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptRibbonCommand
        Get
            Return m_objValidateAcceptRibbonCommand
        End Get
    End Property
    ''' <summary>
    ''' The accept all commands are not offered here and return Nothing. Accepting happens one
    ''' change at a time through the other validate commands.
    ''' </summary>
    Public ReadOnly Property ValidateAcceptAllChangesRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAllChangesRibbonCommand
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ValidateAcceptAllRefDocChangesRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAllRefDocChangesRibbonCommand
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ValidateNextRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateNextRibbonCommand
        Get
            Return m_objValidateNextRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidatePreviousRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidatePreviousRibbonCommand
        Get
            Return m_objValidatePreviousRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateRejectAndMoveNextRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectAndMoveNextRibbonCommand
        Get
            Return m_objValidateRejectAndMoveNextRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateRejectChangeRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectChangeRibbonCommand
        Get
            Return m_objValidateRejectChangeRibbonCommand
        End Get
    End Property
    Public ReadOnly Property ValidateRejectRibbonCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectRibbonCommand
        Get
            Return m_objValidateRejectRibbonCommand
        End Get
    End Property
    Public ReadOnly Property OfficeMastersSaveDraftCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.OfficeMastersSaveDraftCommand
        Get
            ' The interface names use OfficeMasters while the fields use OM; SaveDraft is backed
            ' by m_objSaveDraftOMRibbonCommand.
            Return m_objSaveDraftOMRibbonCommand
        End Get
    End Property
    Public ReadOnly Property OfficeMastersPublishCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.OfficeMastersPublishCommand
        Get
            ' Publish is backed by m_objPublishOMRibbonCommand in the same way. It is the last
            ' command this region exposes.
            Return m_objPublishOMRibbonCommand
        End Get
    End Property

#End Region

End Class
