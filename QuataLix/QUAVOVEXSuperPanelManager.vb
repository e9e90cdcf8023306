Imports DorvaBex
Imports ElteNex
Imports ElteNex.Enums.modEnum
Imports System.Web

''' <summary>
''' Builds the markup text for a frmSuperPanel popup when the user hits a link or tagged item in the
''' editor, and turns clicks on that popup's anchors into events for the owner. DisplaySuperPanel
''' picks a panel builder from the URL prefix. Each builder returns markup whose anchors carry a
''' navigation constant in their name attribute and a payload in their href. MarkupLinkClick
''' switches on that name. Removal actions never edit the keyword themselves: they reparse the
''' current keyword XML, drop the matching element and hand the new tree out in the event.
''' </summary>
Public Class QUAVOVEXSuperPanelManager

    ''' <summary>
    ''' Used for entity, manufacturer and drawing/document lookups by the panel builders and by the
    ''' Edit click handler; set once in the constructor.
    ''' </summary>
    Private m_objSpec As Specification
    ''' <summary>
    ''' This is used to update the XML rather than finding it 
    ''' in the text box (as we use to do) inser the new link
    ''' </summary>
    Private m_objKeyword As Keyword

    ''' <summary>
    ''' Stored at construction and only handed back through the Owner property.
    ''' </summary>
    Private m_objOwner As ContainerControl

#Region "link constants"
    ''' <summary>
    ''' DisplaySuperPanel tests these prefixes with StartsWith, in turn. None of the six begins
    ''' another, and none begins with "http", so the order of the If/ElseIf tests does not change
    ''' which branch a URL takes.
    ''' </summary>
    Private Const RELATED_CLAUSE_LINK_URL As String = "nbso://RlEnt"
    Private Const SPECIAL_ITEM_URL As String = "nbso://Spc"
    ''' <summary>
    ''' EL URLs get "&amp;Num=" plus the caller's id appended before parsing.
    ''' RemoveLinkFromQUAVOVEXPageXML later reads Num as the index of the EL element to delete.
    ''' </summary>
    Private Const EXTERNAL_LINK As String = ("nbso://EL")
    ''' <summary>
    ''' These URLs must carry a "type" parameter of 1, 2 or 3, which GetQuavovexPlusPanelText uses
    ''' to choose the manufacturer, product reference or custom manufacturer panel.
    ''' </summary>
    Private Const QUAVOVEX_PLUS_LINK_URL As String = "nbso://Man"
    ''' <summary>
    ''' Drawing/document and spaces URLs carry a guid as their first query value; only the
    ''' drawing/document builder parses it as a guid.
    ''' </summary>
    Private Const DRAW_AND_DOC_LINK_URL As String = "nbso://Doc"
    Private Const SPACES_LINK_URL As String = "nbso://Spa"

#End Region

#Region "Navigations"
    ''' <summary>
    ''' User hit the GoToClause link
    ''' </summary>
    Private Const ENTITY_JUMP As String = "EntityJump"
    ''' <summary>
    ''' User hit the DeleteClause link
    ''' </summary>
    Private Const ENTITY_REMOVE As String = "EntityRemove"
    ''' <summary>
    ''' User hit the ReportSpecial link
    ''' </summary>
    Private Const SPECIAL_REPORT As String = "SpecialReport"
    ''' <summary>
    ''' User hit the DeleteSpecial link
    ''' </summary>
    Private Const SPECIAL_REMOVE As String = "SpecialRemove"
    ''' <summary>
    ''' User hit the Goto Link link
    ''' </summary>
    Private Const LINK_GOTO As String = "LinkGoTo"
    ''' <summary>
    ''' User hit the ChangeLink link
    ''' </summary>
    Private Const LINK_CHANGE As String = "LinkChange"
    ''' <summary>
    ''' User hit the DeleteLink link
    ''' </summary>
    Private Const LINK_REMOVE As String = "LinkRemove"
    ''' <summary>
    ''' User hit the Goto Quavovex Man
    ''' </summary>
    Private Const QUAVOVEX_PLUS_MAN_GOTO As String = "QUAVOVEXPlusManGoTo"
    ''' <summary>
    ''' User hit the DeleteQuavovex Man
    ''' </summary>
    Private Const QUAVOVEX_PLUS_MAN_REMOVE As String = "QUAVOVEXPlusManRemove"
    ''' <summary>
    ''' User hit the EditQuavovex Man
    ''' </summary>
    Private Const QUAVOVEX_PLUS_MAN_EDIT As String = "QUAVOVEXPlusManEdit"
    ''' <summary>
    ''' User hit the Goto Quavovex Product
    ''' </summary>
    Private Const QUAVOVEX_PLUS_PROD_GOTO As String = "QUAVOVEXPlusProdGoTo"
    ''' <summary>
    ''' Name of the Remove anchor on the product reference panel. Its href is the manufacturer id
    ''' and the product id joined by "&amp;&amp;", which the click handler splits apart.
    ''' </summary>
    Private Const QUAVOVEX_PLUS_PROD_REMOVE As String = "QUAVOVEXPlusProdRemove"
    ''' <summary>
    ''' User hit the link for custom manufacturer
    ''' </summary>
    Private Const CUSTOM_MAN_GOTO As String = "CustomManGoTo"
    ''' <summary>
    ''' User hit the Edit link for custom manufacturer
    ''' </summary>
    Private Const CUSTOM_MAN_EDIT As String = "CustomManEdit"

    ''' <summary>
    ''' User hit the Open All Documents link
    ''' </summary>
    Private Const DRAW_AND_DOC_OPEN_DOC As String = "DrawAndDocOpenDoc"
    ''' <summary>
    ''' User hit the Show All Documents link 
    ''' </summary>
    Private Const DRAW_AND_DOC_SHOW_ALL As String = "DrawAndDocShowAll"
    ''' <summary>
    ''' User hit the Drawing and Documents Report link 
    ''' </summary>
    Private Const DRAW_AND_DOC_REPORT As String = "DrawAndDocReport"

    ''' <summary>
    ''' User hit the Show All Spaces link
    ''' </summary>
    Private Const SPACES_SHOW_ALL As String = "SpacesShowAll"
    Private Const SPACES_REPORT As String = "SpacesReport"

    ''' <summary>
    ''' Anchor names for the broken-clause panel that GetClausePanelText builds when the entity is
    ''' not found or bMissingFlag is set. The remove anchor's href is the entity guid; the help
    ''' anchor's href is a fixed string that the handler ignores.
    ''' </summary>
    Private Const BROKEN_ENTITY_REMOVE As String = "BrokenEntityRemove"
    Private Const BROKEN_ENTITY_HELP As String = "BrokenEntityHelp"
    Private Const BROKEN_ENTITY_REPORT As String = "BrokenEntityReport"

#End Region

