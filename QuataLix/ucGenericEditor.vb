' Hosts a WebBrowser-based editor for one of several project detail views: job details, drawings
' and documents, spaces and contract info. InitializeGenericEditor or DisplayEmptyEditor records
' the editor type, prepares the OM, builds the toolbar and context menu commands, and streams an
' HTML template from resources into wbEditor. When the browser finishes loading, DocumentCompleted
' binds m_objUI to the page, exposes it to page script and loads the matching XML from the OM.
' Events from m_objUI and the superbox dropdown manager then become OM updates, changes to command
' state and public refresh events. m_EditorInit gates the formatting setters, zoom and command
' cleanup so they act only after a document has loaded. m_strActiveItemID, set when a row is
' clicked, drives the delete and open actions of the context menus.
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.Collections.ObjectModel
Imports ElteNex
Imports ElteNex.UI
Imports ElteNex.Enums.modEnum
Imports DorvaBex
Imports DevComponents.DotNetBar
Imports QUAVOVEXLogging
Imports SelvoTo

''' <summary>
''' Implements IEditorToolbar so a host toolbar can bind to the Command objects this control
''' creates. Members for actions the generic editor does not offer return Nothing, so the host
''' receives no command for them.
''' </summary>
Public Class ucGenericEditor
    Implements IEditorToolbar

#Region "Class variables"
    ''' <summary>
    ''' Reset to False by each initialisation and set to True on the first DocumentCompleted whose
    ''' ReadyState is Complete. While True, a repeated DocumentCompleted does not load the XML
    ''' again. The flag also gates the formatting property setters and Zoom, and it decides whether
    ''' Disposed releases the toolbar and context menu commands.
    ''' </summary>
    Private m_EditorInit As Boolean
    ''' <summary>
    ''' The active view, chosen by InitializeGenericEditor or DisplayEmptyEditor. Handlers read it
    ''' to pick the HTML template, the XML reader, how row IDs are split, which context menu appears
    ''' and how a dropdown value is converted.
    ''' </summary>
    Private m_EditorType As ProjectDetailEditorTypes
    ''' <summary>
    ''' Set to True only by DisplayEmptyEditor and to False by InitializeGenericEditor.
    ''' DocumentCompleted reads it in its More case to decide whether to load an empty project
    ''' details structure.
    ''' </summary>
    Private m_DetailsEditorIsBlank As Boolean = False
    ''' <summary>
    ''' The effective read-only state for the loaded view. DocumentCompleted passes it to both the
    ''' OM reader and LoadEditor, and ShowCustomContextMenu shows no menu while it is True.
    ''' </summary>
    Private m_bReadOnly As Boolean = False
    ''' <summary>
    ''' Holds the last zoom requested through the Zoom property. The value is stored even before the
    ''' document loads, but it is sent to wbEditor only while m_EditorInit is True.
    ''' </summary>
    Private m_intZoom As Integer
    ''' <summary>
    ''' The ID segment of the row clicked most recently, or empty when no row is clicked. The delete
    ''' and open commands of the drawings and documents menu and the spaces menu act on this ID, so
    ''' it must be set before they run.
    ''' </summary>
    Private m_strActiveItemID As String

    ' Toolbar items
    Private m_bBold As Boolean
    ''' <summary>
    ''' Each m_b flag holds the formatting state the page last reported through FormatChange, and
    ''' the property getters return it. The matching Command is the object the host toolbar binds
    ''' to, and its Checked value is kept equal to the flag.
    ''' </summary>
    Private m_objBoldCommand As Command
    Private m_bItalic As Boolean
    Private m_objItalicCommand As Command
    Private m_bUnderline As Boolean
    Private m_objUnderlineCommand As Command
    Private m_bStrikethrough As Boolean
    Private m_objStrikethroughCommand As Command
    Private m_bSubscript As Boolean
    Private m_objSubscriptCommand As Command
    Private m_bSuperscript As Boolean
    Private m_objSuperscriptCommand As Command
    ''' <summary>
    ''' The clipboard commands are enabled or disabled by text selection, keyword focus,
    ''' UpdateFormattingToolbar and the browser's CanCut, CanCopy and CanPaste values. The documents
    ''' context menu shares these same objects.
    ''' </summary>
    Private m_objCutCommand As Command
    Private m_objCopyCommand As Command
    Private m_objPasteCommand As Command
    Private m_objInsertHyperlinkCommand As Command
    ''' <summary>
    ''' Has no Executed handler and acts only as the enable switch for the symbol group;
    ''' UpdateFormattingItems is the only code that changes it after creation. Each symbol below has
    ''' its own command with its own handler.
    ''' </summary>
    Private m_objInsertSymbolCommand As Command
    Private m_objInsertSymbolCapitalAlphaCommand As Command
    Private m_objInsertSymbolCapitalBetaCommand As Command
    Private m_objInsertSymbolCapitalChiCommand As Command
    Private m_objInsertSymbolCapitalDeltaCommand As Command
    Private m_objInsertSymbolCapitalLambdaCommand As Command
    Private m_objInsertSymbolCapitalSigmaCommand As Command
    Private m_objInsertSymbolCapitalOmegaCommand As Command
    Private m_objInsertSymbolCapitalPsiCommand As Command
    Private m_objInsertSymbolSmallAlphaCommand As Command
    Private m_objInsertSymbolSmallBetaCommand As Command
    Private m_objInsertSymbolSmallChiCommand As Command
    Private m_objInsertSymbolSmallDeltaCommand As Command
    Private m_objInsertSymbolSmallLambdaCommand As Command
    Private m_objInsertSymbolMuCommand As Command
    Private m_objInsertSymbolPiCommand As Command
    Private m_objInsertSymbolSmallSigmaCommand As Command
    Private m_objInsertSymbolSmallOmegaCommand As Command
    Private m_objInsertSymbolSmallPsiCommand As Command
    Private m_objInsertSymbolDegreeCommand As Command
    Private m_objInsertSymbolPlusOrMinusCommand As Command
    Private m_objInsertSymbolRaisedDotCommand As Command
    Private m_objInsertSymbolDivideCommand As Command
    Private m_objInsertSymbolRegisteredCommand As Command
    Private m_objInsertSymbolCopyrightCommand As Command
    Private m_objInsertSymbolTrademarkCommand As Command
    Private m_objInsertSymbolPowerOfOneCommand As Command
    Private m_objInsertSymbolSquaredCommand As Command
    Private m_objInsertSymbolCubedCommand As Command
    Private m_objInsertSymbolQuarterCommand As Command
    Private m_objInsertSymbolHalfCommand As Command
    Private m_objInsertSymbolThreeQuartersCommand As Command
    Private m_objInsertSymbolGraveAccentedCapitalECommand As Command
    Private m_objInsertSymbolGraveAccentedSmallECommand As Command
    Private m_objInsertSymbolAccuteAccentedSmallECommand As Command
    Private m_objInsertSymbolEmDashCommand As Command
    Private m_objInsertSymbolGreaterThanOrEqualToCommand As Command
    Private m_objInsertSymbolLessThanOrEqualToCommand As Command
    Private m_objInsertSymbolNotCommand As Command
    ''' <summary>
    ''' These three toggles take their Checked state from Settings.DisplaySettings when they are
    ''' created. When executed, they write the new state back to the settings so later editors start
    ''' the same way.
    ''' </summary>
    Private m_objToggleInfoColumnCommand As Command
    Private m_objToggleHiddenKeywordsCommand As Command
    Private m_objToggleDisplayClauseNumbersCommand As Command
    Private m_objSpellCheckCommand As Command

    ' Right click menu items
    Private m_objAddDocumentCommand As Command
    ''' <summary>
    ''' Drawings and documents context menu commands. They are created only when the editor type is
    ''' DrawingsAndDocuments, so they stay Nothing for other views.
    ''' </summary>
    Private m_objInsertColumnCommand As Command
    Private m_objDeleteRowCommand As Command
    Private m_objOpenDocumentCommand As Command

    ''' <summary>
    ''' Spaces context menu commands. They are created only for the Spaces editor type.
    ''' </summary>
    Private m_objAddSpaceCommand As Command
    Private m_objDeleteSpaceCommand As Command

    ''' <summary>
    ''' Whether the focused field accepts edits. KeywordSelected and UpdateFormattingToolbar set it,
    ''' and TextSelected reads it to decide whether Cut can be enabled.
    ''' </summary>
    Private m_bEditableField As Boolean

    ''' <summary>
    ''' Wraps the specification for this view. It supplies the XML readers, applies keyword and item
    ''' updates, and adds and removes documents and spaces. It is declared WithEvents so Handles
    ''' clauses can bind to it.
    ''' </summary>
    Private WithEvents m_objOM As clsOMManger
    ''' <summary>
    ''' The bridge to the loaded HTML page. Page script calls reach it through ObjectForScripting,
    ''' and most of this control's behaviour is driven by its events: selection, focus, formatting,
    ''' dropdowns, tooltips, row clicks and refreshes.
    ''' </summary>
    Private WithEvents m_objUI As clsUIManager
    ''' <summary>
    ''' Replaced on each InitializeGenericEditor call. Its ValueSelected event is attached with
    ''' AddHandler because the handler method has no Handles clause, while ServiceAccessDenied and
    ''' HandleLostConnection are bound through Handles.
    ''' </summary>
    Private WithEvents m_objSuperBoxManager As QUAVOVEXSuperBoxManager
    ''' <summary>
    ''' Created by InitializeGenericEditor from the specification and this control, and released
    ''' when the control is disposed.
    ''' </summary>
    Private WithEvents m_objSuperPanelManager As QUAVOVEXSuperPanelManager
    ''' <summary>
    ''' Serves as the anchor that SuperTooltip1 attaches to inside wbEditor. Each tooltip request
    ''' moves it to a new location, and it is shown when tooltipDisplayDelay ticks.
    ''' </summary>
    Private m_objToolTipProvider As WebBrowserToolTipProvider

    ''' <summary>
    ''' Supplies ReadOnlyMode, TechnicalContent and the current user's ID. It is assigned only by
    ''' the licence constructor, and only after the parameterless constructor has run.
    ''' </summary>
    Private m_objLicenceInfo As NorleZo.LicenceInfo
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised from m_objUI's RefreshEditor, one event for each editor type, so the host can rebuild
    ''' the matching view.
    ''' </summary>
    Public Event RefreshJobDetailsEditor()
    Public Event RefreshSpaceEditor()
    Public Event RefreshDocumentEditor()
    Public Event RefreshContractEditor()
    ''' <summary>
    ''' Raised from ValueSelected when the form-of-contract keyword receives a value. It carries the
    ''' chosen value, and it is raised after any confirmation and section removal but before the OM
    ''' update.
    ''' </summary>
    Public Event ShowSelectContract(ByVal contractNumber As String)
    ''' <summary>
    ''' ServiceAccessDenied and LostConnection pass events from the superbox manager up to the host
    ''' unchanged.
    ''' </summary>
    Public Event ServiceAccessDenied()
    Public Event LostConnection()
    ''' <summary>
    ''' Forwards the key from wbEditor's CtrlAndKeyPressed event so the host can handle Ctrl
    ''' shortcuts.
    ''' </summary>
    Public Event CtrlAndKeyPressed(ByVal key As System.Windows.Forms.Keys)
#End Region

    ''' <summary>
    ''' Constructor that takes licensing information.
    ''' </summary>
    ''' <param name="objLicenceInfo">Licence information</param>
    ''' <remarks></remarks>
    Sub New(ByVal objLicenceInfo As NorleZo.LicenceInfo)
        ' Runs the parameterless constructor first, so the browser settings, the managers and the
        ' tooltip provider all exist before the licence is stored.
        Me.New()
        m_objLicenceInfo = objLicenceInfo
    End Sub

    ''' <summary>
    ''' Public property that tells us the ID of the active editor so calling code can determine
    ''' whether or not editor content should be saved.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EditorID() As Guid
        Get
            ' Returns the ID that the current specification holds for this editor type. Types
            ' without a case, such as the history views and More, fall to Case Else; there Return
            ' Nothing on a Guid yields Guid.Empty.
            Select Case EditorType
                Case ProjectDetailEditorTypes.JobDetails
                    Return m_objOM.GetSpecification().JobDetailsEditorId
                Case ProjectDetailEditorTypes.DrawingsAndDocuments
                    Return m_objOM.GetSpecification().DocumentsEditorId
                Case ProjectDetailEditorTypes.Spaces
                    Return m_objOM.GetSpecification().SpaceEditorId
                Case ProjectDetailEditorTypes.ContractInfo
                    Return m_objOM.GetSpecification().ContractsEditorId
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Public property that allows calling code to see what type of editor we are dealing with.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EditorType() As ProjectDetailEditorTypes
        Get
            Return m_EditorType
        End Get
    End Property

    ''' <summary>
    ''' Constructor.  Initialise the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objOM = New clsOMManger(pnlInvokeCk, m_objLicenceInfo)
        ' The UI manager is created here, but it is not tied to any document until
        ' DocumentCompleted calls InitForGenericEditor.
        m_objUI = New clsUIManager
        ' The tooltip provider is bound to wbEditor once. Later requests only change its location
        ' and contents.
        m_objToolTipProvider = New WebBrowserToolTipProvider(wbEditor)

        ' These browser options are set once in the constructor. A reinitialisation replaces only
        ' DocumentStream, so the options stay in force for every template loaded later.
        With wbEditor
            ' User can't drop images onto the HTML
            .AllowWebBrowserDrop = False
            ' WebBrowser readonly shortcut keys can't be used.
            .WebBrowserShortcutsEnabled = False
            ' Scripting errors suppressed, users shouldn't need to see these
            .ScriptErrorsSuppressed = True
        End With
    End Sub

    ''' <summary>
    ''' Initialize generic editors (spaces, contracts, drawings & documents, project information, job details).
    ''' </summary>
    ''' <param name="objSpecification">Specification being edited.</param>
    ''' <param name="enmEditorType">Type of editor required</param>
    ''' <remarks></remarks>
    Public Sub InitializeGenericEditor(ByVal objSpecification As DorvaBex.Specification, ByVal enmEditorType As ProjectDetailEditorTypes, Optional ByVal isReadOnly As Boolean = False)
        ' Resetting m_EditorInit lets the next DocumentCompleted load XML again. This method is
        ' also the reinitialise path used after contract changes, so it can run many times on one
        ' control.
        m_EditorType = enmEditorType
        m_EditorInit = False
        m_DetailsEditorIsBlank = False

        ' The OM must hold the specification before the browser finishes loading, because
        ' DocumentCompleted asks the OM for the XML readers.
        m_objOM.InitForGeneralDetailsEditor(objSpecification)

        ' The editor is read-only if either the licence is in read-only mode or the caller asks
        ' for it. For example, ReadOnlyMode False and isReadOnly True give True. m_objLicenceInfo
        ' is dereferenced here, so this path needs a licence to have been supplied.
        InitalizeEditor(objSpecification, (m_objLicenceInfo.ReadOnlyMode Or isReadOnly))

        ' Save a reference to this editor.
        ActiveEditors.GetInstance().GenericEditors.Add(Me)
    End Sub

    ''' <summary>
    ''' Initialize blank generic editors (spaces, contracts, drawings & documents, project information, job details).
    ''' </summary>
    ''' <param name="enmEditorType">Type of editor required</param>
    ''' <remarks></remarks>
    Public Sub DisplayEmptyEditor(ByVal enmEditorType As ProjectDetailEditorTypes)
        ' Unlike InitializeGenericEditor, this path creates no superbox or panel manager and does
        ' not add the editor to ActiveEditors. Only the template and the commands are prepared.
        m_EditorType = enmEditorType
        m_EditorInit = False
        ' Read by DocumentCompleted in its More case, which loads the empty project details XML
        ' only when this flag is True.
        m_DetailsEditorIsBlank = True

        m_objOM.InitForGeneralDetailsEditor(Nothing)

        ' Read-only is taken from the licence alone here, because there is no caller override.
        InitalizeBlankEditor(m_objLicenceInfo.ReadOnlyMode)
    End Sub

    ''' <summary>
    ''' Shut down an editor.
    ''' </summary>
    ''' <param name="objSpecification">Specification being edited.</param>
    ''' <remarks></remarks>
    Public Sub Closing(ByVal objSpecification As DorvaBex.Specification)
        ' The UI manager is told about the close first, with the specification and this editor's
        ' type. Only after that is the editor removed from ActiveEditors.
        Cursor.Current = Cursors.WaitCursor

        ' Inform the UI
        m_objUI.ClosingGenericEditor(objSpecification, Me.m_EditorType)

        Cursor.Current = Cursors.Default

        ' Remove this editor instance from the active editor list
        ActiveEditors.GetInstance().GenericEditors.Remove(Me)
    End Sub

    ' Need to remove display & active editor item if the value hasn't changed and 
    ' data is being saved manually
    Public Sub FocusOffOnSave()
        ' user has manually requested to save this
        ' removing the active element in the UI
        ' will prevent the data from being rewritten from the UI to the OM
        ' when focus is moved off the element
        m_objUI.ForceSelectedToSave(True)
    End Sub

    ''' <summary>
    ''' Releases the OM and UI managers unconditionally. The toolbar and context menu commands are
    ''' released only when m_EditorInit is True, which is only the case once a document has finished
    ''' loading.
    ''' </summary>
    Private Sub ucGenericEditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        m_objOM.Dispose()
        m_objOM = Nothing

        m_objUI.Dispose()
        m_objUI = Nothing

        ' The superbox and panel managers are only dereferenced here, not disposed.
        m_objSuperBoxManager = Nothing
        m_objSuperPanelManager = Nothing

        If m_EditorInit Then
            ' Clean up toolbar commands
            CleanupToolbarCommands()

            ' Clean up context menu commands
            CleanUpContextMenuCommands()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the control turns off the formatting, symbol group, hyperlink and clipboard
    ''' commands, so the shared toolbar cannot act on this editor once focus has moved elsewhere.
    ''' </summary>
    Private Sub ucGenericEditor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Clean up toolbar items
        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)
    End Sub

    ''' <summary>
    ''' Picks the HTML template by editor type. Job details, spaces, drawings and documents and the
    ''' three history types use the general template, and contract info uses the contract selection
    ''' template. Any other type, such as More, throws ArgumentException before any manager or
    ''' command is created.
    ''' </summary>
    Private Sub InitalizeEditor(ByVal objSpec As DorvaBex.Specification, ByVal bIsReadonly As Boolean)

        Dim strResourceName As String
        Select Case m_EditorType
            Case ProjectDetailEditorTypes.JobDetails, ProjectDetailEditorTypes.Spaces, ProjectDetailEditorTypes.DrawingsAndDocuments, ProjectDetailEditorTypes.PublicationDateHistory, ProjectDetailEditorTypes.VersionHistory, ProjectDetailEditorTypes.WorkflowStatusHistory
                strResourceName = My.Resources.ProjectDetails_General
            Case ProjectDetailEditorTypes.ContractInfo
                strResourceName = My.Resources.ContractSelection
            Case Else
                Throw New ArgumentException("Invalid editor type")
        End Select

        ' Stored for DocumentCompleted, which runs later when the browser has finished loading the
        ' stream.
        m_bReadOnly = bIsReadonly

        ' A new manager is built on each call, using the specification's SaveReminderManager.
        ' Marking it as a generic-editor dropdown happens before any dropdown can be requested.
        m_objSuperBoxManager = New QUAVOVEXSuperBoxManager(m_objLicenceInfo, objSpec.SaveReminderManager)
        m_objSuperBoxManager.IsGenericEditorDropDown = True
        AddHandler m_objSuperBoxManager.ValueSelected, AddressOf m_objSuperBoxManager_ValueSelected

        m_objSuperPanelManager = New QUAVOVEXSuperPanelManager(objSpec, Me)

        ' Initialize toolbar
        InitialiseToolbarCommands()

        ' Initialize context menus
        InitialiseContextMenuCommands()

        ' Replace placeholder text
        strResourceName = strResourceName.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath)
        ' Each #...# token in the template is replaced with the resource path or with script text
        ' from GeneralUtils before the page is streamed. A token that the template does not
        ' contain leaves it unchanged.
        strResourceName = strResourceName.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
        strResourceName = strResourceName.Replace("#JQUERY_SCROLL_TO#", GeneralUtils.JavaScriptResources.JQueryScrollTo)
        strResourceName = strResourceName.Replace("#JQUERY_BLOCK_UI#", GeneralUtils.JavaScriptResources.JQueryBlockUI)

        ' Create a memory stream to hold the HTML
        Dim ms As New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(strResourceName))
        ' Set the WebBrowser documentstream with the memory stream which points to the file
        wbEditor.DocumentStream = ms
    End Sub

    ''' <summary>
    ''' Uses the same template choice and token replacement as InitalizeEditor, but accepts a
    ''' narrower set of types, with no history views. It creates no superbox or panel manager, so
    ''' only the toolbar and context menu commands are prepared.
    ''' </summary>
    Private Sub InitalizeBlankEditor(ByVal bIsReadonly As Boolean)
        Dim sResource As String
        m_bReadOnly = bIsReadonly

        Select Case m_EditorType
            Case ProjectDetailEditorTypes.JobDetails, ProjectDetailEditorTypes.DrawingsAndDocuments, ProjectDetailEditorTypes.Spaces
                sResource = My.Resources.ProjectDetails_General
            Case ProjectDetailEditorTypes.ContractInfo
                sResource = My.Resources.ContractSelection
            Case Else
                Throw New ArgumentException("Invalid editor type")
        End Select

        ' Initialize toolbar
        InitialiseToolbarCommands()

        ' Initialize context menus
        InitialiseContextMenuCommands()

        ' Replace placeholder text
        sResource = sResource.Replace("#RESOURCE_PATH#", clsTranslator.ResourcePath)
        sResource = sResource.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
        sResource = sResource.Replace("#JQUERY_SCROLL_TO#", GeneralUtils.JavaScriptResources.JQueryScrollTo)
        sResource = sResource.Replace("#JQUERY_BLOCK_UI#", GeneralUtils.JavaScriptResources.JQueryBlockUI)

        ' Create a memory stream to hold the HTML
        Dim ms As New System.IO.MemoryStream(System.Text.Encoding.Default.GetBytes(sResource))
        ' Set the WebBrowser documentstream with the memory stream which points to the file
        wbEditor.DocumentStream = ms
    End Sub

    ''' <summary>
    ''' Turns the UI manager's single RefreshEditor event into the event for the current type.
    ''' History views and More raise nothing.
    ''' </summary>
    Private Sub m_objUI_RefreshEditor() Handles m_objUI.RefreshEditor
        Console.WriteLine(CInt(m_EditorType))
        Select Case m_EditorType
            Case ProjectDetailEditorTypes.JobDetails
                RaiseEvent RefreshJobDetailsEditor()
            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                RaiseEvent RefreshDocumentEditor()
            Case ProjectDetailEditorTypes.Spaces
                RaiseEvent RefreshSpaceEditor()
            Case ProjectDetailEditorTypes.ContractInfo
                RaiseEvent RefreshContractEditor()
        End Select
    End Sub

    ''' <summary>
    ''' Application.DoEvents lets the message loop process pending messages before the OM is called.
    ''' If the OM rejects the update by returning False and the data carries oldData, the field
    ''' named by GUID is put back in the page to its old value, with an empty modification text.
    ''' </summary>
    Private Sub m_objUI_EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As System.Collections.Hashtable) Handles m_objUI.EditorItemUpdated
        Application.DoEvents()

        If Not m_objOM.EditorItemUpdated(UpdatedItemType, objData, False, SaveListItemType.Content) Then
            If objData.ContainsKey("oldData") Then
                m_objUI.UpdateProjectDetailsProperty(CStr(objData("GUID")), CStr(objData("oldData")), String.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The page reports the formatting state at the selection by ID. Both the backing flag, which
    ''' the property getters return, and the command's Checked value are updated. The ID for
    ''' strikethrough arrives as "StrikeThrough", and IDs that match no case are ignored.
    ''' </summary>
    Private Sub m_objUI_FormatChange(ByVal strID As String, ByVal bSetTo As Boolean) Handles m_objUI.FormatChange
        Select Case strID
            Case "Bold"
                m_bBold = bSetTo
                BoldCommand.Checked = bSetTo
            Case "Italic"
                m_bItalic = bSetTo
                ItalicCommand.Checked = bSetTo
            Case "Underline"
                m_bUnderline = bSetTo
                UnderlineCommand.Checked = bSetTo
            Case "StrikeThrough"
                m_bStrikethrough = bSetTo
                StrikethroughCommand.Checked = bSetTo
            Case "Subscript"
                m_bSubscript = bSetTo
                SubscriptCommand.Checked = bSetTo
            Case "Superscript"
                m_bSuperscript = bSetTo
                SuperscriptCommand.Checked = bSetTo
        End Select
    End Sub

    ''' <summary>
    ''' Copy depends only on whether text is selected. Cut also needs EditableField, so selected
    ''' text in a non-editable field enables Copy but not Cut. Paste is left unchanged here.
    ''' </summary>
    Private Sub m_objUI_TextSelected(ByVal bSelected As Boolean) Handles m_objUI.TextSelected
        If bSelected Then
            If EditableField Then
                m_objCutCommand.Enabled = True
            Else
                m_objCutCommand.Enabled = False
            End If
            m_objCopyCommand.Enabled = True
        Else
            m_objCutCommand.Enabled = False
            m_objCopyCommand.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The item ID is cut from the row ID in a different way for each editor type. Job details take
    ''' the third '|'-separated part. Drawings and documents and spaces take the fourth
    ''' '_'-separated part, so "a_b_c_d" yields "d". Other types store an empty ID.
    ''' </summary>
    Private Sub m_objUI_GenericItemClicked(ByVal strRowID As String) Handles m_objUI.GenericItemClicked
        ' Store the current item ID for reference
        If String.IsNullOrEmpty(strRowID) Then
            ' An empty or Nothing row ID clears the active item. ShowCustomContextMenu then
            ' disables Delete and Open.
            m_strActiveItemID = String.Empty
        Else
            Dim strItemID As String = String.Empty
            Try
                Select Case m_EditorType
                    Case ProjectDetailEditorTypes.JobDetails
                        strItemID = strRowID.Split("|"c)(2)
                    Case ProjectDetailEditorTypes.DrawingsAndDocuments, ProjectDetailEditorTypes.Spaces
                        strItemID = strRowID.Split("_"c)(3)
                End Select
            Catch ex As Exception
                ' A row ID with too few parts makes the index throw. The error is logged and the
                ' method exits, so the previous active ID is left unchanged.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Exit Sub
            End Try

            m_strActiveItemID = strItemID
        End If
    End Sub

    ''' <summary>
    ''' Only the contract info editor shows a dropdown here; for other types the method just
    ''' disables the formatting and clipboard commands. Finally restores the cursor even when the
    ''' dropdown throws.
    ''' </summary>
    Private Sub m_objUI_ShowSuperbox(ByVal quavovexID As String, ByVal rect As Rectangle) Handles m_objUI.ShowSuperbox
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            UpdateFormattingItems(False)
            UpdateCutCopyPaste(False)

            ' The dropdown is placed 3 pixels below the clicked element's rectangle, converted to
            ' screen coordinates. For example, a rectangle at (10, 20) with height 15 gives the
            ' client point (10, 38) before PointToScreen.
            Dim pt As Point = PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))

            Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification()
            Select Case m_EditorType
                Case ProjectDetailEditorTypes.ContractInfo
                    m_objSuperBoxManager.DisplayContractDropDown(Me, pt, objSpec, quavovexID, rect.Width)
            End Select

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        Finally
            Me.UseWaitCursor = False
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the context menu handlers, so adding a row from the page and from the right-click
    ''' menu follow the same path. Row types other than "DrawAndDoc" and "Space" are ignored.
    ''' </summary>
    Private Sub m_objUI_AddNewRow(ByVal strRowTypeToAdd As String) Handles m_objUI.AddNewRow
        Select Case strRowTypeToAdd
            Case "DrawAndDoc"
                DrawAndDocAddDocument(Me, New System.EventArgs)
            Case "Space"
                SpacesAddSpace(Me, New System.EventArgs)
        End Select
    End Sub

    ''' <summary>
    ''' Clears the contract. If a contract number exists, the user must confirm before that
    ''' contract's sections are removed. Then ContractInfo is parsed and each listed keyword is
    ''' emptied, except CSClient, which is reset to "Commercial". The XML is written back, the
    ''' contract number is cleared, the structure is saved, and the editor is reinitialised as
    ''' contract info.
    ''' </summary>
    Private Sub m_objUI_ClearAllContractProperties() Handles m_objUI.ClearAllContractProperties
        Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification()

        ' The DB must be fully upgraded before the contract should be re-initialised
        ' This prevents issues from the DB version not including the SC encoding column and value
        If Not String.IsNullOrEmpty(objSpec.ContractNumber) Then
            ' Ask user if they want to clear the current contract
            If MessageBox.Show("Clearing your current contract will mean that all contract-specific project management sections will be reset. This action is not reversible." & vbCrLf & vbCrLf & "Are you sure you wish to continue?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> System.Windows.Forms.DialogResult.Yes Then
                ' Any answer other than Yes returns before anything is changed.
                Exit Sub
            End If

            ' Remove any existing sections.
            ' This will ensure these are removed from the spec if the user chooses to clear the
            ' contract from the Details editor, but not select a new contract from the Contract Selection tree.
            DeleteSectionsForCurrentContract(objSpec)
        End If

        ' Reset the contract keywords and clear the contract number
        Dim objContractInfoXDoc As XElement = XElement.Parse(m_objOM.GetSpecification().ContractInfo, LoadOptions.PreserveWhitespace)
        ' Each keyword is a Pr element whose id attribute names it, with its value at PrV/Txt.
        ' When no Pr matches, that keyword is skipped and the rest are still processed. Assigning
        ' Value through the axis writes the first matching Txt element.
        Dim objKeyword As XElement

        ' CSFormOfContract
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSFormOfContract").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSLocation - Clear Location
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSLocation").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSPublisher - Clear Publisher
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSPublisher").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSClient - Set to Commercial
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSClient").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            ' CSClient is the one keyword that is given a value rather than emptied.
            objKeyword.<PrV>.<Txt>.Value = "Commercial"
        End If

        ' CSRole - Clear Client's Role/Appointer
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSRole").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSContractType - Clear Contract Type
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSContractType").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSWorkType - Clear Work Type
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSWorkType").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' Clear remaining keywords referencing codeset(s) in the QUAVOVEX ClassLib 
        ' CSSections
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSSections").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSNominatedSubContracts
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSNominatedSubContracts").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSBillOfQuantities
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSBillOfQuantities").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' CSContractsDesignPortion
        objKeyword = objContractInfoXDoc.Descendants("Pr").Where(Function(xe) xe.@id = "CSContractsDesignPortion").FirstOrDefault()
        If objKeyword IsNot Nothing Then
            objKeyword.<PrV>.<Txt>.Value = String.Empty
        End If

        ' Save new contract info
        ' Update string & clear Contract No                                
        m_objOM.GetSpecification().ContractInfo = objContractInfoXDoc.ToString()
        ' ContractInfo is replaced as a whole string, and PreserveWhitespace keeps the formatting
        ' of the parts left untouched. With ContractNumber empty, a later clear skips both the
        ' confirmation and the section removal.
        m_objOM.GetSpecification().ContractNumber = String.Empty

        ' The structure is saved here because sections may have been removed above. The editor is
        ' then rebuilt from the updated ContractInfo.
        m_objOM.GetSpecification().SaveListManager.SaveStructure()

        ' Re-initialise the generic editor
        InitializeGenericEditor(m_objOM.GetSpecification(), ProjectDetailEditorTypes.ContractInfo, False)
    End Sub

    ''' <summary>
    ''' Paste here depends only on CanPaste, whatever bAllowFormatting is. EditableField takes the
    ''' formatting flag as its value.
    ''' </summary>
    Private Sub m_objUI_UpdateFormattingToolbar(ByVal bAllowFormatting As Boolean) Handles m_objUI.UpdateFormattingToolbar
        UpdateFormattingItems(bAllowFormatting)

        m_objPasteCommand.Enabled = wbEditor.CanPaste

        Me.EditableField = bAllowFormatting
    End Sub

    ''' <summary>
    ''' Called when the selection enters a keyword. Paste is enabled only when formatting is allowed
    ''' and the browser can paste. Editability comes from bEditable, which can differ from
    ''' bAllowFormatting.
    ''' </summary>
    Private Sub m_objUI_KeywordSelected(ByVal strItemID As String,
                                        ByVal strEntityID As String,
                                        ByVal strKeywordID As String,
                                        ByVal strGuidanceID As String,
                                        ByVal bAllowFormatting As Boolean,
                                        ByVal bEditable As Boolean) Handles m_objUI.KeywordSelected

        UpdateFormattingItems(bAllowFormatting)

        If bAllowFormatting Then
            m_objPasteCommand.Enabled = wbEditor.CanPaste
        Else
            m_objPasteCommand.Enabled = False
        End If

        Me.EditableField = bEditable
    End Sub

    ''' <summary>
    ''' Passes the key on unchanged through this control's own CtrlAndKeyPressed event.
    ''' </summary>
    Private Sub wbEditor_CtrlAndKeyPressed(ByVal key As System.Windows.Forms.Keys) Handles wbEditor.CtrlAndKeyPressed
        RaiseEvent CtrlAndKeyPressed(key)
    End Sub

    Private Sub wbEditor_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbEditor.DocumentCompleted
        ' ReadyState Complete filters out intermediate completions. The flag is set before any
        ' work, so a further DocumentCompleted does nothing until InitializeGenericEditor or
        ' DisplayEmptyEditor resets it.
        If wbEditor.ReadyState = WebBrowserReadyState.Complete AndAlso Not m_EditorInit Then
            Cursor.Current = Cursors.WaitCursor

            ' We need this flag to stop multiple firing of this event.
            m_EditorInit = True

            ' Subscribe to custom context menus
            AddHandler wbEditor.Document.ContextMenuShowing, AddressOf ShowCustomContextMenu

            ' Initialise the UI Manager
            m_objUI.InitForGenericEditor(wbEditor.Document, ucSpecificationEditor.EditorTypes.ProjectDetails, m_EditorType, m_objLicenceInfo.TechnicalContent)
            ' From this point page script calls go to m_objUI, which has just been bound to this
            ' document, this editor type and the licence's TechnicalContent setting.
            wbEditor.ObjectForScripting = m_objUI

            ' The read-only flag is passed both to the OM reader and to LoadEditor. History views
            ' match no case, and More loads only when the editor was opened blank.
            Select Case m_EditorType
                Case ProjectDetailEditorTypes.JobDetails
                    Using objReader As XmlReader = m_objOM.GetJobDetailsXMLReader(m_bReadOnly)
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    End Using

                Case ProjectDetailEditorTypes.DrawingsAndDocuments
                    Using objReader As XmlReader = m_objOM.GetDrawingsAndDocumentsXMLReader(m_bReadOnly)
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    End Using

                Case ProjectDetailEditorTypes.Spaces
                    Using objReader As XmlReader = m_objOM.GetSpacesXMLReader(m_bReadOnly)
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    End Using

                Case ProjectDetailEditorTypes.More
                    If m_DetailsEditorIsBlank Then
                        ' Load an empty XML structure
                        Dim objReader As XmlReader = m_objOM.GetEmptyProjectDetailsXMLReader(m_bReadOnly)
                        ' Initialise the UI
                        m_objUI.LoadEditor(objReader, m_bReadOnly)
                    End If

                Case ProjectDetailEditorTypes.ContractInfo
                    Dim objReader As XmlReader = m_objOM.GetContractInfoXMLReader(m_bReadOnly)
                    m_objUI.LoadEditor(objReader, m_bReadOnly)

            End Select

            ' Applies the saved info-column and hidden-keyword settings to the content just
            ' loaded. Clause numbers are not pushed to the page here.
            ExecuteDisplayCommands()

            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' For a drawings and documents location field, whose ID contains both "DrawAndDoc|" and "|loc"
    ''' (for example "DrawAndDoc|&lt;guid&gt;|loc"), a file dialog opens first. The keyword dropdown
    ''' is then shown for every ID, including that one.
    ''' </summary>
    Private Sub m_objUI_ShowGeneralDetailsDropDown(ByVal strQuavovexId As String, ByVal rect As System.Drawing.Rectangle) Handles m_objUI.ShowGeneralDetailsDropDown
        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        UpdateFormattingItems(False)
        UpdateCutCopyPaste(False)

        ' Uses the same placement as ShowSuperbox: 3 pixels below the clicked rectangle, in screen
        ' coordinates.
        Dim pt As Point = PointToScreen(New Point(rect.X, rect.Y + rect.Height + 3))

        If strQuavovexId.Contains("DrawAndDoc|") AndAlso strQuavovexId.Contains("|loc") Then
            ' We are dealing with a location field so allow user to select a file
            DoSelectFile(strQuavovexId)
        End If

        Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification()
        ' Show the dropdown for the keyword
        m_objSuperBoxManager.DisplayDropDown(Me, pt, objSpec, strQuavovexId, rect.Width)

        Me.UseWaitCursor = False
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Expects strID in the form editor|guid|type. Cancelling the dialog does nothing. For a
    ''' DrawAndDoc location, the full ID and the chosen path go to the OM as a KeywordValue update.
    ''' The page field is set to the path unless the hashtable holds oldData after the OM call.
    ''' </summary>
    Private Sub DoSelectFile(ByVal strID As String)
        Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification()

        Dim objDiag As New System.Windows.Forms.OpenFileDialog
        objDiag.CheckFileExists = True
        Dim eRes As System.Windows.Forms.DialogResult = objDiag.ShowDialogAndBlock(objSpec.SaveReminderManager)
        Dim objData As Hashtable
        Dim strFile As String

        Select Case eRes
            Case DialogResult.OK
                ' The parent data collection to send to the OM for processing
                objData = New Hashtable

                strFile = String.Empty
                strFile = objDiag.FileName

                Dim objUnsafeTypes As New Util.UnsafeExtensions
                Dim unsafeExtensions As ReadOnlyCollection(Of String) = objUnsafeTypes.getUnsafeFileTypes()

                ' Path.GetExtension includes the leading dot and returns an empty string for a
                ' name without an extension. The result is lower-cased before the unsafe-list
                ' check, so "Report.EXE" is checked as ".exe".
                Dim ext As String = Path.GetExtension(objDiag.FileName)

                ' Check file is not unsafe type
                If unsafeExtensions.Contains(ext.ToLower()) Then
                    objUnsafeTypes.DisplayBlockedFileMessage(ext)
                    ' A blocked file type returns before anything is sent to the OM or the page.
                    Return
                End If

                ' Fewer than three '|' parts would make the indexing throw. The caller sends only
                ' IDs containing both "DrawAndDoc|" and "|loc", which gives at least three parts.
                Dim arrProperties As String() = strID.Split("|"c)
                Dim strEditor As String = arrProperties(0)
                Dim strGuid As String = arrProperties(1)
                Dim strType As String = arrProperties(2)

                ' Store the details of which item has been updated in the data hashtable so
                ' that the OM knows where to make the corresponding change
                objData.Add("GUID", strID)

                If strEditor = "DrawAndDoc" Then
                    ' New Guid throws a FormatException when the second part is not a valid GUID
                    ' string.
                    Dim objDndGuid As New Guid(strGuid)
                    Dim objDnd As DrawingAndDocument = objSpec.GetDrawingsAndDocument(objDndGuid)

                    If strType = "loc" Then
                        ' Need to store the value of the keyword that has been changed
                        objData.Add("innerText", strFile)
                    End If

                End If

                ' Send the data to the OM for processing
                m_objOM.ProjectDetailsItemUpdated("KeywordValue", objData)

                If Not objData.ContainsKey("oldData") Then
                    m_objUI.UpdateProjectDetailsProperty(strID, strFile, String.Empty)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Forwards the manager's ServiceAccessDenied event to the host as this control's event.
    ''' </summary>
    Private Sub m_objSuperBoxManager_ServiceAccessDenies() Handles m_objSuperBoxManager.ServiceAccessDenied
        RaiseEvent ServiceAccessDenied()
    End Sub

    ''' <summary>
    ''' Handles a value picked from a superbox dropdown. The method skips unchanged values and
    ''' converts the value per editor type into the hashtable the OM expects. It then sends a
    ''' KeywordValue update, mirrors the displayed text into the page and, for contract info, may
    ''' reinitialise the editor.
    ''' </summary>
    Private Sub m_objSuperBoxManager_ValueSelected(ByVal elementId As String, ByVal newValue As String)
        Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification()
        Dim objData As New Hashtable, arrId As String()
        ' Keeps the value as the user saw it, because newValue is rewritten later for documents
        ' and spaces. The page is updated with this original text.
        Dim innertText As String = newValue
        Dim modDte As String = String.Empty
        Dim intContractValue As Integer = 0
        Integer.TryParse(newValue, intContractValue)

        Dim intNewValue As Integer
        ' TryParse leaves intNewValue at 0 for non-numeric text, so "Offices" compares as "0" in
        ' the contract number check below.
        Integer.TryParse(newValue, intNewValue)

        ' Do some scope stuff here to ensure that the document isn't readonly and user somehow got access to the dd boxes.
        Dim previousValue As String = wbEditor.Document.GetElementById("KWVal_" & elementId).InnerText

        ' Only proceed if the value has changed and the new value or the previous value is not empty.
        If (previousValue IsNot Nothing AndAlso previousValue.Equals(newValue)) OrElse _
           (String.IsNullOrEmpty(newValue) AndAlso previousValue Is Nothing) Then
            ' Exits when the page already shows newValue, or when the new value is empty and no
            ' previous text exists. For example, previous "Offices" and new "Offices" exits, and
            ' so do previous Nothing and new "".
            Exit Sub
        End If

        ' Applies to every editor type: a numeric pick equal to the stored contract number is
        ' ignored. For example, ContractNumber "12" and newValue "12" give intNewValue 12 and
        ' "12", so the method exits.
        If objSpec.ContractNumber IsNot Nothing AndAlso objSpec.ContractNumber = intNewValue.ToString() Then
            Exit Sub
        End If

        Select Case m_EditorType

            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                ' Need to do a conversion from user-readable value e.g. For Construction 
                ' to code-friendly value i.e. FOR_CONSTRUCTION
                newValue = StrConv(newValue, VbStrConv.Uppercase)         ' e.g. FOR CONSTRUCTION
                newValue = newValue.Replace(" "c, "_"c)  ' e.g. FOR_CONSTRUCTION

                ' elementId is expected as editor|guid|field, where field is "typ" or "purp".
                ' Fewer than three parts or an invalid GUID string throws here.
                arrId = elementId.Split("|"c)
                Dim strDndGuid As String = arrId(1)
                Dim strDndType As String = arrId(2)

                Dim objDndGuid As New Guid(strDndGuid)

                ' Store the details of which item has been updated in the data hashtable so
                ' that the OM knows where to make the corresponding change
                objData.Add("GUID", elementId)

                Dim objDnd As DrawingAndDocument = objSpec.GetDrawingsAndDocument(objDndGuid)

                If strDndType = "typ" Then
                    Dim objDndType As DrawingAndDocument.enumDrawingAndDocumentTypes
                    ' [Enum].TryParse without ignoreCase matches member names exactly, so the
                    ' converted text must equal a member name; "For Construction" becomes
                    ' "FOR_CONSTRUCTION". If parsing fails, no innerText is added and only the
                    ' GUID goes to the OM.
                    If [Enum].TryParse(newValue, objDndType) Then
                        objData.Add("innerText", objDndType)
                    End If
                ElseIf strDndType = "purp" Then
                    Dim objDndType As DrawingAndDocument.enumDrawingAndDocumentPurposes
                    If [Enum].TryParse(newValue, objDndType) Then
                        objData.Add("innerText", objDndType)
                    End If
                End If

            ' Besides the OM update sent below, the JobDetails object is changed directly. It is
            ' queued on the save list as a Modify under the job details editor ID, its property is
            ' set, and then Update is called with that same ID.
            Case ProjectDetailEditorTypes.JobDetails

                ' Store the details of which item has been updated in the data hashtable so
                ' that the OM knows where to make the corresponding change
                objData.Add("GUID", elementId)

                ' JobDetails has to be updated immediately
                Dim updateItem As DorvaBex.JobDetails = objSpec.JobDetails

                objSpec.SaveListManager.AddToSaveList(updateItem, DorvaBex.SaveListManager.ActionTypes.Modify, {objSpec.JobDetailsEditorId}.ToList(), SaveListItemType.Content)

                ' Only the building type and project type element IDs are handled. Any other
                ' element ID returns before the OM update.
                Select Case elementId
                    Case "GenDet|5|BldTyp"
                        updateItem.BuildingTypeString = newValue
                        objData.Add("innerText", newValue)

                    Case "GenDet|6|ProTyp"
                        updateItem.ProjectTypeString = newValue
                        objData.Add("innerText", newValue)

                    Case Else
                        Exit Sub
                End Select

                ' Update the specification
                updateItem.Update({objSpec.JobDetailsEditorId}.ToList(), SaveListItemType.Content)

            ' Spaces only turn blanks into underscores. No GUID or innerText is added, so objData
            ' stays empty for this type.
            Case ProjectDetailEditorTypes.Spaces
                newValue = newValue.Replace(" "c, "_"c)

            ' Choosing a form of contract while a contract number is stored asks the user first.
            ' Yes removes the current contract's sections and saves the structure, and No abandons
            ' the change. ShowSelectContract is then raised with the new value.
            Case ProjectDetailEditorTypes.ContractInfo
                If elementId = "CSFormOfContract" Then
                    ' Prompt for an existing contract
                    If Not String.IsNullOrEmpty(objSpec.ContractNumber) Then
                        If QUAVOVEXGenericMessageBox.ShowSectionAlreadyExists(objSpec.ContractName) = QUAVOVEXDialogResult.Yes Then
                            ' Remove all sections that belong to the current contract
                            DeleteSectionsForCurrentContract(objSpec)
                            objSpec.SaveListManager.SaveStructure()
                        Else
                            Exit Sub
                        End If
                    End If
                    RaiseEvent ShowSelectContract(newValue)
                End If

                ' Store the details of which item has been updated in the data hashtable so
                ' that the OM knows where to make the corresponding change
                objData.Add("GUID", "ContractSelection|" & elementId)

                ' The GUID is prefixed with "ContractSelection|". ModUID holds the current user's
                ' ID, or an empty string when there is no licence. ModDte holds today's date
                ' formatted as dd/MM/yyyy.
                objData.Add("innerText", newValue)

                objData.Add("ModUID", If(m_objLicenceInfo Is Nothing, "", m_objLicenceInfo.CurrentUser.DID))
                objData.Add("ModDte", DateTime.Now.ToString("dd/MM/yyyy"))
                ' The hashtable values are typed as Object, so & joins their string forms. The
                ' user ID and the date appear on two lines in the page's modification cell.
                modDte = objData("ModUID") & vbNewLine & objData("ModDte")
        End Select

        ' Get the contract code currently stored in the contract info
        Dim strCurrentContractCode As String = String.Empty
        ' The form-of-contract code is read before the OM update, so it reflects the value held
        ' before this change was applied.
        If m_EditorType = ProjectDetailEditorTypes.ContractInfo Then
            Dim objKeyword As XElement = XElement.Parse(m_objOM.GetSpecification().ContractInfo, LoadOptions.PreserveWhitespace).Descendants("Pr").Where(Function(xe) xe.@id = "CSFormOfContract").FirstOrDefault()
            If objKeyword IsNot Nothing Then
                strCurrentContractCode = objKeyword.<PrV>.<Txt>.Value
            End If
        End If

        ' Send the data to the OM for processing
        m_objOM.ProjectDetailsItemUpdated("KeywordValue", objData)

        ' The page shows the original display text unless the OM left oldData in the hashtable.
        If Not objData.ContainsKey("oldData") Then
            m_objUI.UpdateProjectDetailsProperty(elementId, innertText, modDte)
        End If

        ' Re-initialise the contract editor
        If m_EditorType = ProjectDetailEditorTypes.ContractInfo Then
            ' The contract editor is rebuilt when the form of contract itself changed or a
            ' contract code was already stored. Editing another keyword while no code is stored
            ' leaves the page as it is.
            If elementId = "CSFormOfContract" OrElse Not String.IsNullOrEmpty(strCurrentContractCode) Then
                InitializeGenericEditor(m_objOM.GetSpecification(), ProjectDetailEditorTypes.ContractInfo, False)
            End If
        End If
    End Sub

    ' Remove the sections that belong to the current contract
    Public Sub DeleteSectionsForCurrentContract(ByRef objSpec As DorvaBex.Specification)
        ' Backs up the specification next to its file, then asks the online work section service
        ' for the sections that belong to the current contract. Each matching classification item
        ' is removed with its children, and sections with no local match are skipped. The
        ' specification is then updated as a Structure change, and the callers shown here call
        ' SaveStructure afterwards.
        Dim strFolder As String = String.Empty
        ' Create a backup of the specification
        Dim bakfile As New FileInfo(objSpec.URL)
        ' The backup path is the specification's folder, then its file name without the extension,
        ' a space, the current time as ddMMyy-hhmmss, and ".bak".
        strFolder = String.Format("{0}\{1} {2:ddMMyy-hhmmss}.bak", bakfile.Directory.FullName, Path.GetFileNameWithoutExtension(bakfile.FullName), DateTime.Now)
        Try
            ' A failed backup is only logged, and section removal still goes ahead.
            objSpec.CreateBackup(strFolder)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Dim csawsClient As New QUAVOVEXOnlineService.CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        ' Exceptions from the service call are not caught here, so they reach the caller after the
        ' backup has already been attempted.
        Dim ccaws As QUAVOVEXOnlineService.WorkSectionClassificationItem() = csawsClient.GetContractSpecificWorkSections(objSpec.ContractNumber)

        ' Sections are processed in FriendlyNotation order. Each one is matched locally by passing
        ' its GuidanceID as the notation.
        For Each itm_ccaws As QUAVOVEXOnlineService.WorkSectionClassificationItem In ccaws.OrderBy(Function(ci As QUAVOVEXOnlineService.WorkSectionClassificationItem) ci.FriendlyNotation)
            Dim objCI As DorvaBex.ClassificationItem = objSpec.GetClassificationItemByCawsNotation(itm_ccaws.GuidanceID)
            If objCI IsNot Nothing Then
                objCI.CascadeRemoveClassificationItem(False, Nothing, 0, 0D)
            End If
        Next
        objSpec.Update(Nothing, SaveListItemType.Structure)
    End Sub

    Private Sub m_objSuperBoxManager_HandleLostConnection() Handles m_objSuperBoxManager.HandleLostConnection
        RaiseEvent LostConnection()
    End Sub

#Region "ToolbarCommands"
    ''' <summary>
    ''' Creates a new Command for each toolbar action and attaches its handler. Formatting,
    ''' clipboard, hyperlink and the symbol group start disabled, and focus and selection events
    ''' enable them later. The individual symbol commands, the display toggles and spell check start
    ''' enabled.
    ''' </summary>
    Private Sub InitialiseToolbarCommands()
        ' Set up the toolbar commands to act on the currently focused field
        ' NB: All the General details are ReadOnly here.
        m_objBoldCommand = New Command()
        AddHandler m_objBoldCommand.Executed, AddressOf SetBold
        m_objBoldCommand.Enabled = False

        m_objItalicCommand = New Command()
        AddHandler m_objItalicCommand.Executed, AddressOf SetItalic
        m_objItalicCommand.Enabled = False

        m_objUnderlineCommand = New Command()
        AddHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Enabled = False

        m_objStrikethroughCommand = New Command()
        AddHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Enabled = False

        m_objSubscriptCommand = New Command()
        AddHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Enabled = False

        m_objSuperscriptCommand = New Command()
        AddHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Enabled = False

        m_objCutCommand = New Command()
        AddHandler m_objCutCommand.Executed, AddressOf DoCut
        m_objCutCommand.Enabled = False

        m_objCopyCommand = New Command()
        AddHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Enabled = False

        m_objPasteCommand = New Command()
        AddHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Enabled = False

        m_objInsertHyperlinkCommand = New Command()
        AddHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        m_objInsertHyperlinkCommand.Enabled = False

        ' The symbol group gets no Executed handler. It only decides whether the symbol menu can
        ' be reached.
        m_objInsertSymbolCommand = New Command()
        m_objInsertSymbolCommand.Enabled = False

        ' Each symbol command is enabled from creation. UpdateFormattingItems switches only the
        ' group command m_objInsertSymbolCommand.
        m_objInsertSymbolCapitalAlphaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        m_objInsertSymbolCapitalAlphaCommand.Enabled = True

        m_objInsertSymbolCapitalBetaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Enabled = True

        m_objInsertSymbolCapitalChiCommand = New Command()
        AddHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Enabled = True

        m_objInsertSymbolCapitalDeltaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Enabled = True

        m_objInsertSymbolCapitalLambdaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Enabled = True

        m_objInsertSymbolCapitalSigmaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Enabled = True

        m_objInsertSymbolCapitalOmegaCommand = New Command()
        AddHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Enabled = True

        m_objInsertSymbolCapitalPsiCommand = New Command()
        AddHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Enabled = True

        m_objInsertSymbolSmallAlphaCommand = New Command()
        AddHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Enabled = True

        m_objInsertSymbolSmallBetaCommand = New Command()
        AddHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Enabled = True

        m_objInsertSymbolSmallChiCommand = New Command()
        AddHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Enabled = True

        m_objInsertSymbolSmallDeltaCommand = New Command()
        AddHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Enabled = True

        m_objInsertSymbolSmallLambdaCommand = New Command()
        AddHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Enabled = True

        m_objInsertSymbolMuCommand = New Command()
        AddHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        m_objInsertSymbolMuCommand.Enabled = True
        m_objInsertSymbolPiCommand = New Command()
        AddHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Enabled = True

        m_objInsertSymbolSmallSigmaCommand = New Command()
        AddHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Enabled = True

        m_objInsertSymbolSmallOmegaCommand = New Command()
        AddHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Enabled = True

        m_objInsertSymbolSmallPsiCommand = New Command()
        AddHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Enabled = True

        m_objInsertSymbolDegreeCommand = New Command()
        AddHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Enabled = True

        m_objInsertSymbolPlusOrMinusCommand = New Command()
        AddHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Enabled = True

        m_objInsertSymbolRaisedDotCommand = New Command()
        AddHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Enabled = True

        m_objInsertSymbolDivideCommand = New Command()
        AddHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Enabled = True

        m_objInsertSymbolRegisteredCommand = New Command()
        AddHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Enabled = True

        m_objInsertSymbolCopyrightCommand = New Command()
        AddHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Enabled = True

        m_objInsertSymbolTrademarkCommand = New Command()
        AddHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Enabled = True

        m_objInsertSymbolPowerOfOneCommand = New Command()
        AddHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Enabled = True

        m_objInsertSymbolSquaredCommand = New Command()
        AddHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Enabled = True

        m_objInsertSymbolCubedCommand = New Command()
        AddHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Enabled = True

        m_objInsertSymbolQuarterCommand = New Command()
        AddHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Enabled = True

        m_objInsertSymbolHalfCommand = New Command()
        AddHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Enabled = True

        m_objInsertSymbolThreeQuartersCommand = New Command()
        AddHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Enabled = True

        m_objInsertSymbolGraveAccentedCapitalECommand = New Command()
        AddHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Enabled = True

        m_objInsertSymbolGraveAccentedSmallECommand = New Command()
        AddHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Enabled = True

        m_objInsertSymbolAccuteAccentedSmallECommand = New Command()
        AddHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        m_objInsertSymbolAccuteAccentedSmallECommand.Enabled = True

        m_objInsertSymbolEmDashCommand = New Command()
        AddHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Enabled = True

        m_objInsertSymbolGreaterThanOrEqualToCommand = New Command()
        AddHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Enabled = True

        m_objInsertSymbolLessThanOrEqualToCommand = New Command()
        AddHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Enabled = True

        m_objInsertSymbolNotCommand = New Command()
        AddHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        m_objInsertSymbolNotCommand.Enabled = True

        m_objToggleInfoColumnCommand = New Command()
        AddHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        m_objToggleInfoColumnCommand.Enabled = True

        ' The starting Checked state comes from the saved display setting, matching what
        ' ExecuteDisplayCommands applies to the page after it loads.
        If Settings.DisplaySettings.DisplayProperties Then
            m_objToggleInfoColumnCommand.Checked = True
        Else
            m_objToggleInfoColumnCommand.Checked = False
        End If

        m_objToggleHiddenKeywordsCommand = New Command()
        AddHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Enabled = True
        If Settings.DisplaySettings.DisplayParked Then
            m_objToggleHiddenKeywordsCommand.Checked = True
        Else
            m_objToggleHiddenKeywordsCommand.Checked = False
        End If

        ' Checked is set from the saved clause number setting. ToggleDisplayClauseNumbers pushes
        ' the new state to the page and saves it.
        m_objToggleDisplayClauseNumbersCommand = New Command()
        AddHandler m_objToggleDisplayClauseNumbersCommand.Executed, AddressOf ToggleDisplayClauseNumbers
        m_objToggleDisplayClauseNumbersCommand.Enabled = True

        If Settings.DisplaySettings.DisplayClauseNumbers Then
            m_objToggleDisplayClauseNumbersCommand.Checked = True
        Else
            m_objToggleDisplayClauseNumbersCommand.Checked = False
        End If

        ' Spell check has no enabling rule; it stays enabled whatever the focus or selection.
        m_objSpellCheckCommand = New Command()
        AddHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        m_objSpellCheckCommand.Enabled = True
    End Sub

    ''' <summary>
    ''' Reverses InitialiseToolbarCommands. For each command the handler is detached, the command is
    ''' disposed and the field is cleared, so no command keeps a delegate pointing back at this
    ''' control. It dereferences every field, so it must run only after InitialiseToolbarCommands.
    ''' </summary>
    Private Sub CleanupToolbarCommands()
        ' Clean up toolbar command events
        ' Dispose of any disposable resources
        RemoveHandler m_objBoldCommand.Executed, AddressOf SetBold
        m_objBoldCommand.Dispose() : m_objBoldCommand = Nothing

        RemoveHandler m_objItalicCommand.Executed, AddressOf SetItalic
        m_objItalicCommand.Dispose() : m_objItalicCommand = Nothing

        RemoveHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Dispose() : m_objUnderlineCommand = Nothing

        RemoveHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Dispose() : m_objStrikethroughCommand = Nothing

        RemoveHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Dispose() : m_objSubscriptCommand = Nothing

        RemoveHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Dispose() : m_objSuperscriptCommand = Nothing

        RemoveHandler m_objCutCommand.Executed, AddressOf DoCut
        m_objCutCommand.Dispose() : m_objCutCommand = Nothing

        RemoveHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Dispose() : m_objCopyCommand = Nothing

        RemoveHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Dispose() : m_objPasteCommand = Nothing

        RemoveHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        m_objInsertHyperlinkCommand.Dispose() : m_objInsertHyperlinkCommand = Nothing

        ' The symbol group had no handler attached, so it is only disposed.
        m_objInsertSymbolCommand.Dispose() : m_objInsertSymbolCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        m_objInsertSymbolCapitalAlphaCommand.Dispose() : m_objInsertSymbolCapitalAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Dispose() : m_objInsertSymbolCapitalBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Dispose() : m_objInsertSymbolCapitalChiCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Dispose() : m_objInsertSymbolCapitalDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Dispose() : m_objInsertSymbolCapitalLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Dispose() : m_objInsertSymbolCapitalSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Dispose() : m_objInsertSymbolCapitalOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Dispose() : m_objInsertSymbolCapitalPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Dispose() : m_objInsertSymbolSmallAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Dispose() : m_objInsertSymbolSmallBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Dispose() : m_objInsertSymbolSmallChiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Dispose() : m_objInsertSymbolSmallDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Dispose() : m_objInsertSymbolSmallLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        m_objInsertSymbolMuCommand.Dispose() : m_objInsertSymbolMuCommand = Nothing

        RemoveHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Dispose() : m_objInsertSymbolPiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Dispose() : m_objInsertSymbolSmallSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Dispose() : m_objInsertSymbolSmallOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Dispose() : m_objInsertSymbolSmallPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Dispose() : m_objInsertSymbolDegreeCommand = Nothing

        RemoveHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Dispose() : m_objInsertSymbolPlusOrMinusCommand = Nothing

        RemoveHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Dispose() : m_objInsertSymbolRaisedDotCommand = Nothing

        RemoveHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Dispose() : m_objInsertSymbolDivideCommand = Nothing

        RemoveHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Dispose() : m_objInsertSymbolRegisteredCommand = Nothing

        RemoveHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Dispose() : m_objInsertSymbolCopyrightCommand = Nothing

        RemoveHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Dispose() : m_objInsertSymbolTrademarkCommand = Nothing

        RemoveHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Dispose() : m_objInsertSymbolPowerOfOneCommand = Nothing

        RemoveHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Dispose() : m_objInsertSymbolSquaredCommand = Nothing

        RemoveHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Dispose() : m_objInsertSymbolCubedCommand = Nothing

        RemoveHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Dispose() : m_objInsertSymbolQuarterCommand = Nothing

        RemoveHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Dispose() : m_objInsertSymbolHalfCommand = Nothing

        RemoveHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Dispose() : m_objInsertSymbolThreeQuartersCommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Dispose() : m_objInsertSymbolGraveAccentedCapitalECommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Dispose() : m_objInsertSymbolGraveAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        m_objInsertSymbolAccuteAccentedSmallECommand.Dispose() : m_objInsertSymbolAccuteAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Dispose() : m_objInsertSymbolEmDashCommand = Nothing

        RemoveHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Dispose() : m_objInsertSymbolGreaterThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Dispose() : m_objInsertSymbolLessThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        m_objInsertSymbolNotCommand.Dispose() : m_objInsertSymbolNotCommand = Nothing

        RemoveHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        m_objToggleInfoColumnCommand.Dispose() : m_objToggleInfoColumnCommand = Nothing

        RemoveHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Dispose() : m_objToggleHiddenKeywordsCommand = Nothing

        RemoveHandler m_objToggleDisplayClauseNumbersCommand.Executed, AddressOf ToggleDisplayClauseNumbers
        m_objToggleDisplayClauseNumbersCommand.Dispose() : m_objToggleDisplayClauseNumbersCommand = Nothing

        RemoveHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        m_objSpellCheckCommand.Dispose() : m_objSpellCheckCommand = Nothing
    End Sub

    ''' <summary>
    ''' Calls the UI only with True. Settings that are off are not pushed, so the page keeps the
    ''' state it loaded with.
    ''' </summary>
    Public Sub ExecuteDisplayCommands()
        ' Execute any commands that need to be run to display information as configured in the settings
        If Settings.DisplaySettings.DisplayProperties Then
            m_objUI.ToggleOptionalColumn(True)
        End If

        If Settings.DisplaySettings.DisplayParked Then
            m_objUI.ToggleHiddenKeywords(True)
        End If
    End Sub

    ''' <summary>
    ''' The new value is the opposite of the command's current Checked state. Checked itself changes
    ''' only when the page reports the result back through FormatChange. SetItalic, SetUnderline,
    ''' SetStrikethrough, SetSubscript and SetSuperscript follow the same pattern.
    ''' </summary>
    Private Sub SetBold(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the boldCommand is executed, toggle the .Checked status
        ' and call the Bold property setter
        Me.Bold = Not m_objBoldCommand.Checked
    End Sub

#Region "UIElements"
    ''' <summary>
    ''' The getter returns the state last reported by the page, not the value last assigned. The
    ''' setter only asks the page to format the selection, and before the document has loaded it
    ''' does nothing.
    ''' </summary>
    Public Property Bold() As Boolean Implements IEditorToolbar.Bold
        Get
            Return m_bBold
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                m_objUI.FormatSelection("Bold", value)
            End If
        End Set
    End Property


    Private Sub SetItalic(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the italicCommand is executed, toggle the .Checked status
        ' and call the Italic property setter
        Me.Italic = Not m_objItalicCommand.Checked
    End Sub

    ''' <summary>
    ''' Same pattern as Bold: the getter reports the page's state, and the setter formats the
    ''' selection once the page has loaded.
    ''' </summary>
    Public Property Italic() As Boolean Implements IEditorToolbar.Italic
        Get
            Return m_bItalic
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                m_objUI.FormatSelection("Italic", value)
            End If
        End Set
    End Property


    Private Sub SetUnderline(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the underlineCommand is executed, toggle the .Checked status
        ' and call the Underline property setter
        Me.Underline = Not m_objUnderlineCommand.Checked
    End Sub

    Public Property Underline() As Boolean Implements IEditorToolbar.Underline
        Get
            Return m_bUnderline
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                m_objUI.FormatSelection("Underline", value)
            End If
        End Set
    End Property


    Private Sub SetStrikethrough(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the strikethroughCommand is executed, toggle the .Checked status
        ' and call the Strikethrough property setter
        Me.Strikethrough = Not m_objStrikethroughCommand.Checked
    End Sub

    Public Property Strikethrough() As Boolean Implements IEditorToolbar.Strikethrough
        Get
            Return m_bStrikethrough
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                ' The page expects "StrikeThrough" with a capital T, the same ID that FormatChange
                ' receives.
                m_objUI.FormatSelection("StrikeThrough", value)
            End If
        End Set
    End Property

    Private Sub SetSubscript(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the subscriptCommand is executed, toggle the .Checked status
        ' and call the Subscript property setter
        Me.Subscript = Not m_objSubscriptCommand.Checked
    End Sub

    Public Property Subscript() As Boolean Implements IEditorToolbar.Subscript
        Get
            Return m_bSubscript
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                m_objUI.FormatSelection("Subscript", value)
            End If
        End Set
    End Property

    Private Sub SetSuperscript(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the superscriptCommand is executed, toggle the .Checked status
        ' and call the Superscript property setter
        Me.Superscript = Not m_objSuperscriptCommand.Checked
    End Sub

    Public Property Superscript() As Boolean Implements IEditorToolbar.Superscript
        Get
            Return m_bSuperscript
        End Get
        Set(ByVal value As Boolean)
            If m_EditorInit Then
                m_objUI.FormatSelection("Superscript", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is stored even before the page loads, but it reaches wbEditor only while
    ''' m_EditorInit is True.
    ''' </summary>
    Public Property Zoom() As Integer Implements IEditorToolbar.Zoom
        Get
            Return m_intZoom
        End Get
        Set(ByVal value As Integer)
            m_intZoom = value
            If m_EditorInit Then
                wbEditor.Zoom(m_intZoom)
            End If
        End Set
    End Property
#End Region

    Private Sub DoCut(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the cutCommand is executed, call the src.DoCut method
        wbEditor.DoCut()

        ' After the browser cuts, all three clipboard commands are refreshed from CanCut, CanCopy
        ' and CanPaste.
        UpdateCutCopyPaste()
    End Sub

    Private Sub DoCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the copyCommand is executed, call the src.DoCopy method
        wbEditor.DoCopy()

        ' Refreshed in the same way after a copy, because the clipboard now holds content that may
        ' enable Paste.
        UpdateCutCopyPaste()
    End Sub

    Private Sub DoPaste(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When the pasteCommand is executed, call the src.DoPaste method
        wbEditor.DoPaste()

        ' Refreshed in the same way after a paste. The forced save below then writes the pasted
        ' field, the same call FocusOffOnSave makes.
        UpdateCutCopyPaste()

        'Ensure data is saved when paste is selected
        m_objUI.ForceSelectedToSave(True)
    End Sub

    Private Sub InsertHyperlink(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The command is created disabled, and UpdateFormattingItems turns it off in both of its
        ' branches.
        m_objUI.InsertHyperlink()
    End Sub

#Region "Symbols"
    ''' <summary>
    ''' Each symbol handler passes an HTML numeric character reference to InsertNewSymbol, which
    ''' inserts it into the page. The capital lambda handler uses the hexadecimal form of the
    ''' reference.
    ''' </summary>
    Private Sub InsertSymbolCapitalAlpha(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#913;")
    End Sub

    Private Sub InsertSymbolCapitalBeta(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#914;")
    End Sub

    Private Sub InsertSymbolCapitalChi(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#935;")
    End Sub

    Private Sub InsertSymbolCapitalDelta(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#916;")
    End Sub

    Private Sub InsertSymbolCapitalLambda(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#x39B;")
    End Sub

    Private Sub InsertSymbolCapitalSigma(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#931;")
    End Sub

    Private Sub InsertSymbolCapitalOmega(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#937;")
    End Sub

    Private Sub InsertSymbolCapitalPsi(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#936;")
    End Sub

    Private Sub InsertSymbolSmallAlpha(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#945;")
    End Sub

    Private Sub InsertSymbolSmallBeta(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#946;")
    End Sub

    Private Sub InsertSymbolSmallChi(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#967;")
    End Sub

    Private Sub InsertSymbolSmallDelta(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#948;")
    End Sub

    Private Sub InsertSymbolSmallLambda(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#955;")
    End Sub

    Private Sub InsertSymbolMu(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#956;")
    End Sub

    Private Sub InsertSymbolPi(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#960;")
    End Sub

    Private Sub InsertSymbolSmallSigma(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#963;")
    End Sub

    Private Sub InsertSymbolSmallOmega(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#969;")
    End Sub

    Private Sub InsertSymbolSmallPsi(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#968;")
    End Sub

    Private Sub InsertSymbolDegree(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#176;")
    End Sub

    Private Sub InsertSymbolPlusOrMinus(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#177;")
    End Sub

    Private Sub InsertSymbolRaisedDot(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8226;")
    End Sub

    Private Sub InsertSymbolDivide(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#247;")
    End Sub

    Private Sub InsertSymbolRegistered(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#174;")
    End Sub

    Private Sub InsertSymbolCopyright(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#169;")
    End Sub

    Private Sub InsertSymbolTrademark(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#153;")
    End Sub

    Private Sub InsertSymbolPowerOfOne(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#185;")
    End Sub

    Private Sub InsertSymbolSquared(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#178;")
    End Sub

    Private Sub InsertSymbolCubed(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#179;")
    End Sub

    Private Sub InsertSymbolQuarter(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#188;")
    End Sub

    Private Sub InsertSymbolHalf(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#189;")
    End Sub

    Private Sub InsertSymbolThreeQuarters(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#190;")
    End Sub

    Private Sub InsertSymbolGraveAccentedCapitalE(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#200;")
    End Sub

    Private Sub InsertSymbolGraveAccentedSmallE(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#232;")
    End Sub

    Private Sub InsertSymbolAccuteAccentedSmallE(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#233;")
    End Sub

    Private Sub InsertSymbolEmDash(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8212;")
    End Sub

    Private Sub InsertSymbolGreaterThanOrEqualTo(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8805;")
    End Sub

    Private Sub InsertSymbolLessThanOrEqualTo(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#8804;")
    End Sub

    Private Sub InsertSymbolNot(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objUI.InsertNewSymbol("&#172;")
    End Sub
#End Region

    ''' <summary>
    ''' With no argument, the clipboard commands follow what the browser can currently do. The
    ''' Boolean overload below forces all three to one state and is used when focus leaves the
    ''' control or a dropdown opens.
    ''' </summary>
    Private Sub UpdateCutCopyPaste()
        m_objCutCommand.Enabled = wbEditor.CanCut
        m_objCopyCommand.Enabled = wbEditor.CanCopy
        m_objPasteCommand.Enabled = wbEditor.CanPaste
    End Sub

    Private Sub UpdateCutCopyPaste(ByVal bEnabled As Boolean)
        m_objCutCommand.Enabled = bEnabled
        m_objCopyCommand.Enabled = bEnabled
        m_objPasteCommand.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' When bEnabled is True, only the symbol group is switched on. The six style commands and the
    ''' hyperlink command are turned off in both branches, so text formatting stays unavailable in
    ''' this editor.
    ''' </summary>
    Private Sub UpdateFormattingItems(ByVal bEnabled As Boolean)
        If bEnabled Then
            ' Formatting capabilities disabled for Contract section
            m_objBoldCommand.Enabled = False
            m_objItalicCommand.Enabled = False
            m_objUnderlineCommand.Enabled = False
            m_objStrikethroughCommand.Enabled = False
            m_objSubscriptCommand.Enabled = False
            m_objSuperscriptCommand.Enabled = False
            m_objInsertHyperlinkCommand.Enabled = False
            m_objInsertSymbolCommand.Enabled = True
        Else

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

    ''' <summary>
    ''' Flips Checked, applies the new state to the page and saves it to DisplaySettings. Editors
    ''' created later start from that value through InitialiseToolbarCommands and
    ''' ExecuteDisplayCommands.
    ''' </summary>
    Private Sub ToggleInfoColumn(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objToggleInfoColumnCommand.Checked = Not m_objToggleInfoColumnCommand.Checked
        m_objUI.ToggleOptionalColumn(m_objToggleInfoColumnCommand.Checked)

        ' Store the state of the setting so if it's found not to be enabled at document load
        ' it can be toggled on.
        Settings.DisplaySettings.DisplayProperties = m_objToggleInfoColumnCommand.Checked
    End Sub

    ''' <summary>
    ''' Same flip, apply and save sequence for hidden keywords. ExecuteDisplayCommands reapplies the
    ''' saved value when a page loads.
    ''' </summary>
    Private Sub ToggleHiddenKeywords(ByVal sender As Object, ByVal e As System.EventArgs)
        m_objToggleHiddenKeywordsCommand.Checked = Not m_objToggleHiddenKeywordsCommand.Checked
        m_objUI.ToggleHiddenKeywords(m_objToggleHiddenKeywordsCommand.Checked)

        ' Store the state of the setting so if it's found to be enabled at document load
        ' it can be toggled off.
        Settings.DisplaySettings.DisplayParked = m_objToggleHiddenKeywordsCommand.Checked
    End Sub

    ''' <summary>
    ''' The clause number choice is saved, but ExecuteDisplayCommands does not reapply it when a
    ''' page loads.
    ''' </summary>
    Private Sub ToggleDisplayClauseNumbers(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Toggle the check button state
        m_objToggleDisplayClauseNumbersCommand.Checked = Not m_objToggleDisplayClauseNumbersCommand.Checked

        ' Toggle display of clause numbers
        m_objUI.ToggleClauseNumbers(m_objToggleDisplayClauseNumbersCommand.Checked)

        Settings.DisplaySettings.DisplayClauseNumbers = m_objToggleDisplayClauseNumbersCommand.Checked
    End Sub

    ''' <summary>
    ''' Collects DIV and SPAN elements whose contentEditable attribute is exactly "true" and gives
    ''' them to SpellcheckManager, with SpellcheckComplete as the callback and the parent form as
    ''' owner. Nothing happens when there is no document or no such element.
    ''' </summary>
    Private Sub SpellCheck(ByVal sender As Object, ByVal e As EventArgs)
        Dim objHTMLDocument As HtmlDocument

        If wbEditor.Document IsNot Nothing Then
            objHTMLDocument = wbEditor.Document

            ' Find any content editable elements
            Dim objHTMLElementCollection As HtmlElementCollection = objHTMLDocument.All
            Dim objContentEditableDivCollection As New List(Of HtmlElement)

            For Each objElement As HtmlElement In objHTMLElementCollection
                ' Tag names are compared in upper case. An element whose contentEditable is
                ' "inherit" or "false" is left out even when it sits inside an editable parent.
                If objElement.TagName = "DIV" OrElse objElement.TagName = "SPAN" Then
                    If objElement.InnerHtml IsNot Nothing AndAlso objElement.GetAttribute("contentEditable") = "true" Then
                        objContentEditableDivCollection.Add(objElement)
                    End If
                End If
            Next

            ' We can only spell check if we have something to check
            If objContentEditableDivCollection.Any Then
                SpellcheckManager.Spellcheck(objContentEditableDivCollection, AddressOf SpellcheckComplete, Nothing, Me.ParentForm, False, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called for each checked element. Only when the text changed is the element, looked up by ID,
    ''' given the returned HTML. A missing document or element is ignored.
    ''' </summary>
    Private Sub SpellcheckComplete(ByVal strID As String, ByVal bIsChanged As Boolean, ByVal strHTML As String)
        ' If bIsChanged is true, set the spellchecked element's innerhtml = returned html
        If bIsChanged Then
            ' Update the text
            Dim objHTMLDoc As HtmlDocument = wbEditor.Document
            If objHTMLDoc IsNot Nothing Then
                Dim objHTMLElement As HtmlElement = objHTMLDoc.GetElementById(strID)
                If objHTMLElement IsNot Nothing Then
                    objHTMLElement.InnerHtml = strHTML
                End If
            End If
        End If
    End Sub
#End Region

#Region "Properties to implement IEditorToolbar"
    ''' <summary>
    ''' Read-only accessors for the host toolbar. They return Nothing before
    ''' InitialiseToolbarCommands has run and after CleanupToolbarCommands has cleared the fields.
    ''' </summary>
    Public ReadOnly Property BoldCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.BoldCommand
        Get
            Return m_objBoldCommand
        End Get
    End Property

    Public ReadOnly Property ItalicCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ItalicCommand
        Get
            Return m_objItalicCommand
        End Get
    End Property

    Public ReadOnly Property UnderlineCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.UnderlineCommand
        Get
            Return m_objUnderlineCommand
        End Get
    End Property

    Public ReadOnly Property StrikethroughCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.StrikethroughCommand
        Get
            Return m_objStrikethroughCommand
        End Get
    End Property

    Public ReadOnly Property SubscriptCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.SubscriptCommand
        Get
            Return m_objSubscriptCommand
        End Get
    End Property

    Public ReadOnly Property SuperscriptCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.SuperscriptCommand
        Get
            Return m_objSuperscriptCommand
        End Get
    End Property

    Public ReadOnly Property CutCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.CutCommand
        Get
            Return m_objCutCommand
        End Get
    End Property

    Public ReadOnly Property CopyCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.CopyCommand
        Get
            Return m_objCopyCommand
        End Get
    End Property

    Public ReadOnly Property PasteCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.PasteCommand
        Get
            Return m_objPasteCommand
        End Get
    End Property

    Public ReadOnly Property InsetHyperlinkCommand As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsetHyperlinkCommand
        Get
            Return m_objInsertHyperlinkCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCommand
        Get
            Return m_objInsertSymbolCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalAlphaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalAlphaCommand
        Get
            Return m_objInsertSymbolCapitalAlphaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalBetaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalBetaCommand
        Get
            Return m_objInsertSymbolCapitalBetaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalChiCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalChiCommand
        Get
            Return m_objInsertSymbolCapitalChiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalDeltaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalDeltaCommand
        Get
            Return m_objInsertSymbolCapitalDeltaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalLambdaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalLambdaCommand
        Get
            Return m_objInsertSymbolCapitalLambdaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalSigmaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalSigmaCommand
        Get
            Return m_objInsertSymbolCapitalSigmaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalOmegaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalOmegaCommand
        Get
            Return m_objInsertSymbolCapitalOmegaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalPsiCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCapitalPsiCommand
        Get
            Return m_objInsertSymbolCapitalPsiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallAlphaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallAlphaCommand
        Get
            Return m_objInsertSymbolSmallAlphaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallBetaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallBetaCommand
        Get
            Return m_objInsertSymbolSmallBetaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallChiCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallChiCommand
        Get
            Return m_objInsertSymbolSmallChiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallDeltaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallDeltaCommand
        Get
            Return m_objInsertSymbolSmallDeltaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallLambdaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallLambdaCommand
        Get
            Return m_objInsertSymbolSmallLambdaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolMuCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolMuCommand
        Get
            Return m_objInsertSymbolMuCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPiCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPiCommand
        Get
            Return m_objInsertSymbolPiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallSigmaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallSigmaCommand
        Get
            Return m_objInsertSymbolSmallSigmaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallOmegaCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallOmegaCommand
        Get
            Return m_objInsertSymbolSmallOmegaCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallPsiCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSmallPsiCommand
        Get
            Return m_objInsertSymbolSmallPsiCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDegreeCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolDegreeCommand
        Get
            Return m_objInsertSymbolDegreeCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPlusOrMinusCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPlusOrMinusCommand
        Get
            Return m_objInsertSymbolPlusOrMinusCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolRaisedDotCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolRaisedDotCommand
        Get
            Return m_objInsertSymbolRaisedDotCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDivideCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolDivideCommand
        Get
            Return m_objInsertSymbolDivideCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCopyrightCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCopyrightCommand
        Get
            Return m_objInsertSymbolCopyrightCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolRegisteredCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolRegisteredCommand
        Get
            Return m_objInsertSymbolRegisteredCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolTrademarkCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolTrademarkCommand
        Get
            Return m_objInsertSymbolTrademarkCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPowerOfOneCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolPowerOfOneCommand
        Get
            Return m_objInsertSymbolPowerOfOneCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSquaredCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolSquaredCommand
        Get
            Return m_objInsertSymbolSquaredCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCubedCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolCubedCommand
        Get
            Return m_objInsertSymbolCubedCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolQuarterCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolQuarterCommand
        Get
            Return m_objInsertSymbolQuarterCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolHalfCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolHalfCommand
        Get
            Return m_objInsertSymbolHalfCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolThreeQuartersCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolThreeQuartersCommand
        Get
            Return m_objInsertSymbolThreeQuartersCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedCapitalECommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGraveAccentedCapitalECommand
        Get
            Return m_objInsertSymbolGraveAccentedCapitalECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedSmallECommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGraveAccentedSmallECommand
        Get
            Return m_objInsertSymbolGraveAccentedSmallECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolAccuteAccentedSmallECommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolAccuteAccentedSmallECommand
        Get
            Return m_objInsertSymbolAccuteAccentedSmallECommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolEmDashCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolEmDashCommand
        Get
            Return m_objInsertSymbolEmDashCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGreaterThanOrEqualToCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolGreaterThanOrEqualToCommand
        Get
            Return m_objInsertSymbolGreaterThanOrEqualToCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolLessThanOrEqualToCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolLessThanOrEqualToCommand
        Get
            Return m_objInsertSymbolLessThanOrEqualToCommand
        End Get
    End Property

    Public ReadOnly Property InsertSymbolNotCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.InsertSymbolNotCommand
        Get
            Return m_objInsertSymbolNotCommand
        End Get
    End Property

    ''' <summary>
    ''' Commands that return Nothing have no counterpart in the generic editor.
    ''' </summary>
    Public ReadOnly Property AddGuidanceNoteCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.AddGuidanceNoteCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ToggleInfoColumnCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleInfoColumnCommand
        Get
            Return m_objToggleInfoColumnCommand
        End Get
    End Property

    Public ReadOnly Property ToggleHiddenKeywordsCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleHiddenKeywordsCommand
        Get
            Return m_objToggleHiddenKeywordsCommand
        End Get
    End Property

    Public ReadOnly Property ToggleClauseNumbersCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ToggleClauseNumbersCommand
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SpellCheckCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.SpellCheckCommand
        Get
            Return m_objSpellCheckCommand
        End Get
    End Property

    ''' <summary>
    ''' The setter is Friend, so only code in this assembly can change it; here KeywordSelected and
    ''' UpdateFormattingToolbar do.
    ''' </summary>
    Public Property EditableField() As Boolean Implements IEditorToolbar.EditableField
        Get
            Return m_bEditableField
        End Get
        Friend Set(ByVal value As Boolean)
            m_bEditableField = value
        End Set
    End Property

    Public ReadOnly Property DeleteClauseCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteClauseCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property DeleteKeywordCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteKeywordCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property DeleteKeywordValueCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteKeywordValueCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property DeleteSystemCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteSystemCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property DeleteGroupCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.DeleteGroupCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property NewKeywordCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.NewKeywordCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SetClauseSuffixCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.SetClauseSuffixCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ParkSelectedItemCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ParkSelectedItemCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ScheduleTransposeAxes() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleTransposeAxes
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ScheduleUnschedule() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleUnschedule
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ScheduleScheduleClause() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ScheduleScheduleClause
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAndMoveNextRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAndMoveNextRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptChangeRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptChangeRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllChangesRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAllChangesRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllRefDocChangesRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateAcceptAllRefDocChangesRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateNextRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateNextRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidatePreviousRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidatePreviousRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateRejectAndMoveNextRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectAndMoveNextRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateRejectChangeRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectChangeRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ValidateRejectRibbonCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.ValidateRejectRibbonCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property OfficeMastersSaveDraftCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.OfficeMastersSaveDraftCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property OfficeMastersPublishCommand() As DevComponents.DotNetBar.Command Implements IEditorToolbar.OfficeMastersPublishCommand
        Get
            ' Generic editor doesn't implement this functionality. Used for classification editor only.
            Return Nothing
        End Get
    End Property
#End Region

#Region "Context Menu Commands"
    ''' <summary>
    ''' Display the custom context menu
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ShowCustomContextMenu(sender As Object, e As HtmlElementEventArgs)
        ' A read-only editor shows no custom menu. In drawings and documents, Insert column is
        ' hidden, Delete depends on a row having been clicked, and Open also needs a file location
        ' from the OM. Spaces always show their menu, and other types show none.
        If Not m_bReadOnly Then
            Select Case m_EditorType
                Case ProjectDetailEditorTypes.DrawingsAndDocuments

                    ' Always want to disable this for now as intended functionality needs more consideration.
                    m_objInsertColumnCommand.Enabled = False
                    m_objInsertColumnCommand.Visible = False

                    ' Enable/disable right-click menu items dependent on what the mouse is underneath having been right-clicked
                    If String.IsNullOrEmpty(m_strActiveItemID) Then
                        ' Not have been right-clicked over a specific item
                        m_objOpenDocumentCommand.Enabled = False
                        m_objDeleteRowCommand.Enabled = False
                    Else
                        ' Right-clicked on an item
                        m_objDeleteRowCommand.Enabled = True

                        Dim strFileLoc As String = String.Empty
                        ' Looked up on each right-click, so Open reflects a location chosen since
                        ' the menu was last shown.
                        strFileLoc = m_objOM.GetFileLocationForDocument(m_strActiveItemID)

                        m_objOpenDocumentCommand.Enabled = Not (String.IsNullOrEmpty(strFileLoc))

                    End If

                    ' Display context menu
                    biDocumentsEditorContextMenu.Popup(Cursor.Position)

                Case ProjectDetailEditorTypes.Spaces

                    ' Display context menu
                    biSpacesEditorContextMenu.Popup(Cursor.Position)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only drawings and documents and spaces have context menus. Other types leave their command
    ''' fields Nothing.
    ''' </summary>
    Private Sub InitialiseContextMenuCommands()
        Select Case m_EditorType
            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                InitialiseDocumentContextMenuCommands()
            Case ProjectDetailEditorTypes.Spaces
                InitialiseSpacesContextMenuCommands()
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub UpdateContextMenu()
        Select Case m_EditorType
            Case ProjectDetailEditorTypes.DrawingsAndDocuments

            Case ProjectDetailEditorTypes.Spaces

        End Select
    End Sub

    ''' <summary>
    ''' Only the drawings and documents commands are released here. The choice follows the editor
    ''' type current when the control is disposed.
    ''' </summary>
    Private Sub CleanUpContextMenuCommands()
        Select Case m_EditorType
            Case ProjectDetailEditorTypes.DrawingsAndDocuments
                CleanDocumentContextMenuCommands()
        End Select
    End Sub

    ' Documents & Drawings
    Private Sub InitialiseDocumentContextMenuCommands()
        ' Initialize Commands
        m_objAddDocumentCommand = New Command()
        m_objInsertColumnCommand = New Command()
        m_objDeleteRowCommand = New Command()
        m_objOpenDocumentCommand = New Command()

        ' Add event handlers
        AddHandler m_objAddDocumentCommand.Executed, AddressOf DrawAndDocAddDocument
        m_objAddDocumentCommand.Enabled = True

        AddHandler m_objInsertColumnCommand.Executed, AddressOf DrawAndDocInsertColumn
        m_objInsertColumnCommand.Enabled = True

        AddHandler m_objDeleteRowCommand.Executed, AddressOf DrawAndDocDeleteRow
        m_objDeleteRowCommand.Enabled = True

        AddHandler m_objOpenDocumentCommand.Executed, AddressOf DrawAndDocOpenDocument
        m_objOpenDocumentCommand.Enabled = True

        ' Assign commands to menu options
        biDocumentsCut.Command = m_objCutCommand
        ' The menu's clipboard items use the toolbar's own command objects, so their enabled state
        ' always matches the toolbar's.
        biDocumentsCopy.Command = m_objCopyCommand
        biDocumentsPaste.Command = m_objPasteCommand
        biDocumentsAddDoc.Command = m_objAddDocumentCommand
        biDocumentsInsertColumn.Command = m_objInsertColumnCommand
        biDocumentsDeleteRow.Command = m_objDeleteRowCommand
        biDocumentsOpenDoc.Command = m_objOpenDocumentCommand
    End Sub

    ''' <summary>
    ''' The OM creates the document and returns its row as XML, which is handed to the page as a
    ''' reader. Nothing means no row was created and the page is left unchanged. The page's
    ''' AddNewRow event also reaches this method.
    ''' </summary>
    Private Sub DrawAndDocAddDocument(ByVal sender As Object, ByVal e As EventArgs)
        ' Create a row for this
        Dim objNewRow As XElement = m_objOM.AddNewDocument()
        If objNewRow IsNot Nothing Then
            m_objUI.AddGenericItem(objNewRow.CreateReader())
        End If
    End Sub

    Private Sub DrawAndDocInsertColumn(ByVal sender As Object, ByVal e As EventArgs)
        ' Always want to disable this for now as intended functionality needs more consideration.
    End Sub

    ''' <summary>
    ''' Needs a clicked row. The page row is removed only when the OM reports a successful removal.
    ''' Unlike the spaces delete, the active ID is kept afterwards.
    ''' </summary>
    Private Sub DrawAndDocDeleteRow(ByVal sender As Object, ByVal e As EventArgs)
        ' Remove the row & related item from the OM
        If Not String.IsNullOrEmpty(m_strActiveItemID) AndAlso m_objOM.RemoveDocumentAndDrawing(m_strActiveItemID) Then
            m_objUI.RemoveGenericItem()
        End If
    End Sub

    ''' <summary>
    ''' Opens the file with its associated application only when the OM has a path for the active
    ''' item and the file exists. Otherwise nothing happens.
    ''' </summary>
    Private Sub DrawAndDocOpenDocument(ByVal sender As Object, ByVal e As EventArgs)
        Dim strFileLoc As String = String.Empty
        strFileLoc = m_objOM.GetFileLocationForDocument(m_strActiveItemID)

        If Not (String.IsNullOrEmpty(strFileLoc)) AndAlso IO.File.Exists(strFileLoc) Then
            Diagnostics.Process.Start(strFileLoc)
        End If
    End Sub

    ''' <summary>
    ''' The clipboard menu items are detached first, because those command objects belong to the
    ''' toolbar and CleanupToolbarCommands disposes them.
    ''' </summary>
    Private Sub CleanDocumentContextMenuCommands()
        ' Disassociate menu options with commands
        biDocumentsCut.Command = Nothing
        biDocumentsCopy.Command = Nothing
        biDocumentsPaste.Command = Nothing
        ' Dispose of resources
        m_objAddDocumentCommand.Dispose()
        m_objAddDocumentCommand = Nothing

        m_objInsertColumnCommand.Dispose()
        m_objInsertColumnCommand = Nothing

        m_objDeleteRowCommand.Dispose()
        m_objDeleteRowCommand = Nothing

        biDocumentsOpenDoc.Dispose()
        biDocumentsOpenDoc = Nothing
    End Sub

    Private Sub UpdateDocumentContextMenu()

    End Sub

    ' Spaces
    Private Sub InitialiseSpacesContextMenuCommands()
        ' Initialise Commands
        m_objAddSpaceCommand = New Command()
        ' Created alongside the add command. Both are bound to the spaces menu items below.
        m_objDeleteSpaceCommand = New Command()

        ' Add event handlers
        AddHandler m_objAddSpaceCommand.Executed, AddressOf SpacesAddSpace
        m_objAddSpaceCommand.Enabled = True

        AddHandler m_objDeleteSpaceCommand.Executed, AddressOf SpacesDeleteSpace
        m_objDeleteSpaceCommand.Enabled = True

        ' Assign commands to menu options
        biSpacesAddSpace.Command = m_objAddSpaceCommand
        biSpacesDeleteSpace.Command = m_objDeleteSpaceCommand

    End Sub

    ''' <summary>
    ''' Same flow as adding a document: the OM builds the row, and the page receives it only when it
    ''' is not Nothing. The page's AddNewRow event for "Space" also reaches this method.
    ''' </summary>
    Private Sub SpacesAddSpace(ByVal sender As Object, ByVal e As EventArgs)
        ' Create a row for this
        Dim objNewRow As XElement = m_objOM.AddNewSpace()
        If objNewRow IsNot Nothing Then
            m_objUI.AddGenericItem(objNewRow.CreateReader())
        End If
    End Sub

    Private Sub SpacesDeleteSpace(ByVal sender As Object, ByVal e As EventArgs)
        If Not String.IsNullOrEmpty(m_strActiveItemID) Then
            ' The page row is removed only when the OM removal succeeds. The active ID is cleared
            ' in either case.
            If m_objOM.RemoveSpace(m_strActiveItemID) Then
                m_objUI.RemoveGenericItem()
            End If

            ' Reset active item ID so that another delete can't be done until an item is right clicked again.
            m_strActiveItemID = String.Empty
        End If
    End Sub

    Private Sub CleanSpacesContextMenuCommands()
        ' Remove event handlers
        RemoveHandler m_objAddSpaceCommand.Executed, AddressOf SpacesAddSpace
        m_objAddDocumentCommand.Dispose()
        m_objAddDocumentCommand = Nothing

        RemoveHandler m_objDeleteSpaceCommand.Executed, AddressOf SpacesDeleteSpace
        m_objDeleteRowCommand.Dispose()
        m_objDeleteRowCommand = Nothing
    End Sub
#End Region

#Region "Display Tooltips"
    ''' <summary>
    ''' Only the "fileBrowse" type produces a tooltip. Any pending delayed show is cancelled first,
    ''' so only the latest request appears. The tooltip is attached to the provider, moved to the
    ''' given rectangle, and shown when tooltipDisplayDelay ticks.
    ''' </summary>
    Private Sub m_objUI_ShowToolTip(ByVal strToolTipType As String, ByVal objLocation As System.Drawing.Rectangle) Handles m_objUI.ShowToolTip

        ' Cancel any existing display of tooltip
        tooltipDisplayDelay.Stop()

        Dim strHeaderText As String
        Dim strBodyText As String
        Dim objTooltipInfo As DevComponents.DotNetBar.SuperTooltipInfo

        Select Case strToolTipType
            Case "fileBrowse"
                ' Generate some text for the tooltip
                strHeaderText = "Browse"
                strBodyText = "Find the document on your system."

                objTooltipInfo = New DevComponents.DotNetBar.SuperTooltipInfo
                objTooltipInfo.HeaderText = strHeaderText
                objTooltipInfo.BodyText = strBodyText
                objTooltipInfo.FooterVisible = False
                objTooltipInfo.Color = eTooltipColor.Yellow

                ' Set the info for the tooltip
                SuperTooltip1.SetSuperTooltip(m_objToolTipProvider, objTooltipInfo)

                ' Position the tooltip
                m_objToolTipProvider.Location = objLocation

                ' Show it
                tooltipDisplayDelay.Start()
        End Select
    End Sub

    ''' <summary>
    ''' The timer is stopped before hiding, so a pending Tick cannot show the tooltip again right
    ''' after it is hidden.
    ''' </summary>
    Private Sub m_objUI_HideToolTip() Handles m_objUI.HideToolTip
        ' Stop tooltip display
        tooltipDisplayDelay.Stop()

        ' Hide tooltip
        m_objToolTipProvider.Hide()
    End Sub

    Private Sub tooltipDisplayDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tooltipDisplayDelay.Tick

        ' The timer is stopped before showing, so each request shows the tooltip once instead of
        ' on every interval.
        tooltipDisplayDelay.Stop()

        m_objToolTipProvider.Show()

    End Sub
#End Region
End Class
