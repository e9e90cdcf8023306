' Toolbar contract between the editor and its host. It exposes DotNetBar Command objects, grouped
' into font, clipboard, symbol insertion, entity editing, validate and office master commands. It
' also carries the editor's formatting state and zoom, queries for the current item, and handlers
' the host calls to push notifications and tree or list updates into the editor. The interface is
' Partial, so other declarations may add members that every implementer must also provide.
Imports DevComponents.DotNetBar

Namespace UI
    Partial Public Interface IEditorToolbar

#Region "Font Commands"

        ''' <summary>
        ''' Each command is read-only, so callers can bind or execute it but cannot swap it; the
        ''' implementer owns the instance.
        ''' </summary>
        ReadOnly Property BoldCommand() As Command
        ReadOnly Property ItalicCommand() As Command
        ReadOnly Property UnderlineCommand() As Command
        ReadOnly Property StrikethroughCommand() As Command
        ReadOnly Property SubscriptCommand() As Command
        ReadOnly Property SuperscriptCommand() As Command

#End Region

#Region "Clipboard Commands"

        ''' <summary>
        ''' Clipboard operations are exposed as Commands like the others, so they can be bound to
        ''' ribbon buttons.
        ''' </summary>
        ReadOnly Property CutCommand() As Command
        ReadOnly Property CopyCommand() As Command
        ReadOnly Property PasteCommand() As Command
#End Region

#Region "Insert Commands"

        ''' <summary>
        ''' One Command per symbol, so each button binds its own command. Adding a symbol means
        ''' adding a property here and in every implementer.
        ''' </summary>
        ReadOnly Property InsetHyperlinkCommand() As Command
        ReadOnly Property InsertSymbolCommand() As Command
        ReadOnly Property InsertSymbolCapitalAlphaCommand() As Command
        ReadOnly Property InsertSymbolCapitalBetaCommand() As Command
        ReadOnly Property InsertSymbolCapitalChiCommand() As Command
        ReadOnly Property InsertSymbolCapitalDeltaCommand() As Command
        ReadOnly Property InsertSymbolCapitalLambdaCommand() As Command
        ReadOnly Property InsertSymbolCapitalSigmaCommand() As Command
        ReadOnly Property InsertSymbolCapitalOmegaCommand() As Command
        ReadOnly Property InsertSymbolCapitalPsiCommand() As Command
        ReadOnly Property InsertSymbolSmallAlphaCommand() As Command
        ReadOnly Property InsertSymbolSmallBetaCommand() As Command
        ReadOnly Property InsertSymbolSmallChiCommand() As Command
        ReadOnly Property InsertSymbolSmallDeltaCommand() As Command
        ReadOnly Property InsertSymbolSmallLambdaCommand() As Command
        ReadOnly Property InsertSymbolMuCommand() As Command
        ReadOnly Property InsertSymbolPiCommand() As Command
        ReadOnly Property InsertSymbolSmallSigmaCommand() As Command
        ReadOnly Property InsertSymbolSmallOmegaCommand() As Command
        ReadOnly Property InsertSymbolSmallPsiCommand() As Command
        ReadOnly Property InsertSymbolDegreeCommand() As Command
        ReadOnly Property InsertSymbolPlusOrMinusCommand() As Command
        ReadOnly Property InsertSymbolRaisedDotCommand() As Command
        ReadOnly Property InsertSymbolDivideCommand() As Command
        ReadOnly Property InsertSymbolRegisteredCommand() As Command
        ReadOnly Property InsertSymbolCopyrightCommand() As Command
        ReadOnly Property InsertSymbolTrademarkCommand() As Command
        ReadOnly Property InsertSymbolPowerOfOneCommand() As Command
        ReadOnly Property InsertSymbolSquaredCommand() As Command
        ReadOnly Property InsertSymbolCubedCommand() As Command
        ReadOnly Property InsertSymbolQuarterCommand() As Command
        ReadOnly Property InsertSymbolHalfCommand() As Command
        ReadOnly Property InsertSymbolThreeQuartersCommand() As Command
        ReadOnly Property InsertSymbolGraveAccentedCapitalECommand() As Command
        ReadOnly Property InsertSymbolGraveAccentedSmallECommand() As Command
        ReadOnly Property InsertSymbolAccuteAccentedSmallECommand() As Command
        ReadOnly Property InsertSymbolEmDashCommand() As Command
        ReadOnly Property InsertSymbolGreaterThanOrEqualToCommand() As Command
        ReadOnly Property InsertSymbolLessThanOrEqualToCommand() As Command
        ReadOnly Property InsertSymbolNotCommand() As Command
#End Region