#Region "events that gets fired back to the parent class"
    ''' <summary>
    ''' The owner applies every change. The remove events carry the keyword XML reparsed with the
    ''' matching element already taken out, together with the keyword it came from.
    ''' </summary>
    Public Event JumpToEntity(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strEntityId As String)
    ''' <summary>
    ''' This class always passes "" for strEntityNotation, here and in RemoveBrokenEntity.
    ''' </summary>
    Public Event RemoveEntity(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strEntityId As String, ByVal strEntityNotation As String, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As System.Xml.Linq.XElement)
    Public Event RemoveBrokenEntity(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strEntityId As String, ByVal strEntityNotation As String, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As System.Xml.Linq.XElement)
    ''' <summary>
    ''' The only event raised without a sender argument.
    ''' </summary>
    Public Event ViewBrokenLinkReport()
    Public Event ShowReport(ByVal sender As QUAVOVEXSuperPanelManager, ByVal enumReportType As Enums.modEnum.QUAVOVEXSpecialTagTypes)
    ''' <summary>
    ''' intNewSelectionMode is the keyword's selection mode with the bit of the removed special
    ''' item's type cleared (see RemoveSpecialItemFromQUAVOVEXPageXML).
    ''' </summary>
    Public Event RemoveSpecialItem(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As System.Xml.Linq.XElement, ByVal intNewSelectionMode As Integer)
    Public Event GoToLink(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strURL As String)
    ''' <summary>
    ''' strUrl is the clicked anchor's href, passed on as is, without the '|' to '&amp;' mapping
    ''' that GoToLink receives.
    ''' </summary>
    Public Event ChangeLink(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal strUrl As String)
    Public Event RemoveLink(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As System.Xml.Linq.XElement)
    Public Event OpenDocument(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strUid As String)
    Public Event ShowProjectDetailsWindow(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objEditorType As ProjectDetailEditorTypes)
    Public Event ShowDocumentReport(ByVal sender As QUAVOVEXSuperPanelManager)
    ''' <summary>
    ''' strUid is the href of the product reference anchor: the manufacturer id and the product id
    ''' joined by "&amp;&amp;".
    ''' </summary>
    Public Event ShowQUAVOVEXPlusProduct(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strUid As String)
    Public Event ShowQUAVOVEXPlusManufacturer(ByVal sender As QUAVOVEXSuperPanelManager, ByVal strUid As String)
    Public Event RemoveQUAVOVEXPlusDetail(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objNewQUAVOVEXPageXML As System.Xml.Linq.XElement)
    ''' <summary>
    ''' objManufacturer is looked up with the Edit anchor's href parsed as a guid, so the href must
    ''' be the manufacturer's ManufacturerID.
    ''' </summary>
    Public Event EditManufacturer(ByVal sender As QUAVOVEXSuperPanelManager, ByVal objKeyword As Keyword, ByVal objManufacturer As DorvaBex.Manufacturer)


