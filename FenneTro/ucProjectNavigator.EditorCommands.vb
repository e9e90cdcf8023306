' Lets the project navigator stand in wherever an editor toolbar is expected, while exposing only
' the few commands it actually drives. Most of the formatting, clipboard, symbol, schedule,
' validate and office-masters command properties return Nothing. The delete clause, keyword,
' system and group commands instead hand back the navigator's own ribbon command fields.
' ListViewSortManager returns whatever is stored in ListViewSorter, which CreateSortManager fills
' from the saved display settings (sort column and order) and from the column types given by
' GetSortTypes.
Imports FenneTro.QUAVOVEXInfo
Imports JalriVik.MultiplayerManager.QUAVOVEXSharing.Types
Imports DevComponents.DotNetBar
Imports FenneTro.My.Resources
Imports DorvaBex
Imports JalriVik.Insights
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Search
Imports DorvaBex.Users
Imports ElteNex.UI.MultiplayerViews
Imports FenneTroClasses
Imports QuadaTix

Partial Public Class ucProjectNavigator
    Implements ElteNex.UI.IEditorToolbar

#Region "NavigatorView implementation"

#Region "Editor commands"

    ''' <summary>
    ''' Like the other text-formatting properties that follow, this getter yields Nothing, so a
    ''' consumer of the toolbar interface gets a null command for italic and has to check for
    ''' Nothing before binding it to a button or calling Execute; otherwise it would raise a
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property ItalicCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.ItalicCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property UnderlineCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.UnderlineCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property StrikethroughCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.StrikethroughCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property SubscriptCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.SubscriptCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property SuperscriptCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.SuperscriptCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The clipboard commands (cut, copy, paste) follow the same pattern as the formatting ones:
    ''' each returns Nothing, so clipboard actions cannot be driven through this interface while the
    ''' navigator is the active toolbar.
    ''' </summary>
    Public ReadOnly Property CutCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.CutCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property CopyCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.CopyCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property PasteCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.PasteCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The member name InsetHyperlinkCommand is spelled as the interface declares it; renaming it
    ''' here alone would break the Implements clause.
    ''' </summary>
    Public ReadOnly Property InsetHyperlinkCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsetHyperlinkCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' From here down to InsertSymbolNotCommand, every symbol-insertion property (Greek letters,
    ''' fractions, accented letters, math and legal marks) returns Nothing, so none of the symbol
    ''' buttons receives a command from the navigator.
    ''' </summary>
    Public ReadOnly Property InsertSymbolCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalAlphaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalAlphaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalBetaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalBetaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalChiCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalChiCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalDeltaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalDeltaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalLambdaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalLambdaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalSigmaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalSigmaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalOmegaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalOmegaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCapitalPsiCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCapitalPsiCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallAlphaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallAlphaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallBetaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallBetaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallChiCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallChiCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallDeltaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallDeltaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallLambdaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallLambdaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolMuCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolMuCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPiCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPiCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallSigmaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallSigmaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallOmegaCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallOmegaCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSmallPsiCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSmallPsiCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDegreeCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolDegreeCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPlusOrMinusCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPlusOrMinusCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolDivideCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolDivideCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolRegisteredCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolRegisteredCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolRaisedDotCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolRaisedDotCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCopyrightCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCopyrightCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolTrademarkCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolTrademarkCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolPowerOfOneCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolPowerOfOneCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolSquaredCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolSquaredCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolCubedCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolCubedCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolQuarterCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolQuarterCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolHalfCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolHalfCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolThreeQuartersCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolThreeQuartersCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedCapitalECommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGraveAccentedCapitalECommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGraveAccentedSmallECommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGraveAccentedSmallECommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The spelling InsertSymbolAccuteAccentedSmallECommand matches the interface member it
    ''' implements, so it must stay the same on both sides.
    ''' </summary>
    Public ReadOnly Property InsertSymbolAccuteAccentedSmallECommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolAccuteAccentedSmallECommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolEmDashCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolEmDashCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolGreaterThanOrEqualToCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolGreaterThanOrEqualToCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolLessThanOrEqualToCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolLessThanOrEqualToCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property InsertSymbolNotCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.InsertSymbolNotCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The guidance-note, column and keyword toggles, clause-number and spell-check commands also
    ''' return Nothing, so those editor features have no command object when the navigator is the
    ''' toolbar.
    ''' </summary>
    Public ReadOnly Property AddGuidanceNoteCommand As DevComponents.DotNetBar.Command Implements ElteNex.UI.IEditorToolbar.AddGuidanceNoteCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ToggleInfoColumnCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleInfoColumnCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ToggleHiddenKeywordsCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleHiddenKeywordsCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ToggleClauseNumbersCommand As Command Implements ElteNex.UI.IEditorToolbar.ToggleClauseNumbersCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property SpellCheckCommand As Command Implements ElteNex.UI.IEditorToolbar.SpellCheckCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The getter always returns False, and the Friend setter has an empty body, so any assignment
    ''' made from inside the assembly is accepted but discarded. Reading the property straight after
    ''' setting it to True still gives False.
    ''' </summary>
    Public Property EditableField As Boolean Implements ElteNex.UI.IEditorToolbar.EditableField
        Get
            Return False
        End Get
        Friend Set(value As Boolean)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Returns the RibbonDeleteClauseCommand field itself, so enabling, disabling or executing the
    ''' command through the interface acts on the same object the navigator's ribbon uses. If that
    ''' field has not been assigned, this returns Nothing.
    ''' </summary>
    Public ReadOnly Property DeleteClauseCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteClauseCommand
        Get
            Return RibbonDeleteClauseCommand
        End Get
    End Property

    ''' <summary>
    ''' Forwards to RibbonDeleteKeywordCommand in the same way as the clause command, so interface
    ''' callers and the ribbon share one keyword-deletion command instance.
    ''' </summary>
    Public ReadOnly Property DeleteKeywordCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteKeywordCommand
        Get
            Return RibbonDeleteKeywordCommand
        End Get
    End Property

    ''' <summary>
    ''' Unlike the delete-keyword command just above it, deleting a keyword's value has no ribbon
    ''' counterpart here and returns Nothing.
    ''' </summary>
    Public ReadOnly Property DeleteKeywordValueCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteKeywordValueCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property


    ''' <summary>
    ''' Forwards to RibbonDeleteSystemCommand, which makes the navigator's ribbon command for
    ''' deleting a system reachable through the toolbar interface.
    ''' </summary>
    Public ReadOnly Property DeleteSystemCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteSystemCommand
        Get
            Return RibbonDeleteSystemCommand
        End Get
    End Property


    ''' <summary>
    ''' Forwards to RibbonDeleteGroupCommand. Together with the clause, keyword and system
    ''' properties above, these are the four commands in this region that return a field instead of
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property DeleteGroupCommand As Command Implements ElteNex.UI.IEditorToolbar.DeleteGroupCommand
        Get
            Return RibbonDeleteGroupCommand
        End Get
    End Property

    ''' <summary>
    ''' Creating a keyword returns Nothing here; the existing marker sits on the declaration line
    ''' rather than inside the getter as it does elsewhere.
    ''' </summary>
    Public ReadOnly Property NewKeywordCommand As Command Implements ElteNex.UI.IEditorToolbar.NewKeywordCommand 'Fake
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Setting a clause suffix likewise returns Nothing.
    ''' </summary>
    Public ReadOnly Property SetClauseSuffixCommand As Command Implements ElteNex.UI.IEditorToolbar.SetClauseSuffixCommand 'Fake
        Get
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Parking the selected item returns Nothing, so the park action cannot be invoked through this
    ''' toolbar.
    ''' </summary>
    Public ReadOnly Property ParkSelectedItemCommand As Command Implements ElteNex.UI.IEditorToolbar.ParkSelectedItemCommand

        Get
            Return Nothing 'Fake
        End Get
    End Property


    ''' <summary>
    ''' The three schedule commands (transpose axes, unschedule, schedule clause) all return
    ''' Nothing. Their names lack the Command suffix only because that is how the interface declares
    ''' them.
    ''' </summary>
    Public ReadOnly Property ScheduleTransposeAxes As Command Implements ElteNex.UI.IEditorToolbar.ScheduleTransposeAxes
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ScheduleUnschedule As Command Implements ElteNex.UI.IEditorToolbar.ScheduleUnschedule
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ScheduleScheduleClause As Command Implements ElteNex.UI.IEditorToolbar.ScheduleScheduleClause
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' Every validate-ribbon command from here through ValidateRejectRibbonCommand (accept, reject,
    ''' next, previous and the accept-all variants) returns Nothing, so validation stepping is not
    ''' driven from the navigator.
    ''' </summary>
    Public ReadOnly Property ValidateAcceptAndMoveNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAndMoveNextRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptChangeRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptChangeRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllChangesRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAllChangesRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateAcceptAllRefDocChangesRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateAcceptAllRefDocChangesRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateNextRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidatePreviousRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidatePreviousRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateRejectAndMoveNextRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectAndMoveNextRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateRejectChangeRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectChangeRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    Public ReadOnly Property ValidateRejectRibbonCommand As Command Implements ElteNex.UI.IEditorToolbar.ValidateRejectRibbonCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The office-masters save-draft command returns Nothing.
    ''' </summary>
    Public ReadOnly Property OfficeMastersSaveDraftCommand As Command Implements ElteNex.UI.IEditorToolbar.OfficeMastersSaveDraftCommand

        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' The office-masters publish command returns Nothing.
    ''' </summary>
    Public ReadOnly Property OfficeMastersPublishCommand As Command Implements ElteNex.UI.IEditorToolbar.OfficeMastersPublishCommand
        Get
            Return Nothing 'Fake
        End Get
    End Property

    ''' <summary>
    ''' Returns the ListViewSorter field rather than building a new manager on each read. Until
    ''' CreateSortManager (or any other code) stores a manager in that field, callers receive the
    ''' field's current value, which may be Nothing.
    ''' </summary>
    Public ReadOnly Property ListViewSortManager As ElteNex.UI.ListViewSortManager Implements ElteNex.UI.IEditorToolbar.ListViewSortManager
        Get
            Return Me.ListViewSorter
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Initializes the ListViewSortManager to manage
    ''' the sorting for the given list.
    ''' </summary>
    ''' <param name="list">The list to manage</param>
    ''' <param name="sortEnabled">The intial value of ListViewSortManager.SortEnabled</param>
    ''' <remarks></remarks>
    Private Sub CreateSortManager(ByVal list As ListView, ByVal sortEnabled As Boolean)
        ' The starting sort column comes from the persisted display settings, so the navigator's
        ' list reopens sorted on the column the user last chose.
        Dim columnIndex As Integer = ElteNex.Settings.DisplaySettings.ProjectNavigatorListViewSortColumn
        ' The persisted order is converted to the WinForms SortOrder enum, whose members are None
        ' (0), Ascending (1) and Descending (2). For example, a stored 2 becomes Descending.
        Dim sortOrder As System.Windows.Forms.SortOrder = CType(ElteNex.Settings.DisplaySettings.ProjectNavigatorListViewSortOrder, System.Windows.Forms.SortOrder)
        ' The column types are passed to the sort manager alongside the list, so the types array
        ' is expected to line up with the list's columns.
        Dim columnTypes As Type() = GetSortTypes()
        ' Any manager already held in ListViewSorter is replaced. SortEnabled is set by the object
        ' initializer only after the constructor has finished, so whatever the constructor does
        ' with the column and order runs before the caller's sortEnabled value takes effect.
        Me.ListViewSorter = New ElteNex.UI.ListViewSortManager(list, columnTypes, columnIndex, sortOrder) _
        With {.SortEnabled = sortEnabled}
    End Sub
End Class