#Region "QUAVOVEX Commands"

        ''' <summary>
        ''' Commands acting on the selected entity: guidance notes, keywords, clauses, systems and
        ''' groups, plus view toggles and scheduling.
        ''' </summary>
        ReadOnly Property AddGuidanceNoteCommand() As Command
        ReadOnly Property DeleteKeywordValueCommand() As Command
        ReadOnly Property DeleteKeywordCommand() As Command
        ReadOnly Property DeleteClauseCommand() As Command
        ReadOnly Property DeleteSystemCommand() As Command
        ReadOnly Property DeleteGroupCommand() As Command
        ReadOnly Property NewKeywordCommand() As Command
        ReadOnly Property SetClauseSuffixCommand() As Command
        ReadOnly Property ParkSelectedItemCommand() As Command
        ReadOnly Property ToggleInfoColumnCommand() As Command
        ReadOnly Property ToggleHiddenKeywordsCommand() As Command
        ReadOnly Property ToggleClauseNumbersCommand() As Command
        ReadOnly Property SpellCheckCommand() As Command
        ''' <summary>
        ''' These three lack the Command suffix but still return a Command, so code that finds
        ''' commands by name must list them explicitly.
        ''' </summary>
        ReadOnly Property ScheduleTransposeAxes() As Command
        ReadOnly Property ScheduleUnschedule() As Command
        ReadOnly Property ScheduleScheduleClause() As Command

#End Region

#Region "Vaildate Commands"
        ''' <summary>
        ''' The only read-write property in this region; every other member here is a read-only
        ''' Command.
        ''' </summary>
        Property EditableField() As Boolean
        ''' <summary>
        ''' Accept and reject come in single, per-change, move-next and all-changes forms, and
        ''' Previous and Next steer between items.
        ''' </summary>
        ReadOnly Property ValidateAcceptRibbonCommand As Command
        ReadOnly Property ValidateAcceptChangeRibbonCommand As Command
        ReadOnly Property ValidateAcceptAndMoveNextRibbonCommand As Command
        ReadOnly Property ValidateAcceptAllChangesRibbonCommand As Command
        ReadOnly Property ValidateAcceptAllRefDocChangesRibbonCommand As Command
        ReadOnly Property ValidateRejectRibbonCommand As Command
        ReadOnly Property ValidateRejectChangeRibbonCommand As Command
        ReadOnly Property ValidateRejectAndMoveNextRibbonCommand As Command
        ReadOnly Property ValidatePreviousRibbonCommand As Command
        ReadOnly Property ValidateNextRibbonCommand As Command

#End Region
#Region "Office Master Command"
        ''' <summary>
        ''' Draft save and publish are separate commands, and SaveOfficeMaster below is the handler
        ''' for the save.
        ''' </summary>
        ReadOnly Property OfficeMastersSaveDraftCommand As Command
        ReadOnly Property OfficeMastersPublishCommand As Command
#End Region

#Region "Editor state and notifications"
        ''' <summary>Whether the text at the caret has the style; setting it applies the style.</summary>
        Property Bold() As Boolean
        Property Italic() As Boolean
        Property Underline() As Boolean
        Property Strikethrough() As Boolean
        Property Subscript() As Boolean
        Property Superscript() As Boolean
        ''' <summary>The editor's zoom, in percent.</summary>
        Property Zoom() As Integer

        ''' <summary>
        ''' These queries return IDs as String, while the tree update methods below take Guid, so
        ''' callers convert between the two.
        ''' </summary>
        Function GetCurrentNotation() As String
        Function GetCurrentOfficeMasterID() As String
        Function GetCurrentSourceID() As String
        Function GetCurrentTitle() As String

        ''' <summary>
        ''' User info arrives as an untyped Hashtable, so its keys are an agreement between the
        ''' sender and the implementer that the compiler does not check.
        ''' </summary>
        Sub HandleAcceptClauseChange(ByVal objEntity As Object, ByVal objUserInfo As Hashtable)
        Sub HandleRenumberClause(ByVal objSpecification As Object, ByVal objUserInfo As Hashtable)
        Sub HandleSwitchToUser(ByVal objEntity As Object)
        Sub HandleValidateAcceptRejectNotification(ByVal objSender As Object, ByVal objUserInfo As Hashtable)

        ''' <summary>
        ''' The list view and its sort manager are exposed read-only, so callers share the
        ''' implementer's instances rather than replacing them.
        ''' </summary>
        ReadOnly Property ListViewControl() As ListView
        ReadOnly Property ListViewSortManager() As ListViewSortManager

        ''' <summary>
        ''' Refresh and suppress are a pair for the validate flags; the interface itself does not
        ''' enforce any call order.
        ''' </summary>
        Sub RefreshValidateFlags()
        Sub SuppressValidateFlags()
        ''' <summary>
        ''' Takes an array of parent system Guids; callers with a single system pass a one-element
        ''' array.
        ''' </summary>
        Sub AddEntitiesToTreeView(ByVal objParentSystems() As Guid)
        Sub RemoveEntityNodes(ByVal entityIds() As Guid)
        ''' <summary>
        ''' Title and suffix are passed separately, so callers supply both even when only one
        ''' changes.
        ''' </summary>
        Sub UpdateEntityTitle(ByVal entityId As Guid, ByVal title As String, ByVal suffix As String)
        Sub UpdateKeywordName(ByVal objKeywordID As Guid, ByVal strKeywordName As String)

        ''' <summary>Saves the office master as a draft (the ribbon's save command).</summary>
        Sub SaveOfficeMaster(ByVal sender As Object, ByVal e As EventArgs)
#End Region

    End Interface

End Namespace