#End Region
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="objSpec">The specification data</param>
    Public Sub New(ByVal objSpec As Specification, ByVal objOwner As ContainerControl)


        ' No window exists yet. DisplaySuperPanel creates one per call, and every builder needs
        ' that window for measuring.
        Me.m_objSpec = objSpec
        m_objOwner = objOwner

    End Sub
    ''' <summary>
    ''' Returns the control given to the constructor; nothing in this class reads it.
    ''' </summary>
    Public ReadOnly Property Owner As ContainerControl
        Get
            Return Me.m_objOwner
        End Get
    End Property

    ''' <summary>
    ''' this type of window appears when we hit an enitity in the editor
    ''' and we show the user various options
    ''' </summary>
    ''' <param name="objPosition">where to display (coordinates on the screen)</param>
    ''' <param name="strUrl">query string stating which type it is</param>
    ''' <param name="objKeyword">Used to insert the update link text and URL</param>
    Public Sub DisplaySuperPanel(ByVal objPosition As Point, ByVal strUrl As String, ByVal objKeyword As Keyword, ByVal strQuavovexID As String, strDisplayText As String, ByVal bReadOnly As Boolean, ByVal bMissingFlag As Boolean)
        ' Every branch that reaches the window setup assigns this from its builder, so the ""
        ' default is only a placeholder before the branch runs.
        Dim strLinkText As String = ""
        ' Each builder fills this ByRef with the measured size of a plain-text twin of its markup
        ' in the window's font. The width and height set below are derived from it.
        Dim objTextLength As New SizeF
        Dim enumUrlType As SuperPanelTypes

        Try

            ' Stored before any builder runs, because the product reference builder reads it.
            ' Every remove, change and edit event also hands it back later. A later call replaces
            ' it, so clicks always refer to the most recent keyword.
            Me.m_objKeyword = objKeyword

            ' The window must exist before the builders run, since they call its CreateGraphics
            ' and read its Font. Because m_objWindow is WithEvents, assigning a new window moves
            ' the MarkupLinkClick handler to it, so only the newest window's clicks are handled.
            Me.m_objWindow = New frmSuperPanel

            ' Builders that take this flag emit no Remove or Edit anchors when the document is
            ' read-only.
            Dim bAllowRemove As Boolean = Not bReadOnly

            If strUrl.StartsWith(RELATED_CLAUSE_LINK_URL) Then

                ' Clause links also lose removal when strQuavovexID starts with "PEntsVal_"; a
                ' null or empty id keeps what bReadOnly allowed. Example: not read-only with id
                ' "PEntsVal_3" gives False, and with id "" gives True.
                bAllowRemove = bAllowRemove AndAlso (String.IsNullOrEmpty(strQuavovexID) OrElse Not strQuavovexID.StartsWith("PEntsVal_"))

                enumUrlType = SuperPanelTypes.ClauseLink
                strLinkText = GetClausePanelText(strUrl, objTextLength, bAllowRemove, bMissingFlag)

            ElseIf strUrl.StartsWith(SPECIAL_ITEM_URL) Then

                ' The special item builder throws ArgumentException for any type outside 1, 2, 4,
                ' 8 and 16; the Catch below only logs it, so no panel appears.
                enumUrlType = SuperPanelTypes.SpectialItem
                strLinkText = GetSpecialItemPanelText(strUrl, objTextLength, bAllowRemove)

            ElseIf strUrl.StartsWith(EXTERNAL_LINK) Then
                ' Appends the caller's id as Num so the Remove anchor's href, which is this whole
                ' URL, can later pick the EL element. Example: strQuavovexID "2" makes the removal
                ' target the third EL element in document order.
                strLinkText = GetExternalLinkPanelText(strUrl & "&Num=" & strQuavovexID, objTextLength, enumUrlType, bAllowRemove)
            ElseIf strUrl.StartsWith("http") Then
                ' Plain http URLs use the same builder without Num. When resolved they normally
                ' fall into its Case Else, because Convert.ToInt32 turns a missing Src into 0.
                strLinkText = GetExternalLinkPanelText(strUrl, objTextLength, enumUrlType, bAllowRemove)
            ElseIf strUrl.StartsWith(QUAVOVEX_PLUS_LINK_URL) Then
                ' Any height set here is replaced by the size logic below, which runs for every
                ' branch.
                strLinkText = GetQuavovexPlusPanelText(strUrl, objTextLength, bAllowRemove)
                Me.m_objWindow.Height = CInt(objTextLength.Height + 15)
            ElseIf strUrl.StartsWith(DRAW_AND_DOC_LINK_URL) Then
                enumUrlType = SuperPanelTypes.DrawingAndDoc
                strLinkText = GetDrawingAndDocumentPanelText(strUrl, objTextLength)
            ElseIf strUrl.StartsWith(SPACES_LINK_URL) Then
                enumUrlType = SuperPanelTypes.Spaces
                strLinkText = GetSpacesPanelText(strUrl, objTextLength)
            Else
                'external link
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Any other URL is launched straight away with no panel. Exit Sub skips the window
                ' setup, so the frmSuperPanel created above is never shown. The wait cursor only
                ' covers the launch.
                Util.GeneralUtils.LaunchExternalApp(strUrl, True, Nothing, Nothing)
                Windows.Forms.Cursor.Current = Cursors.Default
                Exit Sub
            End If


            Me.m_objWindow.Location = objPosition

            ' Shifts the window one pixel right of the requested point after the Location is set.
            Me.m_objWindow.Left += 1

            Me.m_objWindow.LabelText = strLinkText

            ' Adds 30 pixels of padding to the measured width. ToSize truncates, so a measured
            ' width of 212.6 becomes 212 and the window is 242 wide.
            Me.m_objWindow.Width = objTextLength.ToSize.Width + 30

            ' Tall text gets its height plus 15, and anything up to 30 pixels high gets a fixed
            ' height of 30. With bMissingFlag, GetClausePanelText returns two-line broken-link
            ' markup but measures a single line, so extra room is added. Example: a measured 300
            ' by 14.7 gives a window of 360 by CInt(44.7) = 45.
            If objTextLength.ToSize.Height > 30 Then
                Me.m_objWindow.Height = objTextLength.ToSize.Height + 15
            Else
                Me.m_objWindow.Height = 30
                If bMissingFlag Then
                    Me.m_objWindow.Height = CInt(objTextLength.Height + 30)
                    Me.m_objWindow.Width = objTextLength.ToSize.Width + 60
                End If
            End If

            ' Shown non-modal and on top. DoEvents lets the window paint before control returns to
            ' the editor.
            Me.m_objWindow.TopMost = True
            Me.m_objWindow.Show()
            Application.DoEvents()
        Catch ex As Exception
            ' Errors here, including builder ArgumentExceptions, bad guids and web service
            ' failures, are only logged. The caller gets neither an exception nor a visible panel.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Declared WithEvents so MarkupLinkClick follows whichever window DisplaySuperPanel last
    ''' assigned.
    ''' </summary>
    Private WithEvents m_objWindow As frmSuperPanel

    ''' <summary>
    ''' This puts the url in the Name property of the <A HREF...NAME="name to be included">
    ''' at the moment this appears to be the only way to remove the link
    ''' </summary>
    Private Sub m_objWindow_MarkupLinkClick(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles m_objWindow.MarkupLinkClick

        Try
            ' Dispatches on the anchor's name, which the builders set from the navigation
            ' constants; e.HRef carries the id, URL or type. A name with no matching case raises
            ' nothing. VB cases never fall through, so the Exit Select lines and the cases without
            ' them behave the same.
            Select Case e.Name

                Case ENTITY_JUMP
                    ' The href is the entity's EntityID, as written into the Jump anchor by
                    ' GetClausePanelText.
                    RaiseEvent JumpToEntity(Me, e.HRef)
                    Exit Select

                Case ENTITY_REMOVE
                    Dim guidEntityId As Guid

                    ' A href that is not a guid ends the handler quietly, with no XML change and
                    ' no event.
                    If Not Guid.TryParse(e.HRef, guidEntityId) Then
                        Exit Sub
                    End If

                    ' The XML is rebuilt from the stored keyword, so this acts on the keyword of
                    ' the panel's latest DisplaySuperPanel call.
                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement = RemoveClauseLinkFromQUAVOVEXPageXML(guidEntityId)

                    RaiseEvent RemoveEntity(Me, e.HRef, "", Me.m_objKeyword, objNewQUAVOVEXPageXML)

                    Exit Select

                Case LINK_GOTO
                    ' Every '|' in the href becomes '&' before the URL leaves.
                    ' RemoveLinkFromQUAVOVEXPageXML applies the same mapping, so both treat '|' in
                    ' a returned href as standing for '&'.
                    RaiseEvent GoToLink(Me, e.HRef.Replace("|", "&"))
                    Exit Select

                Case LINK_CHANGE
                    RaiseEvent ChangeLink(Me, Me.m_objKeyword, e.HRef)
                    Exit Select

                Case LINK_REMOVE
                    ' The href is the panel URL including the Num that DisplaySuperPanel appended;
                    ' Num chooses which EL element goes.
                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement = RemoveLinkFromQUAVOVEXPageXML(e.HRef)
                    RaiseEvent RemoveLink(Me, Me.m_objKeyword, objNewQUAVOVEXPageXML)
                    Exit Select

                Case SPECIAL_REPORT
                    ' The href is the special type string written by GetSpecialItemPanelText.
                    ' Example: "8" goes through CInt to 8 and then becomes the matching
                    ' QUAVOVEXSpecialTagTypes value.
                    RaiseEvent ShowReport(Me, CType(CInt(e.HRef), QUAVOVEXSpecialTagTypes))
                    Exit Select

                Case SPECIAL_REMOVE
                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement = Nothing
                    Dim intNewSelectionMode As Integer

                    ' Both outputs are filled ByRef: the reparsed XML and the keyword's selection
                    ' mode with the removed type's bit cleared.
                    RemoveSpecialItemFromQUAVOVEXPageXML(e.HRef, objNewQUAVOVEXPageXML, intNewSelectionMode)
                    RaiseEvent RemoveSpecialItem(Me, Me.m_objKeyword, objNewQUAVOVEXPageXML, intNewSelectionMode)
                    Exit Select

                Case QUAVOVEX_PLUS_MAN_GOTO
                    ' The href is the manufacturer's QUAVOVEXPlusID from the name anchor on the
                    ' manufacturer panel.
                    RaiseEvent ShowQUAVOVEXPlusManufacturer(Me, e.HRef)
                    Exit Select
                Case CUSTOM_MAN_GOTO
                    ' The href is the custom manufacturer's encoded URL with its quotes stripped.
                    ' Unlike LINK_GOTO, no '|' mapping is applied.
                    RaiseEvent GoToLink(Me, e.HRef)
                    Exit Select
                Case QUAVOVEX_PLUS_PROD_GOTO
                    RaiseEvent ShowQUAVOVEXPlusProduct(Me, e.HRef)
                    Exit Select
                Case QUAVOVEX_PLUS_MAN_REMOVE
                    ' The href is the manufacturer's QUAVOVEXPlusID, matched exactly against the
                    ' quavovexPlusID attribute of Man elements.
                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement = RemoveManufacturerDetailFromQUAVOVEXPageXML(e.HRef)
                    RaiseEvent RemoveQUAVOVEXPlusDetail(Me, Me.m_objKeyword, objNewQUAVOVEXPageXML)
                    Exit Select
                Case QUAVOVEX_PLUS_PROD_REMOVE
                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement
                    ' Splits on '|' and takes the third piece as the quavovexPlusID to remove. The
                    ' href was built as manufacturer id, "&&", product id. If each '&' comes back
                    ' as '|', as the LINK_GOTO case assumes, then "M||P" splits to {"M", "", "P"}
                    ' and the product id "P" is removed.
                    Dim ids As String() = e.HRef.Split(New Char() {"|"c})
                    If ids.Count < 1 Then
                        Exit Sub
                    End If
                    objNewQUAVOVEXPageXML = RemoveManufacturerDetailFromQUAVOVEXPageXML(ids(2))
                    RaiseEvent RemoveQUAVOVEXPlusDetail(Me, Me.m_objKeyword, objNewQUAVOVEXPageXML)
                    Exit Select
                Case QUAVOVEX_PLUS_MAN_EDIT, CUSTOM_MAN_EDIT
                    ' Shared by the Plus and custom manufacturer panels, whose Edit hrefs are both
                    ' the ManufacturerID. Guid.Parse throws on any other text, and the Catch below
                    ' logs and rethrows it.
                    RaiseEvent EditManufacturer(Me, Me.m_objKeyword, Me.m_objSpec.GetManufacturerByID(Guid.Parse(e.HRef), True))


                Case DRAW_AND_DOC_OPEN_DOC
                    ' The href is the drawing/document guid string from the first query value of
                    ' the panel URL.
                    RaiseEvent OpenDocument(Me, e.HRef)
                Case DRAW_AND_DOC_SHOW_ALL
                    ' All documents and All spaces open the same project details window with
                    ' different editor types; their hrefs are not read.
                    RaiseEvent ShowProjectDetailsWindow(Me, ProjectDetailEditorTypes.DrawingsAndDocuments)
                Case DRAW_AND_DOC_REPORT
                    RaiseEvent ShowDocumentReport(Me)
                Case SPACES_SHOW_ALL
                    RaiseEvent ShowProjectDetailsWindow(Me, ProjectDetailEditorTypes.Spaces)
                Case SPACES_REPORT
                Case BROKEN_ENTITY_HELP
                    ' The help URL comes from the support site lookup keyed "HighlightedLinks";
                    ' the anchor's href is not used.
                    RaiseEvent GoToLink(Me, CStr(ElteNex.Help.HelpManager.GetSupportWebsiteURL("HighlightedLinks")))
                Case BROKEN_ENTITY_REMOVE
                    Dim guidEntityId As Guid

                    ' Uses the same guid check and XML removal as ENTITY_REMOVE; only the raised
                    ' event differs.
                    If Not Guid.TryParse(e.HRef, guidEntityId) Then
                        Exit Sub
                    End If

                    Dim objNewQUAVOVEXPageXML As System.Xml.Linq.XElement = RemoveClauseLinkFromQUAVOVEXPageXML(guidEntityId)

                    RaiseEvent RemoveBrokenEntity(Me, e.HRef, "", Me.m_objKeyword, objNewQUAVOVEXPageXML)

                Case BROKEN_ENTITY_REPORT
                    RaiseEvent ViewBrokenLinkReport()

            End Select

        Catch ex As Exception
            ' Unlike DisplaySuperPanel, this handler logs the error and then rethrows it to the
            ' window raising MarkupLinkClick.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Throw ex
        End Try

    End Sub


#Region "Clause Link Panel"
    ''' <summary>
    ''' Gets the entity and constructs the panel with the options on it
    ''' e.g. "jump to clause title - remove"
    ''' </summary>
    ''' <param name="strUrl">Contains the guid of the entity</param>
    ''' <param name="bAllowRemove">False if the specification is read only</param>
    ''' <returns>The panel text with hyperlinks (for the superpanel) and the length used to display the superpanel</returns>
    Private Function GetClausePanelText(ByVal strUrl As String, ByRef objTextLength As SizeF, ByVal bAllowRemove As Boolean, bMissingFlag As Boolean) As String
        Dim guidEntityId As Guid
        Dim objEntity As Entity

        Dim qsCol As Specialized.NameValueCollection
        qsCol = System.Web.HttpUtility.ParseQueryString(strUrl)

        ' A first value that is not a guid throws. DisplaySuperPanel catches and logs it, and no
        ' panel is shown.
        If Not Guid.TryParse(qsCol(0), guidEntityId) Then
            Throw New ArgumentException("Invalid entity id")
        End If

        ' Nothing here means the guid is not in the specification; that case takes the broken-link
        ' branch below.
        objEntity = Me.m_objSpec.GetEntityByID(guidEntityId)

        'IsNot Nothing is checked on the entity object as no error checking is done on the strEntityId
        Dim strClauseLinkText As String
        ' The plain twin of the markup has the same wording without anchors and is what gets
        ' measured for the window size. Change both strings together, or the window will no longer
        ' fit the visible text.
        Dim strClauseLinkTextWid As String

        ' bMissingFlag forces the broken-link text even when the entity exists.
        If (objEntity IsNot Nothing) AndAlso Not bMissingFlag Then
            ' Entities without a DisplaySuffix show their Title; otherwise ClauseTitleFull is
            ' shown.
            If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                Dim strTitle As String = objEntity.Title
                If bAllowRemove Then
                    ' Both anchors share the entity id as href; only the name tells the click
                    ' handler whether to jump or remove.
                    strClauseLinkText = String.Format("Jump to <a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{0}"" name=""{3}"">Remove</a>", objEntity.EntityID, ENTITY_JUMP, strTitle, ENTITY_REMOVE)
                    strClauseLinkTextWid = String.Format("Jump to {0} - Remove", strTitle)
                Else
                    strClauseLinkText = String.Format("Jump to <a href=""{0}"" name=""{1}"">{2}</a>", objEntity.EntityID, ENTITY_JUMP, strTitle)
                    strClauseLinkTextWid = String.Format("Jump to {0}", strTitle)
                End If
            Else
                Dim strTitleAndNotation As String = objEntity.ClauseTitleFull
                If bAllowRemove Then
                    strClauseLinkText = String.Format("Jump to <a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{0}"" name=""{3}"">Remove</a>", objEntity.EntityID, ENTITY_JUMP, strTitleAndNotation, ENTITY_REMOVE)
                    strClauseLinkTextWid = String.Format("Jump to {0} - Remove", strTitleAndNotation)
                Else
                    strClauseLinkText = String.Format("Jump to <a href=""{0}"" name=""{1}"">{2}</a>", objEntity.EntityID, ENTITY_JUMP, strTitleAndNotation)
                    strClauseLinkTextWid = String.Format("Jump to {0}", strTitleAndNotation)
                End If
            End If
        Else

            Dim strBrokenLinkReportText As String = ""

            'Don't show broken link report option if it is the master editor tool.
            If Not (Me.m_objSpec.IsOfficeMasterEditor) Then
                ' Uses the constant as both href and name, and ends with " - " so it sits before
                ' the More info link in the markup below.
                strBrokenLinkReportText = String.Format("<a href=""{0}"" name=""{0}"">View report</a> - ", BROKEN_ENTITY_REPORT)
            End If

            If bAllowRemove Then
                ' Placeholders are positional: {4} puts the optional report link at the start of
                ' the second line, then More info and Remove. The measured text is a fixed
                ' one-line string whose trailing spaces add width; it does not grow with the
                ' anchors.
                strClauseLinkText = String.Format("Unable to find clause - this link is broken.<br/>{4}<a href=""{2}"" name=""{3}"">More info</a> - <a href=""{0}"" name=""{1}"">Remove broken link</a>", guidEntityId.ToString, BROKEN_ENTITY_REMOVE, "helpBrokenLink", BROKEN_ENTITY_HELP, strBrokenLinkReportText)
                strClauseLinkTextWid = "Can't find clause - this link is broken.        "
            Else
                strClauseLinkText = String.Format("Unable to find clause - this link is broken.<br/>{2}<a href=""{0}"" name=""{1}"">More info</a>", "helpBrokenLink", BROKEN_ENTITY_HELP, strBrokenLinkReportText)
                strClauseLinkTextWid = "Can't find clause - this link is broken.        "
            End If


        End If

        ' Measures the plain twin with the window's own font; DisplaySuperPanel turns the result
        ' into the window's width and height.
        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strClauseLinkTextWid, Me.m_objWindow.Font)

        End Using

        Return strClauseLinkText

    End Function

    ''' <summary>
    ''' Reparses the keyword value and deletes the first RlEnt descendant whose id attribute equals
    ''' the guid, ignoring case, then returns the whole tree. With no match, the tree comes back
    ''' unchanged. Guid.ToString gives lowercase hex, and lowering the attribute lets an uppercase
    ''' id still match.
    ''' </summary>
    Private Function RemoveClauseLinkFromQUAVOVEXPageXML(ByVal objID As Guid) As System.Xml.Linq.XElement

        Dim objFoundElement As System.Xml.Linq.XElement = Nothing
        Dim objQUAVOVEXPageXML As System.Xml.Linq.XElement


        ' PreserveWhitespace keeps the keyword's original spacing in the returned XML, apart from
        ' the removed element.
        objQUAVOVEXPageXML = System.Xml.Linq.XElement.Parse(Me.m_objKeyword.KeywordValue, System.Xml.Linq.LoadOptions.PreserveWhitespace)

        objFoundElement = (From o As System.Xml.Linq.XElement In objQUAVOVEXPageXML.Descendants("RlEnt") _
                          Where o.@id.ToLower = objID.ToString.ToLower).FirstOrDefault

        If Not (objFoundElement Is Nothing) Then
            objFoundElement.Remove()
        End If

        Return objQUAVOVEXPageXML
    End Function
#End Region


    ''' <summary>
    ''' Get the panel text that is shown on the superpanel window
    ''' </summary>
    ''' <param name="strUrl">This containes the url and a document number if it is not clickable</param>
    Private Function GetExternalLinkPanelText(ByVal strUrl As String, ByRef objTextLength As SizeF, ByRef objUrlType As SuperPanelTypes, ByVal bAllowRemove As Boolean) As String

        Dim strQUAVOVEXDocClickableHrefText As String
        Dim strLinkText As String
        Dim strLinkTextWid As String

        ' The first query value is the link uid. Src chooses the resolving service. Num, when
        ' present, is only used later, on removal.
        Dim qsCol As Specialized.NameValueCollection = HttpUtility.ParseQueryString(strUrl)

        Dim strUid As String = qsCol.Item(0)
        ' A missing Src converts to 0 and lands in Case Else; a non-numeric Src throws
        ' FormatException before the web service is called.
        Dim intDestination As Integer = Convert.ToInt32(qsCol.Item("Src"))

        ' One resolver client is created per panel from the configured endpoint name. The Finally
        ' below always releases it: Abort when faulted, because Close on a faulted channel throws.
        Dim objWebserviceClient As New QUAVOVEXOnlineService.LinkResolverClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_LinkResolver)
        Dim objLinkInfo As QUAVOVEXOnlineService.LinkInfo

        Try
        ' Destinations 1, 2, 3 and 6 are resolved through the web service; any other value treats
        ' strUid itself as a URL, mail link or path.
        Select Case intDestination

            Case 1  ' QUAVOVEX All
                objLinkInfo = objWebserviceClient.ResolveLink1(strUid, intDestination)
                If bAllowRemove Then
                    ' Placeholders: {0} target URL, {1} display name, {2} this panel's URL as the
                    ' Remove href (keeping Num), {3} and {4} the anchor names.
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a> - <a href=""{2}"" name=""{4}"">Remove</a>"
                    strLinkTextWid = "Go to link: {0} - Remove"
                Else
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a>"
                    strLinkTextWid = "Go to link: {0}"
                End If
                ' Destination 1 shows OrganisationName; destination 2 differs only in showing
                ' SiteName.
                strLinkText = String.Format(strQUAVOVEXDocClickableHrefText, objLinkInfo.LinkUrl, objLinkInfo.OrganisationName, strUrl, LINK_GOTO, LINK_REMOVE)
                strLinkTextWid = String.Format(strLinkTextWid, objLinkInfo.OrganisationName)

            Case 2  ' QUAVOVEX Source
                objLinkInfo = objWebserviceClient.ResolveLink1(strUid, intDestination)
                If bAllowRemove Then
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a> - <a href=""{2}"" name=""{4}"">Remove</a>"
                    strLinkTextWid = "Go to link: {0} - Remove"
                Else
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a>"
                    strLinkTextWid = "Go to link: {0}"
                End If
                strLinkText = String.Format(strQUAVOVEXDocClickableHrefText, objLinkInfo.LinkUrl, objLinkInfo.SiteName, strUrl, LINK_GOTO, LINK_REMOVE)
                strLinkTextWid = String.Format(strLinkTextWid, objLinkInfo.SiteName)

            Case 3  ' New Civils Flavour SourceBook
                objLinkInfo = objWebserviceClient.ResolveLink1(strUid, intDestination)
                ' Destination 3 has three forms. An active document links through
                ' GetUrlWithSilentLogin. An inactive document with a publication index URL links
                ' to that index. Otherwise only the title shows, with no go-to anchor.
                If objLinkInfo.RefDocIsActive Then
                    If bAllowRemove Then
                        strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a> - <a href=""{2}"" name=""{4}"">Remove</a>"
                        strLinkTextWid = "Go to link: {0} - Remove"
                    Else
                        strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a>"
                        strLinkTextWid = "Go to link: {0}"
                    End If
                    strLinkText = String.Format(strQUAVOVEXDocClickableHrefText, GetUrlWithSilentLogin(intDestination, objLinkInfo), objLinkInfo.PopUpTitle, strUrl, LINK_GOTO, LINK_REMOVE)
                    strLinkTextWid = String.Format(strLinkTextWid, objLinkInfo.PopUpTitle)
                ElseIf (Not objLinkInfo.RefDocIsActive) AndAlso Not String.IsNullOrEmpty(objLinkInfo.RefDocPublicationIndexURL) Then
                    If bAllowRemove Then
                        strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a> - <a href=""{2}"" name=""{4}"">Remove</a>"
                        strLinkTextWid = "Go to link: {0} - Remove"
                    Else
                        strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a>"
                        strLinkTextWid = "Go to link: {0}"
                    End If
                    strLinkText = String.Format(strQUAVOVEXDocClickableHrefText, objLinkInfo.RefDocPublicationIndexURL, objLinkInfo.PopUpTitle, strUrl, LINK_GOTO, LINK_REMOVE)
                    strLinkTextWid = String.Format(strLinkTextWid, objLinkInfo.PopUpTitle)
                Else
                    ' no hyperlink
                    Dim strQUAVOVEXDocNonClickableText As String
                    Dim strQUAVOVEXDocNonClickableTextWid As String
                    If bAllowRemove Then
                        strQUAVOVEXDocNonClickableText = "{0} - <a href=""{1}"" name=""{2}"">Remove</a>"
                        strQUAVOVEXDocNonClickableTextWid = "{0} - Remove"
                    Else
                        strQUAVOVEXDocNonClickableText = "{0}"
                        strQUAVOVEXDocNonClickableTextWid = "{0}"
                    End If
                    ' Here {1} is the Remove href; without removal, only the PopUpTitle text
                    ' remains.
                    strLinkText = String.Format(strQUAVOVEXDocNonClickableText, objLinkInfo.PopUpTitle, strUrl, LINK_REMOVE)
                    strLinkTextWid = String.Format(strQUAVOVEXDocNonClickableTextWid, objLinkInfo.PopUpTitle)
                End If

            Case 6  ' NRM
                ' Tpe and Tpe2 are forwarded to ResolveLink3 with the uid and the destination.
                Dim strNRMVersion As String = qsCol.Item("Tpe")
                Dim strNRMVersion1 As String = qsCol("Tpe2")


                objLinkInfo = objWebserviceClient.ResolveLink3(strUid, intDestination, strNRMVersion, strNRMVersion1)
                If bAllowRemove Then
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a> - <a href=""{2}"" name=""{4}"">Remove</a>"
                    strLinkTextWid = "Go to link: {0} - Remove"
                Else
                    strQUAVOVEXDocClickableHrefText = "Go to link: <a href=""{0}"" name=""{3}"">{1}</a>"
                    strLinkTextWid = "Go to link: {0}"
                End If
                strLinkText = String.Format(strQUAVOVEXDocClickableHrefText, GetUrlWithSilentLogin(intDestination, objLinkInfo), objLinkInfo.PopUpTitle, strUrl, LINK_GOTO, LINK_REMOVE)
                strLinkTextWid = String.Format(strLinkTextWid, objLinkInfo.PopUpTitle)

            Case Else

                Dim strWID As String = "Go to link"
                Dim strActualLink As String = strUid

                ' A "mailto:" link is labelled Email and shows its text without the prefix, while
                ' its href keeps "mailto:". Example: "mailto:x" shows x. Text without "http" is
                ' labelled Open; the rest get "Go to link".
                If strUid.Contains("mailto:") Then
                    strWID = "Email"
                    strActualLink = strActualLink.Replace("mailto:", "")
                ElseIf Not strUid.Contains("http") Then
                    strWID = "Open"
                End If

                If bAllowRemove Then
                    strLinkText = String.Format("{4}: <a href=""{0}"" name=""{2}"">{5}</a> - <a href=""{1}"" name=""{3}"">Remove</a>", strUid, strUrl, LINK_GOTO, LINK_REMOVE, strWID, strActualLink)
                    ' The removable twin measures the full strUid, while the read-only twin
                    ' measures strActualLink with any "mailto:" dropped.
                    strLinkTextWid = String.Format("{1}: {0} - Remove", strUid, strWID)
                Else
                    strLinkText = String.Format("{4}: <a href=""{0}"" name=""{2}"">{5}</a>", strUid, strUrl, LINK_GOTO, LINK_REMOVE, strWID, strActualLink)
                    strLinkTextWid = String.Format("{1}: {2}", strUid, strWID, strActualLink)
                End If

        End Select
        Finally
            ' Runs even when ResolveLink throws. The exception then reaches DisplaySuperPanel's
            ' Catch, and the measuring below is skipped.
            If objWebserviceClient.State = System.ServiceModel.CommunicationState.Faulted Then
                objWebserviceClient.Abort()
            Else
                objWebserviceClient.Close()
            End If
        End Try

        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strLinkTextWid, Me.m_objWindow.Font)

        End Using

        Return strLinkText
    End Function

    ''' <summary>
    ''' Return a URL that has the link encrypted in it (if it is possible) to allow for an automatic 
    ''' sign-in to the external service
    ''' </summary>
    Public Shared Function GetUrlWithSilentLogin(intLinkType As Integer, ByVal objLinkInfo As QUAVOVEXOnlineService.LinkInfo) As String

        Dim strUrl As String = String.Empty
        Dim strQuery As String

        ' Type 6 appends the encrypted string from settings as "slr". '+' becomes "%2b" so it is
        ' not read as a space when the query is decoded. An empty string falls back to
        ' RefDocPublicationIndexURL.
        If intLinkType = 6 Then
            strQuery = Settings.SilentLoginSettings.GetEncryptBRegString
            If Not String.IsNullOrEmpty(strQuery) Then
                strQuery = strQuery.Replace("+", "%2b")
                strUrl = objLinkInfo.LinkUrl & "&slr=" & strQuery
            Else
                strUrl = objLinkInfo.RefDocPublicationIndexURL
            End If
        ElseIf intLinkType = 3 Then


            ' Type 3 adds the "c" parameter only for an active document; an inactive one goes
            ' straight to the publication index URL.
            If objLinkInfo.RefDocIsActive Then

                strQuery = Settings.SilentLoginSettings.GetEncryptCISString
                If Not String.IsNullOrEmpty(strQuery) Then
                    strQuery = strQuery.Replace("+", "%2b")
                    strUrl = objLinkInfo.LinkUrl & "&c=" & strQuery
                Else
                    strUrl = objLinkInfo.RefDocPublicationIndexURL
                End If
            Else
                strUrl = objLinkInfo.RefDocPublicationIndexURL
            End If

        End If

        ' Any other link type, or an empty fallback, ends with the plain LinkUrl. Example: type 6
        ' with no encrypted string and no index URL returns LinkUrl.
        If String.IsNullOrEmpty(strUrl) Then
            strUrl = objLinkInfo.LinkUrl
        End If

        Return strUrl

    End Function

    ''' <summary>
    ''' Deletes one EL element chosen by position: Num indexes all EL descendants in document order.
    ''' Example: with three EL elements, Num=1 removes the second. A Num outside 0 to count-1 leaves
    ''' the tree unchanged, and a keyword with no value returns Nothing.
    ''' </summary>
    Private Function RemoveLinkFromQUAVOVEXPageXML(ByVal strUrl As String) As System.Xml.Linq.XElement

        Dim objQUAVOVEXPageXML As System.Xml.Linq.XElement = Nothing
        Dim objHighlightedLinks As System.Xml.Linq.XElement() = Nothing

        ' Maps '|' back to '&' first, as the LINK_GOTO case does, so Src and Num parse as separate
        ' parameters.
        strUrl = strUrl.Replace("|", "&")

        Dim qsCol As Specialized.NameValueCollection
        qsCol = System.Web.HttpUtility.ParseQueryString(strUrl)

        Dim strUid As String = qsCol.Item(0)
        Dim intDestination As Integer = Convert.ToInt32(qsCol.Item("Src"))
        ' A missing Num converts to 0, which selects the first EL element.
        Dim intLinkNumber As Integer = Convert.ToInt32(qsCol.Item("Num"))

        If Not (Me.m_objKeyword.KeywordValue Is Nothing) Then
            objQUAVOVEXPageXML = System.Xml.Linq.XElement.Parse(Me.m_objKeyword.KeywordValue, System.Xml.Linq.LoadOptions.PreserveWhitespace)

            objHighlightedLinks = (From o As System.Xml.Linq.XElement In objQUAVOVEXPageXML.Descendants(System.Xml.Linq.XName.Get("EL", "")) _
                              Select o).ToArray

            'remove the unwanted link node.
            If objHighlightedLinks.Length > 0 Then
                If (intLinkNumber >= 0 AndAlso intLinkNumber < objHighlightedLinks.Length) Then
                    objHighlightedLinks(intLinkNumber).Remove()
                End If
            End If

        End If

        Return objQUAVOVEXPageXML
    End Function
#Region "Special item panel"
    ''' <summary>
    ''' Reads the type from the first query value. Types 1, 2 and 4 offer the contractor decision
    ''' report, and types 8 and 16 the special item value report; anything else throws. Both anchors
    ''' carry the type as href: SPECIAL_REPORT casts it, and SPECIAL_REMOVE matches it against the
    ''' Spc type attribute.
    ''' </summary>
    Private Function GetSpecialItemPanelText(ByVal strUrl As String, ByRef objTextLength As SizeF, ByVal bAllowRemove As Boolean) As String
        Dim strReportSuperpanelText As String
        Dim strReportSuperpanelTextWid As String

        ' Only the first parameter's value is read, so the type must come first in the URL.
        Dim strType As String = System.Web.HttpUtility.ParseQueryString(strUrl)(0)

        Select Case strType

            Case "1", "2", "4"
                ' contractor propose item
                If bAllowRemove Then
                    strReportSuperpanelText = String.Format("<a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{0}"" name=""{3}"">Remove</a>", strType, SPECIAL_REPORT, "View contractor decision report", SPECIAL_REMOVE)
                    strReportSuperpanelTextWid = String.Format("{0} - Remove", "View contractor decision report")
                Else
                    strReportSuperpanelText = String.Format("<a href=""{0}"" name=""{1}"">{2}</a>", strType, SPECIAL_REPORT, "View contractor decision report")
                    strReportSuperpanelTextWid = String.Format("{0}", "View contractor decision report")
                End If

            Case "8", "16"
                ' author supply
                If bAllowRemove Then
                    strReportSuperpanelText = String.Format("<a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{0}"" name=""{3}"">Remove</a>", strType, SPECIAL_REPORT, "View special item value report", SPECIAL_REMOVE)
                    strReportSuperpanelTextWid = String.Format("{0} - Remove", "View special item value report")
                Else
                    strReportSuperpanelText = String.Format("Jump to <a href=""{0}"" name=""{1}"">{2}</a>", strType, SPECIAL_REPORT, "View special item value report")
                    strReportSuperpanelTextWid = String.Format("{0}", "View special item value report")
                End If

            Case Else
                Throw New ArgumentException("Invalid special value (selection mode)")

        End Select

        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strReportSuperpanelTextWid, Me.m_objWindow.Font)

        End Using

        Return strReportSuperpanelText

    End Function

    ''' <summary>
    ''' Reparses the keyword and starts from its SelectionMode, or 0 when it has none. For the first
    ''' Spc element whose type attribute equals strType, it clears that type's bit and removes the
    ''' element. Example: mode 13 (8+4+1) with type "4" gives 13 And Not 4 = 9. Without a match, the
    ''' XML and the mode come back unchanged.
    ''' </summary>
    Private Sub RemoveSpecialItemFromQUAVOVEXPageXML(ByVal strType As String, ByRef objPageXML As System.Xml.Linq.XElement, ByRef intNewSelectionMode As Integer)


        Dim objFoundElement As System.Xml.Linq.XElement = Nothing


        objPageXML = System.Xml.Linq.XElement.Parse(Me.m_objKeyword.KeywordValue, System.Xml.Linq.LoadOptions.PreserveWhitespace)
        intNewSelectionMode = Me.m_objKeyword.SelectionMode.GetValueOrDefault

        objFoundElement = (From o As System.Xml.Linq.XElement In objPageXML.Descendants(System.Xml.Linq.XName.Get("Spc", "")) _
                          Where o.@<type> = strType).FirstOrDefault

        If Not (objFoundElement Is Nothing) Then
            ' The match above is an exact string compare, so "04" would not match "4" even though
            ' both convert to the same bit.
            intNewSelectionMode = intNewSelectionMode And (Not Convert.ToInt32(objFoundElement.@<type>))

            objFoundElement.Remove()
        End If

    End Sub

#End Region
#Region "QUAVOVEX Plus Panel"

    ''' <summary>
    ''' Routes on the type parameter: 1 for a Plus manufacturer, 2 for a product reference, 3 for a
    ''' custom manufacturer; anything else throws. The first query value is handed on as the
    ''' manufacturer guid string, so it must come before type.
    ''' </summary>
    Private Function GetQuavovexPlusPanelText(ByVal strUrl As String, ByRef objTextLength As SizeF, ByVal bAllowRemove As Boolean) As String
        Dim qsCol As Specialized.NameValueCollection
        qsCol = System.Web.HttpUtility.ParseQueryString(strUrl)

        Select Case qsCol.Item("type")

            Case "1"
                Return GetQuavovexPlusManufacturerPanelText(qsCol.Item(0), objTextLength, bAllowRemove)

            Case "2"
                Return GetQuavovexPlusProductReferencePanelText(qsCol.Item(0), objTextLength, bAllowRemove)

            Case "3"
                Return GetCustomManufacturerPanelText(qsCol.Item(0), objTextLength)

            Case Else
                Throw New ArgumentException("Unsupported link type")

        End Select

    End Function

    ''' <summary>
    ''' Guid.Parse throws on bad text. The name line gets GoTo, Edit and Remove anchors, followed by
    ''' address rows, post code, web link and mail link. Names and addresses are HtmlEncoded in the
    ''' markup but added raw to the measured twin, so the width follows the visible characters.
    ''' </summary>
    Private Function GetQuavovexPlusManufacturerPanelText(ByVal strManuGuid As String, ByRef objTextLength As SizeF, ByVal bAllowRemove As Boolean) As String

        Dim strQuavovexPlusLinkText As String = ""
        Dim strQuavovexPlusLinkTextWid As String = ""

        Dim objMan As DorvaBex.Manufacturer
        Dim objManGuid As Guid = Guid.Parse(strManuGuid)


        objMan = Me.m_objSpec.GetManufacturerByID(objManGuid, True)

        ' QUAVOVEXPlusID is both the GoTo href and the Remove href. The Edit href is the
        ' ManufacturerID, which the Edit handler parses back as a guid.
        Dim strNBSplusUrl As String = objMan.QUAVOVEXPlusID

        If bAllowRemove Then
            strQuavovexPlusLinkText = String.Format("<a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{3}"" name=""{4}"">Edit</a> - <a href=""{5}"" name=""{6}"">Remove</a>", strNBSplusUrl, QUAVOVEX_PLUS_MAN_GOTO, HttpUtility.HtmlEncode(objMan.ManufacturerName), objMan.ManufacturerID, QUAVOVEX_PLUS_MAN_EDIT, objMan.QUAVOVEXPlusID, QUAVOVEX_PLUS_MAN_REMOVE)
        Else
            strQuavovexPlusLinkText = String.Format("<a href=""{0}"" name=""{1}"">{2}</a>", strNBSplusUrl, QUAVOVEX_PLUS_MAN_GOTO, HttpUtility.HtmlEncode(objMan.ManufacturerName))
        End If

        ' The web and mail anchors both use LINK_GOTO, so a click goes out through GoToLink with
        ' '|' mapped to '&'.
        Dim strHyperlink As String = String.Format("<a href=""{0}"" name=""{1}"">{0}</a>", HttpUtility.HtmlEncode(objMan.Url), LINK_GOTO)
        Dim strEmailHyperlink As String = String.Format("<a href=""mailto:{0}"" name=""{1}"">{0}</a>", HttpUtility.HtmlEncode(objMan.Email), LINK_GOTO)


        strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine01)

        If Not (String.IsNullOrEmpty(objMan.AddressLine02)) Then
            strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine02)
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine03)) Then
            strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine03)
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine04)) Then
            strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine04)
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine05)) Then
            strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine05)
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine06)) Then
            strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.AddressLine06)
        End If

        strQuavovexPlusLinkText &= "<br />" & HttpUtility.HtmlEncode(objMan.PostCode)
        strQuavovexPlusLinkText &= "<br />" & strHyperlink
        strQuavovexPlusLinkText &= "<br />" & strEmailHyperlink


        If bAllowRemove Then
            strQuavovexPlusLinkTextWid = String.Format("{0} - Edit - Remove", objMan.ManufacturerName)
        Else
            strQuavovexPlusLinkTextWid = String.Format("{0}", objMan.ManufacturerName)
        End If

        ' Each vbNewLine in the twin mirrors a "<br />" above, so MeasureString counts the same
        ' number of lines. Add or drop rows in both blocks together.
        strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine01

        If Not (String.IsNullOrEmpty(objMan.AddressLine02)) Then
            strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine02
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine03)) Then
            strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine03
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine04)) Then
            strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine04
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine05)) Then
            strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine05
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine06)) Then
            strQuavovexPlusLinkTextWid &= vbNewLine & objMan.AddressLine06
        End If

        strQuavovexPlusLinkTextWid &= vbNewLine & objMan.PostCode
        strQuavovexPlusLinkTextWid &= vbNewLine & objMan.Url
        strQuavovexPlusLinkTextWid &= vbNewLine & objMan.Email

        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strQuavovexPlusLinkTextWid, Me.m_objWindow.Font)

        End Using

        Return strQuavovexPlusLinkText
    End Function

    ''' <summary>
    ''' Pairs the manufacturer's QUAVOVEXPlusID with the quavovexPlusID of the first Man element in
    ''' the keyword XML. Joined by "&amp;&amp;", they form the href of the Show and Remove anchors.
    ''' If either id is empty, it returns String.Empty and leaves objTextLength unassigned, so
    ''' DisplaySuperPanel sizes the window from an empty SizeF: 30 by 30.
    ''' </summary>
    Private Function GetQuavovexPlusProductReferencePanelText(ByVal strManuGuid As String, ByRef objTextLength As SizeF, ByVal bAllowRemove As Boolean) As String


        Dim strQuavovexPlusLinkText As String
        Dim strQuavovexPlusLinkTextWid As String

        Dim objMan As DorvaBex.Manufacturer
        Dim objManGuid As Guid = Guid.Parse(strManuGuid)
        Dim strNBSPLUSManufacturerID As String = String.Empty
        Dim strQUAVOVEXPlusProductID As String = String.Empty

        objMan = Me.m_objSpec.GetManufacturerByID(objManGuid, True)

        If Not (objMan Is Nothing) Then
            strNBSPLUSManufacturerID = objMan.QUAVOVEXPlusID
        End If

        Dim objmanNode As System.Xml.Linq.XElement

        ' The keyword is parsed without PreserveWhitespace because only an attribute is read here,
        ' and only the first Man element counts.
        objmanNode = (From r As Xml.Linq.XElement In System.Xml.Linq.XElement.Parse(Me.m_objKeyword.KeywordValue).Descendants("Man") Select r).FirstOrDefault

        If Not (objmanNode Is Nothing) Then
            strQUAVOVEXPlusProductID = objmanNode.@quavovexPlusID
        End If

        If String.IsNullOrEmpty(strNBSPLUSManufacturerID) OrElse String.IsNullOrEmpty(strQUAVOVEXPlusProductID) Then
            Return String.Empty
        Else
            ' Example: manufacturer id "M" and product id "P" give "M&&P".
            Dim strURL As String = strNBSPLUSManufacturerID & "&&" & strQUAVOVEXPlusProductID

            If bAllowRemove Then
                ' KeywordValueInnerText appears as plain text before the anchors and is also part
                ' of the measured twin.
                strQuavovexPlusLinkText = String.Format("{0} - <a href=""{1}"" name=""{2}"">Show in QUAVOVEX Plus</a> - <a href=""{1}"" name=""{4}"">Remove</a>", Me.m_objKeyword.KeywordValueInnerText, strURL, QUAVOVEX_PLUS_PROD_GOTO, Me.m_objKeyword.KeywordID, QUAVOVEX_PLUS_PROD_REMOVE)
                strQuavovexPlusLinkTextWid = String.Format("{0} - Show in QUAVOVEX Plus - Remove", Me.m_objKeyword.KeywordValueInnerText)
            Else
                strQuavovexPlusLinkText = String.Format("{0} - <a href=""{1}"" name=""{2}"">Show in QUAVOVEX Plus</a>", Me.m_objKeyword.KeywordValueInnerText, strURL, QUAVOVEX_PLUS_PROD_GOTO)
                strQuavovexPlusLinkTextWid = String.Format("{0} - Show in QUAVOVEX Plus", Me.m_objKeyword.KeywordValueInnerText)
            End If


            Using objG As Graphics = Me.m_objWindow.CreateGraphics
                objTextLength = objG.MeasureString(strQuavovexPlusLinkTextWid, Me.m_objWindow.Font)
            End Using


            Return strQuavovexPlusLinkText
        End If

    End Function


    ''' <summary>
    ''' Removes the first Man element whose quavovexPlusID equals objID exactly, with case mattering
    ''' unlike the clause removal, and returns the reparsed tree. Both manufacturer Remove and
    ''' product Remove come here.
    ''' </summary>
    Private Function RemoveManufacturerDetailFromQUAVOVEXPageXML(ByVal objID As String) As System.Xml.Linq.XElement

        Dim objFoundElement As System.Xml.Linq.XElement = Nothing
        Dim objQUAVOVEXPageXML As System.Xml.Linq.XElement


        objQUAVOVEXPageXML = System.Xml.Linq.XElement.Parse(Me.m_objKeyword.KeywordValue, System.Xml.Linq.LoadOptions.PreserveWhitespace)

        objFoundElement = (From o As System.Xml.Linq.XElement In objQUAVOVEXPageXML.Descendants("Man") _
                          Where o.@quavovexPlusID = objID).FirstOrDefault

        If Not (objFoundElement Is Nothing) Then
            objFoundElement.Remove()
        End If

        Return objQUAVOVEXPageXML
    End Function

#End Region

#Region "Custom Manufacturer Panel"
    Private Function GetCustomManufacturerPanelText(ByVal strManuGuid As String, ByRef objTextLength As SizeF) As String

        Dim strCustomManufacturerDetail As String = ""
        Dim strCustomManufacturerDetailWid As String = ""

        Dim objMan As DorvaBex.Manufacturer
        Dim objManGuid As Guid = Guid.Parse(strManuGuid)

        objMan = Me.m_objSpec.GetManufacturerByID(objManGuid, True)

        Dim strUrl As String = String.Empty
        Dim strEamil As String = String.Empty
        If (Not String.IsNullOrEmpty(objMan.Url)) Then

            ' Single and double quotes are stripped from the encoded URL and email before they go
            ' into href attributes. The visible link text below still uses the unstripped encoded
            ' value.
            strUrl = objMan.UrlEncoded.Replace("'", String.Empty).Replace("""", String.Empty)

        End If

        If (Not String.IsNullOrEmpty(objMan.Email)) Then

            strEamil = objMan.EmailEncoded.Replace("'", String.Empty).Replace("""", String.Empty)

        End If


        ' With a URL, the name becomes a CUSTOM_MAN_GOTO anchor to it; without one, the name is
        ' plain text followed by Edit.
        If (Not String.IsNullOrEmpty(objMan.Url)) Then
            strCustomManufacturerDetail = String.Format("<a href=""{0}"" name=""{1}"">{2}</a> - <a href=""{3}"" name=""{4}"">Edit</a>", strUrl, CUSTOM_MAN_GOTO, objMan.ManufacturerNameEncoded, objMan.ManufacturerID, CUSTOM_MAN_EDIT)

        Else
            strCustomManufacturerDetail = String.Format("{0} - <a href=""{1}"" name=""{2}"">Edit</a>", objMan.ManufacturerNameEncoded, objMan.ManufacturerID, CUSTOM_MAN_EDIT)

        End If

        'set the text
        If Not (String.IsNullOrEmpty(objMan.AddressLine01)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine01Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine02)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine02Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine03)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine03Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine04)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine04Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine05)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine05Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine06)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.AddressLine06Encoded
        End If

        If Not (String.IsNullOrEmpty(objMan.PostCode)) Then
            strCustomManufacturerDetail &= "<br />" & objMan.PostCodeEncoded
        End If

        If Not (String.IsNullOrEmpty(objMan.Url)) Then

            Dim strHyperlink As String = String.Format("<a href=""{0}"" name=""{2}"">{1}</a>", strUrl, objMan.UrlEncoded, LINK_GOTO)
            strCustomManufacturerDetail &= "<br />" & strHyperlink
        End If

        If Not (String.IsNullOrEmpty(objMan.Email)) Then

            Dim strEmailHyperlink As String = String.Format("<a href=""mailto:{0}"" name=""{2}"">{1}</a>", strEamil, objMan.EmailEncoded, LINK_GOTO)
            strCustomManufacturerDetail &= "<br />" & strEmailHyperlink
        End If

        ' The twin always ends the name line with " - Edit", matching the markup in both forms
        ' above.
        strCustomManufacturerDetailWid = String.Format("{0} - Edit", objMan.ManufacturerName)

        If Not (String.IsNullOrEmpty(objMan.AddressLine01)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine01
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine02)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine02
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine03)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine03
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine04)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine04
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine05)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine05
        End If

        If Not (String.IsNullOrEmpty(objMan.AddressLine06)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.AddressLine06
        End If

        If Not (String.IsNullOrEmpty(objMan.PostCode)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.PostCode
        End If

        If Not (String.IsNullOrEmpty(objMan.Url)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.Url

        End If

        If Not (String.IsNullOrEmpty(objMan.Email)) Then
            strCustomManufacturerDetailWid &= vbNewLine & objMan.Email

        End If

        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strCustomManufacturerDetailWid, Me.m_objWindow.Font)

        End Using

        Return strCustomManufacturerDetail
    End Function
#End Region
#Region "Drawing And Document Panel"
    ''' <summary>
    ''' Always offers All documents and Report, and puts Open documents in front only when the spec
    ''' has a drawing/document for the guid with a non-blank Location. Guid.Parse throws on a bad
    ''' first value. All three anchors carry the guid string as href.
    ''' </summary>
    Private Function GetDrawingAndDocumentPanelText(ByVal strUrl As String, ByRef objTextLength As SizeF) As String


        Dim strDrawingAndDocumentText As String
        Dim strDrawingAndDocumentTextWid As String

        Dim qsCol As Specialized.NameValueCollection
        qsCol = System.Web.HttpUtility.ParseQueryString(strUrl)
        Dim strGuid As String = qsCol(0)
        Dim objGUID As Guid = Guid.Parse(strGuid)

        Dim objDrawingAndDocuments As DorvaBex.DrawingAndDocument = Me.m_objSpec.GetDrawingsAndDocument(objGUID)

        strDrawingAndDocumentText = String.Format("<a href=""{0}"" name=""{1}"">All documents</a> - <a href=""{0}"" name=""{2}"">Report</a>", strGuid, DRAW_AND_DOC_SHOW_ALL, DRAW_AND_DOC_REPORT)
        strDrawingAndDocumentTextWid = "All documents - Report"

        ' A Nothing lookup and a blank Location are treated the same way: no Open anchor.
        If Not (objDrawingAndDocuments Is Nothing) AndAlso Not String.IsNullOrWhiteSpace(objDrawingAndDocuments.Location) Then
            strDrawingAndDocumentText = String.Format("<a href=""{0}"" name=""{1}"">Open documents</a> - " & strDrawingAndDocumentText, strGuid, DRAW_AND_DOC_OPEN_DOC)
            strDrawingAndDocumentTextWid = String.Format("Open document - {0}", strDrawingAndDocumentTextWid)
        End If
        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strDrawingAndDocumentTextWid, Me.m_objWindow.Font)

        End Using

        Return strDrawingAndDocumentText
    End Function
#End Region
#Region "Spaces Panel"
    ''' <summary>
    ''' Offers only All spaces. No lookup is made and the first value is never parsed, so any value
    ''' is accepted; the SPACES_SHOW_ALL handler does not read the href.
    ''' </summary>
    Private Function GetSpacesPanelText(ByVal strUrl As String, ByRef objTextLength As SizeF) As String


        Dim strSpacesText As String
        Dim strSpacesTextWid As String

        Dim qsCol As Specialized.NameValueCollection
        qsCol = System.Web.HttpUtility.ParseQueryString(strUrl)
        Dim strGuid As String = qsCol(0)

        strSpacesText = String.Format("<a href=""{0}"" name=""{1}"">All spaces</a>", strGuid, SPACES_SHOW_ALL)
        strSpacesTextWid = "All spaces"

        Using objG As Graphics = Me.m_objWindow.CreateGraphics

            objTextLength = objG.MeasureString(strSpacesTextWid, Me.m_objWindow.Font)

        End Using

        Return strSpacesText
    End Function
#End Region
    ''' <summary>
    ''' Panel kinds. DisplaySuperPanel records one in a local for the clause, special item,
    ''' drawing/document and spaces branches; names such as SpectialItem are used as they stand.
    ''' </summary>
    Public Enum SuperPanelTypes
        ClauseLink
        Hyperlink
        ExternalDoc
        SpectialItem
        QUAVOVEXPlusManufacturer
        QUAVOVEXPlusProductRef
        DrawingAndDoc
        Spaces
    End Enum

End Class
