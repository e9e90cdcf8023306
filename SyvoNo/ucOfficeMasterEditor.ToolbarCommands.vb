' Handles requests from the shared super panel manager and builds the editor's ribbon commands.
' One request stores new link XML on a keyword, one opens a linked document, one lets the user
' pick a document's location, and one splits a product uid; the rest re-raise their event to the
' host. InitialiseToolbarCommands creates each Command, attaches its Executed handler and sets its
' starting Enabled and Checked state. CleanupToolbarCommands must later undo that, removing the
' same handlers, disposing each command and clearing its field. The formatting handlers flip a
' command's Checked state into a property setter, which changes the selected text through m_objUI
' only while m_EditorInit is True.
#If Not PocketPC Then
Imports System.Xml
Imports ElteNex
Imports ElteNex.UI
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports System.IO

#End If

#If Not PocketPC Then
Partial Public Class ucOfficeMasterEditor
    Implements IEditorToolbar

#Region "Class level storage"
    Private m_objSpec As DorvaBex.Specification
    ''' <summary>
    ''' Used to define if the form is busy initialising
    ''' </summary>
    ''' <remarks> Used during initialisation, the focus calls if called during this time can cause looping events</remarks>
    Private m_bCalculateInProgress As Boolean

#End Region

#Region "SuperPanelManager links"

    ''' <summary>
    ''' The manager raises RemoveLink to every editor wired to it, so only the editor that owns it
    ''' writes anything. The new XML is stored as the keyword's text value and persisted through its
    ''' specification's save manager. The UI is then refreshed with the same XML, the keyword id and
    ''' the keyword's update text.
    ''' </summary>
    Private Sub m_objSuperPanelManager_RemoveLink(objSender As QuataLix.QUAVOVEXSuperPanelManager, objKeyword As DorvaBex.Keyword, objNewQUAVOVEXPageXML As XElement) Handles m_objSuperPanelManager.RemoveLink
        'Do we have the correct sending object
        If objSender.Owner Is Me Then
            ' The wait cursor covers the update and the save; both cursor settings are put back at
            ' the end of this block.
            Cursor.Current = Cursors.WaitCursor
            Me.UseWaitCursor = True

            ' A Nothing page is replaced by an empty Txt element, so ToString gives the text of an
            ' empty element rather than throwing, and the keyword and UI get an empty page.
            If objNewQUAVOVEXPageXML Is Nothing Then
                objNewQUAVOVEXPageXML = New XElement(XName.Get("Txt"))
            End If
            ' The keyword is given its value and updated before the structure save is asked for.
            objKeyword.KeywordValue = objNewQUAVOVEXPageXML.ToString()
            objKeyword.Update()
            objKeyword.ParentSpec.SaveListManager.SaveStructure() 'save the data
            'update the quavovex page and textbox (never show empty text name) 
            m_objUI.UpdatedKeyword(objNewQUAVOVEXPageXML, objKeyword.KeywordID.ToString, objKeyword.UpdateInfoText, False)


            ' Restores the cursor that was set to wait at the start of this block.
            Cursor.Current = Cursors.Default
            Me.UseWaitCursor = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up the stored file path for the document uid. If no usable local file is found, the
    ''' user is asked to choose one; otherwise the shell opens the file with its associated program.
    ''' </summary>
    Private Sub m_objSuperPanelManager_OpenDocument(sender As QuataLix.QUAVOVEXSuperPanelManager, strUid As String) Handles m_objSuperPanelManager.OpenDocument
        Dim strLocation As String = String.Empty

        strLocation = m_objOM.GetFileLocationForDocument(strUid)

        ' OrElse skips File.Exists when the location is empty or Nothing. For example, a stored
        ' path that exists on another machine but not this one fails the check, so the user is
        ' asked to find the file.
        If String.IsNullOrEmpty(strLocation) OrElse File.Exists(strLocation) = False Then
            'might not be able to find it as my local version has a different location to remote version
            'ask user for version on my computer
            DoSelectDocument(strUid)

        Else
            'might exist, try and open it
            'open file
            System.Diagnostics.Process.Start(strLocation)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user point a document or drawing at a local file. On OK the chosen path becomes the
    ''' item's Location, the item is updated and saved, and m_objOM is told through
    ''' ProjectDetailsItemUpdated so open editors can show the new path. strUID must be a valid Guid
    ''' string, or the Guid constructor throws; on Cancel nothing is changed.
    ''' </summary>
    Private Sub DoSelectDocument(strUID As String)
        Dim od As New OpenFileDialog
        Dim objSpec As DorvaBex.Specification = m_objOM.GetSpecification
        ' With CheckFileExists set, the dialog only returns OK for a file that exists, so the
        ' stored location points at a real file when it is chosen.
        od.CheckFileExists = True 'do not allow user to make up a file name

        ' The dialog is shown through ShowDialogAndBlock, passing the specification's
        ' SaveReminderManager.
        Dim objDialogResult As DialogResult = od.ShowDialogAndBlock(objSpec.SaveReminderManager)

        ' Any result other than OK leaves the item, the hashtable and m_objOM untouched; only the
        ' dialog is disposed below.
        If objDialogResult = Windows.Forms.DialogResult.OK Then
            Dim ht As New Hashtable
            Dim strDocument As String = String.Empty
            strDocument = od.FileName
            ' For a uid of 11111111-2222-3333-4444-555555555555 the key becomes
            ' DrawAndDoc|11111111-2222-3333-4444-555555555555|loc, and it is sent under the GUID
            ' entry.
            Dim strGUID As String = String.Format("DrawAndDoc|{0}|loc", strUID) 'this is the update location for the document and drawing items
            ht.Add("GUID", strGUID)

            'update the document or drawing
            Dim guiUID As Guid = New Guid(strUID)
            ' The returned item is used with no Nothing check, so the uid must identify a drawing
            ' or document held in the specification.
            Dim objDrawingAndDocument As DorvaBex.DrawingAndDocument = objSpec.GetDrawingsAndDocument(guiUID)
            objDrawingAndDocument.Location = strDocument
            objDrawingAndDocument.Update()
            objDrawingAndDocument.ParentSpec.SaveListManager.SaveStructure() 'save the data
            ' The innerText entry carries the new path, paired with the GUID entry added above,
            ' for the KeywordValue update.
            ht.Add("innerText", strDocument)
            'send to the editor object
            m_objOM.ProjectDetailsItemUpdated("KeywordValue", ht)
        End If
        ' Reached on both the OK and the Cancel path, so the dialog is always disposed once it has
        ' been shown.
        od.Dispose()

    End Sub


    ''' <summary>
    ''' Handles the manager's ShowProjectDetailsWindow event and re-raises it with this editor as
    ''' sender, so the host knows which editor asked. The editor type is passed through unchanged.
    ''' </summary>
    Private Sub m_objSuperPanelManager_ShowAllDocuments(sender As QuataLix.QUAVOVEXSuperPanelManager, objEditorType As ElteNex.Enums.modEnum.ProjectDetailEditorTypes) Handles m_objSuperPanelManager.ShowProjectDetailsWindow
        RaiseEvent ShowProjectDetailsWindow(Me, objEditorType)
    End Sub

    ''' <summary>
    ''' The superpanel manager object request to show the document and drawing report
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub m_objSuperPanelManager_ShowDocumentReport(sender As QuataLix.QUAVOVEXSuperPanelManager) Handles m_objSuperPanelManager.ShowDocumentReport
        ' No event data is attached; the host gets only this editor as sender.
        RaiseEvent ShowDocumentsAndDrawingsReport(Me, Nothing)
    End Sub

    Private Sub m_objSuperPanelManager_EditManufacturer(sender As QuataLix.QUAVOVEXSuperPanelManager, objKeyword As DorvaBex.Keyword, objManufacturer As DorvaBex.Manufacturer) Handles m_objSuperPanelManager.EditManufacturer
        ' Unlike the other forwarded events, the manager, not this editor, is passed on as sender,
        ' along with the keyword and manufacturer as received.
        RaiseEvent EditManufacturer(sender, objKeyword, objManufacturer)
    End Sub

    ''' <summary>
    ''' The uid is read as pipe-separated parts and must have at least three, or reading strSplit(2)
    ''' throws an IndexOutOfRangeException.
    ''' </summary>
    Private Sub m_objSuperPanelManager_ShowQUAVOVEXPlusProduct(sender As QuataLix.QUAVOVEXSuperPanelManager, strUid As String) Handles m_objSuperPanelManager.ShowQUAVOVEXPlusProduct
        ' For a uid of A|B|C, strSplit(0) is A and strSplit(2) is C; the middle part B is not
        ' used. The full uid is also passed as the first argument.
        Dim strSplit() As String = strUid.Split("|"c)
        RaiseEvent ShowQUAVOVEXPlus(strUid, String.Empty, strSplit(0), strSplit(2), DorvaBex.Entity.enumEntityType.Product, True, True)
    End Sub
#End Region

#Region "Toolbar commands - IEditorToolbar"





    Private m_objExportSelectedCommand As Command
    Private m_objExportAllCommand As Command
    Private m_objImportCommand As Command



    Private m_objSmartLinksToggleCommand As Command

    Private m_objHTMLLinksToggleCommand As Command
    Private m_objMSWORDLinksToggleCommand As Command
    Private m_objACADLinksToggleCommand As Command
    Private m_objDWGLinksToggleCommand As Command





    ''' <summary>
    ''' Creates the ribbon commands and ties each one, except the insert-symbol command, to the
    ''' method that runs when it is executed. The starting state is set here: formatting, clipboard
    ''' and hyperlink commands start disabled. Symbol inserts, the three view toggles and spell
    ''' check start enabled. Validation and draft or publish commands start disabled. Every command
    ''' created here is disposed in CleanupToolbarCommands, so any command added here needs a
    ''' matching block there.
    ''' </summary>
    Private Sub InitialiseToolbarCommands()
        'Register the events for the commands
        m_objBoldCommand = New Command
        AddHandler m_objBoldCommand.Executed, AddressOf SetBold
        ' Formatting commands start disabled.
        m_objBoldCommand.Enabled = False

        m_objItalicCommand = New Command
        AddHandler m_objItalicCommand.Executed, AddressOf SetItalic
        m_objItalicCommand.Enabled = False

        m_objUnderlineCommand = New Command
        AddHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Enabled = False

        m_objStrikethroughCommand = New Command
        AddHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Enabled = False

        m_objSubscriptCommand = New Command
        AddHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Enabled = False

        m_objSuperscriptCommand = New Command
        AddHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Enabled = False

        m_objCutCommand = New Command
        AddHandler m_objCutCommand.Executed, AddressOf DoCut
        m_objCutCommand.Enabled = False

        m_objCopyCommand = New Command
        AddHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Enabled = False

        m_objPasteCommand = New Command
        AddHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Enabled = False

        m_objInsertHyperlinkCommand = New Command
        AddHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        m_objInsertHyperlinkCommand.Enabled = False

#Region "Symbol commands"
        ' This command gets no Executed handler, so executing it runs nothing here. Cleanup
        ' disposes it without a RemoveHandler for the same reason.
        m_objInsertSymbolCommand = New Command
        m_objInsertSymbolCommand.Enabled = False

        ' Each symbol command starts enabled and has its own handler, unlike the formatting
        ' commands above.
        m_objInsertSymbolCapitalAlphaCommand = New Command
        AddHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        m_objInsertSymbolCapitalAlphaCommand.Enabled = True

        m_objInsertSymbolCapitalBetaCommand = New Command
        AddHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Enabled = True

        m_objInsertSymbolCapitalChiCommand = New Command
        AddHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Enabled = True

        m_objInsertSymbolCapitalDeltaCommand = New Command
        AddHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Enabled = True

        m_objInsertSymbolCapitalLambdaCommand = New Command
        AddHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Enabled = True

        m_objInsertSymbolCapitalSigmaCommand = New Command
        AddHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Enabled = True

        m_objInsertSymbolCapitalOmegaCommand = New Command
        AddHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Enabled = True

        m_objInsertSymbolCapitalPsiCommand = New Command
        AddHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Enabled = True

        m_objInsertSymbolSmallAlphaCommand = New Command
        AddHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Enabled = True

        m_objInsertSymbolSmallBetaCommand = New Command
        AddHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Enabled = True

        m_objInsertSymbolSmallChiCommand = New Command
        AddHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Enabled = True

        m_objInsertSymbolSmallDeltaCommand = New Command
        AddHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Enabled = True

        m_objInsertSymbolSmallLambdaCommand = New Command
        AddHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Enabled = True

        m_objInsertSymbolMuCommand = New Command
        AddHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        m_objInsertSymbolMuCommand.Enabled = True

        m_objInsertSymbolPiCommand = New Command
        AddHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Enabled = True

        m_objInsertSymbolSmallSigmaCommand = New Command
        AddHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Enabled = True

        m_objInsertSymbolSmallOmegaCommand = New Command
        AddHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Enabled = True

        m_objInsertSymbolSmallPsiCommand = New Command
        AddHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Enabled = True

        m_objInsertSymbolDegreeCommand = New Command
        AddHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Enabled = True

        m_objInsertSymbolPlusOrMinusCommand = New Command
        AddHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Enabled = True

        m_objInsertSymbolRaisedDotCommand = New Command
        AddHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Enabled = True

        m_objInsertSymbolDivideCommand = New Command
        AddHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Enabled = True

        m_objInsertSymbolRegisteredCommand = New Command
        AddHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Enabled = True

        m_objInsertSymbolCopyrightCommand = New Command
        AddHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Enabled = True

        m_objInsertSymbolTrademarkCommand = New Command
        AddHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Enabled = True

        m_objInsertSymbolPowerOfOneCommand = New Command
        AddHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Enabled = True

        m_objInsertSymbolSquaredCommand = New Command
        AddHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Enabled = True

        m_objInsertSymbolCubedCommand = New Command
        AddHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Enabled = True

        m_objInsertSymbolQuarterCommand = New Command
        AddHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Enabled = True

        m_objInsertSymbolHalfCommand = New Command
        AddHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Enabled = True

        m_objInsertSymbolThreeQuartersCommand = New Command
        AddHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Enabled = True

        m_objInsertSymbolGraveAccentedCapitalECommand = New Command
        AddHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Enabled = True

        m_objInsertSymbolGraveAccentedSmallECommand = New Command
        AddHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Enabled = True

        m_objInsertSymbolAccuteAccentedSmallECommand = New Command
        AddHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        m_objInsertSymbolAccuteAccentedSmallECommand.Enabled = True

        m_objInsertSymbolEmDashCommand = New Command
        AddHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Enabled = True

        m_objInsertSymbolGreaterThanOrEqualToCommand = New Command
        AddHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Enabled = True

        m_objInsertSymbolLessThanOrEqualToCommand = New Command
        AddHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Enabled = True

        m_objInsertSymbolNotCommand = New Command
        AddHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        m_objInsertSymbolNotCommand.Enabled = True
#End Region


        ' The three view toggles start enabled, and their Checked state is copied from the stored
        ' display settings.
        m_objToggleInfoColumnCommand = New Command
        AddHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        m_objToggleInfoColumnCommand.Enabled = True
        ' For example, a stored DisplayProperties of False starts the toggle unchecked.
        If ElteNex.Settings.DisplaySettings.DisplayProperties Then
            'The checked value is taken from the settings.vb file value
            m_objToggleInfoColumnCommand.Checked = True
        Else
            m_objToggleInfoColumnCommand.Checked = False
        End If


        m_objToggleHiddenKeywordsCommand = New Command
        AddHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Enabled = True
        ' Checked follows DisplayParked in the same way as the info column follows
        ' DisplayProperties.
        If ElteNex.Settings.DisplaySettings.DisplayParked Then
            'The checked value is taken from the settings.vb file value
            m_objToggleHiddenKeywordsCommand.Checked = True
        Else
            m_objToggleHiddenKeywordsCommand.Checked = False
        End If

        m_objToggleClauseNumbersCommand = New Command
        AddHandler m_objToggleClauseNumbersCommand.Executed, AddressOf ToggleClauseNumbers
        m_objToggleClauseNumbersCommand.Enabled = True
        ' Checked follows DisplayClauseNumbers.
        If ElteNex.Settings.DisplaySettings.DisplayClauseNumbers Then
            'The checked value is taken from the settings.vb file value
            m_objToggleClauseNumbersCommand.Checked = True
        Else
            m_objToggleClauseNumbersCommand.Checked = False
        End If

        ' Spell check is enabled from the start, unlike the validation commands below.
        m_objSpellCheckCommand = New Command
        AddHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        m_objSpellCheckCommand.Enabled = True

        ' This command and the accept-and-move-next command below share the handler
        ' ValidateAcceptAndMoveNext, so both do the same thing when executed.
        m_objValidateAcceptRibbonCommand = New Command
        AddHandler m_objValidateAcceptRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptRibbonCommand.Enabled = False

        ' Accept-change has its own handler, ValidateAcceptChange.
        m_objValidateAcceptChangeRibbonCommand = New Command
        AddHandler m_objValidateAcceptChangeRibbonCommand.Executed, AddressOf ValidateAcceptChange
        m_objValidateAcceptChangeRibbonCommand.Enabled = False

        m_objValidateAcceptAndMoveNextRibbonCommand = New Command
        AddHandler m_objValidateAcceptAndMoveNextRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptAndMoveNextRibbonCommand.Enabled = False

        ' As with accept, reject and reject-and-move-next share ValidateRejectAndMoveNext; the
        ' reject-change command has its own handler.
        m_objValidateRejectRibbonCommand = New Command
        AddHandler m_objValidateRejectRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext

        m_objValidateRejectRibbonCommand.Enabled = False

        m_objValidateRejectChangeRibbonCommand = New Command
        AddHandler m_objValidateRejectChangeRibbonCommand.Executed, AddressOf ValidateRejectChange

        m_objValidateRejectChangeRibbonCommand.Enabled = False

        m_objValidateRejectAndMoveNextRibbonCommand = New Command
        AddHandler m_objValidateRejectAndMoveNextRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext

        m_objValidateRejectAndMoveNextRibbonCommand.Enabled = False

        ' The previous and next commands step through validation with their own handlers and start
        ' disabled.
        m_objValidatePreviousRibbonCommand = New Command
        AddHandler m_objValidatePreviousRibbonCommand.Executed, AddressOf ValidateMovePrevious

        m_objValidatePreviousRibbonCommand.Enabled = False

        m_objValidateNextRibbonCommand = New Command
        AddHandler m_objValidateNextRibbonCommand.Executed, AddressOf ValidateMoveNext

        m_objValidateNextRibbonCommand.Enabled = False


        ' Saving a draft and publishing both start disabled.
        m_objSaveDraftOMRibbonCommand = New Command
        AddHandler m_objSaveDraftOMRibbonCommand.Executed, AddressOf SaveDraftOfficeMaster
        m_objSaveDraftOMRibbonCommand.Enabled = False

        m_objPublishOMRibbonCommand = New Command
        AddHandler m_objPublishOMRibbonCommand.Executed, AddressOf PublishOfficeMaster
        m_objPublishOMRibbonCommand.Enabled = False

    End Sub

    ''' <summary>
    ''' Reverses InitialiseToolbarCommands block by block: detaches each handler, disposes the
    ''' command and clears its field. RemoveHandler only detaches a handler if it names the same
    ''' method that AddHandler used, so each pair here must match its pair there. The fields are set
    ''' to Nothing, so calling this twice, or before initialising, throws a NullReferenceException
    ''' on the first RemoveHandler.
    ''' </summary>
    Private Sub CleanupToolbarCommands()
        RemoveHandler m_objBoldCommand.Executed, AddressOf SetBold
        m_objBoldCommand.Dispose()
        m_objBoldCommand = Nothing

        RemoveHandler m_objItalicCommand.Executed, AddressOf SetItalic
        m_objItalicCommand.Dispose()
        m_objItalicCommand = Nothing

        RemoveHandler m_objUnderlineCommand.Executed, AddressOf SetUnderline
        m_objUnderlineCommand.Dispose()
        m_objUnderlineCommand = Nothing

        RemoveHandler m_objStrikethroughCommand.Executed, AddressOf SetStrikethrough
        m_objStrikethroughCommand.Dispose()
        m_objStrikethroughCommand = Nothing

        RemoveHandler m_objSubscriptCommand.Executed, AddressOf SetSubscript
        m_objSubscriptCommand.Dispose()
        m_objSubscriptCommand = Nothing

        RemoveHandler m_objSuperscriptCommand.Executed, AddressOf SetSuperscript
        m_objSuperscriptCommand.Dispose()
        m_objSuperscriptCommand = Nothing

        RemoveHandler m_objCutCommand.Executed, AddressOf DoCut
        m_objCutCommand.Dispose()
        m_objCutCommand = Nothing

        RemoveHandler m_objCopyCommand.Executed, AddressOf DoCopy
        m_objCopyCommand.Dispose()
        m_objCopyCommand = Nothing

        RemoveHandler m_objPasteCommand.Executed, AddressOf DoPaste
        m_objPasteCommand.Dispose()
        m_objPasteCommand = Nothing

        RemoveHandler m_objInsertHyperlinkCommand.Executed, AddressOf InsertHyperlink
        m_objInsertHyperlinkCommand.Dispose()
        m_objInsertHyperlinkCommand = Nothing

        ' No RemoveHandler here, matching the insert-symbol command that was created without a
        ' handler.
        m_objInsertSymbolCommand.Dispose()
        m_objInsertSymbolCommand = Nothing

        ' The symbol commands are removed in the same order they were created, each with its own
        ' handler.
        RemoveHandler m_objInsertSymbolCapitalAlphaCommand.Executed, AddressOf InsertSymbolCapitalAlpha
        m_objInsertSymbolCapitalAlphaCommand.Dispose()
        m_objInsertSymbolCapitalAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalBetaCommand.Executed, AddressOf InsertSymbolCapitalBeta
        m_objInsertSymbolCapitalBetaCommand.Dispose()
        m_objInsertSymbolCapitalBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalChiCommand.Executed, AddressOf InsertSymbolCapitalChi
        m_objInsertSymbolCapitalChiCommand.Dispose()
        m_objInsertSymbolCapitalChiCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalDeltaCommand.Executed, AddressOf InsertSymbolCapitalDelta
        m_objInsertSymbolCapitalDeltaCommand.Dispose()
        m_objInsertSymbolCapitalDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalLambdaCommand.Executed, AddressOf InsertSymbolCapitalLambda
        m_objInsertSymbolCapitalLambdaCommand.Dispose()
        m_objInsertSymbolCapitalLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalSigmaCommand.Executed, AddressOf InsertSymbolCapitalSigma
        m_objInsertSymbolCapitalSigmaCommand.Dispose()
        m_objInsertSymbolCapitalSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalOmegaCommand.Executed, AddressOf InsertSymbolCapitalOmega
        m_objInsertSymbolCapitalOmegaCommand.Dispose()
        m_objInsertSymbolCapitalOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolCapitalPsiCommand.Executed, AddressOf InsertSymbolCapitalPsi
        m_objInsertSymbolCapitalPsiCommand.Dispose()
        m_objInsertSymbolCapitalPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallAlphaCommand.Executed, AddressOf InsertSymbolSmallAlpha
        m_objInsertSymbolSmallAlphaCommand.Dispose()
        m_objInsertSymbolSmallAlphaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallBetaCommand.Executed, AddressOf InsertSymbolSmallBeta
        m_objInsertSymbolSmallBetaCommand.Dispose()
        m_objInsertSymbolSmallBetaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallChiCommand.Executed, AddressOf InsertSymbolSmallChi
        m_objInsertSymbolSmallChiCommand.Dispose()
        m_objInsertSymbolSmallChiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallDeltaCommand.Executed, AddressOf InsertSymbolSmallDelta
        m_objInsertSymbolSmallDeltaCommand.Dispose()
        m_objInsertSymbolSmallDeltaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallLambdaCommand.Executed, AddressOf InsertSymbolSmallLambda
        m_objInsertSymbolSmallLambdaCommand.Dispose()
        m_objInsertSymbolSmallLambdaCommand = Nothing

        RemoveHandler m_objInsertSymbolMuCommand.Executed, AddressOf InsertSymbolMu
        m_objInsertSymbolMuCommand.Dispose()
        m_objInsertSymbolMuCommand = Nothing

        RemoveHandler m_objInsertSymbolPiCommand.Executed, AddressOf InsertSymbolPi
        m_objInsertSymbolPiCommand.Dispose()
        m_objInsertSymbolPiCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallSigmaCommand.Executed, AddressOf InsertSymbolSmallSigma
        m_objInsertSymbolSmallSigmaCommand.Dispose()
        m_objInsertSymbolSmallSigmaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallOmegaCommand.Executed, AddressOf InsertSymbolSmallOmega
        m_objInsertSymbolSmallOmegaCommand.Dispose()
        m_objInsertSymbolSmallOmegaCommand = Nothing

        RemoveHandler m_objInsertSymbolSmallPsiCommand.Executed, AddressOf InsertSymbolSmallPsi
        m_objInsertSymbolSmallPsiCommand.Dispose()
        m_objInsertSymbolSmallPsiCommand = Nothing

        RemoveHandler m_objInsertSymbolDegreeCommand.Executed, AddressOf InsertSymbolDegree
        m_objInsertSymbolDegreeCommand.Dispose()
        m_objInsertSymbolDegreeCommand = Nothing

        RemoveHandler m_objInsertSymbolPlusOrMinusCommand.Executed, AddressOf InsertSymbolPlusOrMinus
        m_objInsertSymbolPlusOrMinusCommand.Dispose()
        m_objInsertSymbolPlusOrMinusCommand = Nothing

        RemoveHandler m_objInsertSymbolRaisedDotCommand.Executed, AddressOf InsertSymbolRaisedDot
        m_objInsertSymbolRaisedDotCommand.Dispose()
        m_objInsertSymbolRaisedDotCommand = Nothing

        RemoveHandler m_objInsertSymbolDivideCommand.Executed, AddressOf InsertSymbolDivide
        m_objInsertSymbolDivideCommand.Dispose()
        m_objInsertSymbolDivideCommand = Nothing

        RemoveHandler m_objInsertSymbolRegisteredCommand.Executed, AddressOf InsertSymbolRegistered
        m_objInsertSymbolRegisteredCommand.Dispose()
        m_objInsertSymbolRegisteredCommand = Nothing

        RemoveHandler m_objInsertSymbolCopyrightCommand.Executed, AddressOf InsertSymbolCopyright
        m_objInsertSymbolCopyrightCommand.Dispose()
        m_objInsertSymbolCopyrightCommand = Nothing

        RemoveHandler m_objInsertSymbolTrademarkCommand.Executed, AddressOf InsertSymbolTrademark
        m_objInsertSymbolTrademarkCommand.Dispose()
        m_objInsertSymbolTrademarkCommand = Nothing

        RemoveHandler m_objInsertSymbolPowerOfOneCommand.Executed, AddressOf InsertSymbolPowerOfOne
        m_objInsertSymbolPowerOfOneCommand.Dispose()
        m_objInsertSymbolPowerOfOneCommand = Nothing

        RemoveHandler m_objInsertSymbolSquaredCommand.Executed, AddressOf InsertSymbolSquared
        m_objInsertSymbolSquaredCommand.Dispose()
        m_objInsertSymbolSquaredCommand = Nothing

        RemoveHandler m_objInsertSymbolCubedCommand.Executed, AddressOf InsertSymbolCubed
        m_objInsertSymbolCubedCommand.Dispose()
        m_objInsertSymbolCubedCommand = Nothing

        RemoveHandler m_objInsertSymbolQuarterCommand.Executed, AddressOf InsertSymbolQuarter
        m_objInsertSymbolQuarterCommand.Dispose()
        m_objInsertSymbolQuarterCommand = Nothing

        RemoveHandler m_objInsertSymbolHalfCommand.Executed, AddressOf InsertSymbolHalf
        m_objInsertSymbolHalfCommand.Dispose()
        m_objInsertSymbolHalfCommand = Nothing

        RemoveHandler m_objInsertSymbolThreeQuartersCommand.Executed, AddressOf InsertSymbolThreeQuarters
        m_objInsertSymbolThreeQuartersCommand.Dispose()
        m_objInsertSymbolThreeQuartersCommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedCapitalECommand.Executed, AddressOf InsertSymbolGraveAccentedCapitalE
        m_objInsertSymbolGraveAccentedCapitalECommand.Dispose()
        m_objInsertSymbolGraveAccentedCapitalECommand = Nothing

        RemoveHandler m_objInsertSymbolGraveAccentedSmallECommand.Executed, AddressOf InsertSymbolGraveAccentedSmallE
        m_objInsertSymbolGraveAccentedSmallECommand.Dispose()
        m_objInsertSymbolGraveAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolAccuteAccentedSmallECommand.Executed, AddressOf InsertSymbolAccuteAccentedSmallE
        m_objInsertSymbolAccuteAccentedSmallECommand.Dispose()
        m_objInsertSymbolAccuteAccentedSmallECommand = Nothing

        RemoveHandler m_objInsertSymbolEmDashCommand.Executed, AddressOf InsertSymbolEmDash
        m_objInsertSymbolEmDashCommand.Dispose()
        m_objInsertSymbolEmDashCommand = Nothing

        RemoveHandler m_objInsertSymbolGreaterThanOrEqualToCommand.Executed, AddressOf InsertSymbolGreaterThanOrEqualTo
        m_objInsertSymbolGreaterThanOrEqualToCommand.Dispose()
        m_objInsertSymbolGreaterThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolLessThanOrEqualToCommand.Executed, AddressOf InsertSymbolLessThanOrEqualTo
        m_objInsertSymbolLessThanOrEqualToCommand.Dispose()
        m_objInsertSymbolLessThanOrEqualToCommand = Nothing

        RemoveHandler m_objInsertSymbolNotCommand.Executed, AddressOf InsertSymbolNot
        m_objInsertSymbolNotCommand.Dispose()
        m_objInsertSymbolNotCommand = Nothing


        ' The view toggles are detached and disposed; their Checked state is not written back to
        ' the display settings here.
        RemoveHandler m_objToggleInfoColumnCommand.Executed, AddressOf ToggleInfoColumn
        m_objToggleInfoColumnCommand.Dispose()
        m_objToggleInfoColumnCommand = Nothing

        RemoveHandler m_objToggleHiddenKeywordsCommand.Executed, AddressOf ToggleHiddenKeywords
        m_objToggleHiddenKeywordsCommand.Dispose()
        m_objToggleHiddenKeywordsCommand = Nothing

        RemoveHandler m_objToggleClauseNumbersCommand.Executed, AddressOf ToggleClauseNumbers
        m_objToggleClauseNumbersCommand.Dispose()
        m_objToggleClauseNumbersCommand = Nothing

        RemoveHandler m_objSpellCheckCommand.Executed, AddressOf SpellCheck
        m_objSpellCheckCommand.Dispose()
        m_objSpellCheckCommand = Nothing


        'Validation

        RemoveHandler m_objValidateAcceptRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        ' As in the set-up, the accept command's handler is ValidateAcceptAndMoveNext, so the same
        ' method is named when it is removed.
        m_objValidateAcceptRibbonCommand.Dispose()
        m_objValidateAcceptRibbonCommand = Nothing

        RemoveHandler m_objValidateAcceptChangeRibbonCommand.Executed, AddressOf ValidateAcceptChange
        m_objValidateAcceptChangeRibbonCommand.Dispose()
        m_objValidateAcceptChangeRibbonCommand = Nothing

        RemoveHandler m_objValidateAcceptAndMoveNextRibbonCommand.Executed, AddressOf ValidateAcceptAndMoveNext
        m_objValidateAcceptAndMoveNextRibbonCommand.Dispose()
        m_objValidateAcceptAndMoveNextRibbonCommand = Nothing

        ' The reject command is removed with ValidateRejectAndMoveNext, the handler it shares with
        ' reject-and-move-next.
        RemoveHandler m_objValidateRejectRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectRibbonCommand.Dispose()
        m_objValidateRejectRibbonCommand = Nothing

        RemoveHandler m_objValidateRejectChangeRibbonCommand.Executed, AddressOf ValidateRejectChange
        m_objValidateRejectChangeRibbonCommand.Dispose()
        m_objValidateRejectChangeRibbonCommand = Nothing

        RemoveHandler m_objValidateRejectAndMoveNextRibbonCommand.Executed, AddressOf ValidateRejectAndMoveNext
        m_objValidateRejectAndMoveNextRibbonCommand.Dispose()
        m_objValidateRejectAndMoveNextRibbonCommand = Nothing

        RemoveHandler m_objValidatePreviousRibbonCommand.Executed, AddressOf ValidateMovePrevious
        m_objValidatePreviousRibbonCommand.Dispose()
        m_objValidatePreviousRibbonCommand = Nothing

        RemoveHandler m_objValidateNextRibbonCommand.Executed, AddressOf ValidateMoveNext
        m_objValidateNextRibbonCommand.Dispose()
        m_objValidateNextRibbonCommand = Nothing


        ' The draft and publish commands are removed last, as they were created last.
        RemoveHandler m_objSaveDraftOMRibbonCommand.Executed, AddressOf SaveDraftOfficeMaster
        m_objSaveDraftOMRibbonCommand.Dispose()
        m_objSaveDraftOMRibbonCommand = Nothing

        RemoveHandler m_objPublishOMRibbonCommand.Executed, AddressOf PublishOfficeMaster
        m_objPublishOMRibbonCommand.Dispose()
        m_objPublishOMRibbonCommand = Nothing

    End Sub

#Region "Standard Formatting"
    ''' <summary>
    ''' Sets Bold to the opposite of the command's Checked state. For example, with the command
    ''' checked, Bold is set to False and the selection is un-bolded. The command's Checked state
    ''' itself is not changed here.
    ''' </summary>
    Private Sub SetBold(sender As Object, e As EventArgs)
        Bold = Not m_objBoldCommand.Checked
    End Sub

    ''' <summary>
    ''' Gets or sets a value to indicate whether selected text is bold
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Bold As Boolean Implements IEditorToolbar.Bold
        Get
            ' The getter returns the cached m_bBold flag. The setter below does not write this
            ' flag, so reading Bold right after setting it returns the cached value, not the value
            ' just passed.
            Return m_bBold
        End Get
        Set(value As Boolean)
            ' Until m_EditorInit is True, setting the property does nothing, so a caller can set
            ' it during setup without changing the text.
            If m_EditorInit = True Then
                ' The format name is passed as the string Bold, with the requested on or off
                ' value.
                m_objUI.FormatSelection("Bold", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles italic the same way, from the inverse of the italic command's Checked state.
    ''' </summary>
    Private Sub SetItalic(sender As Object, e As EventArgs)
        Italic = Not m_objItalicCommand.Checked
    End Sub

    ''' <summary>
    ''' Gets or sets a value to indicate whether selected text is Italic
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Italic As Boolean Implements IEditorToolbar.Italic
        Get
            ' Like Bold, the getter returns the cached flag, which the setter does not write.
            Return m_bItalic
        End Get
        Set(value As Boolean)
            ' Text is only formatted once m_EditorInit is True.
            If m_EditorInit = True Then
                m_objUI.FormatSelection("Italic", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles underline from the inverse of the underline command's Checked state.
    ''' </summary>
    Private Sub SetUnderline(sender As Object, e As EventArgs)
        Underline = Not m_objUnderlineCommand.Checked
    End Sub

    ''' <summary>
    ''' Gets or sets a value to indicate whether selected text is Underline
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Underline As Boolean Implements IEditorToolbar.Underline
        Get
            ' Returns the cached underline flag, which the setter does not write.
            Return m_bUnderline
        End Get
        Set(value As Boolean)
            'This property is called by the internal code below or by an external reference to the control, this will happen on the parents recieving its focus
            'instructing the child to update its command buttons, under those circumstances we do not want to change the document, just the toolbar
            If m_EditorInit = True Then
                m_objUI.FormatSelection("Underline", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles strikethrough from the inverse of the strikethrough command's Checked state.
    ''' </summary>
    Private Sub SetStrikethrough(sender As Object, e As EventArgs)
        Strikethrough = Not m_objStrikethroughCommand.Checked
    End Sub

    ''' <summary>
    ''' Gets or sets a value to indicate whether selected text is Strikethrough
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Strikethrough As Boolean Implements IEditorToolbar.Strikethrough
        Get
            ' Returns the cached strikethrough flag, which the setter does not write.
            Return m_bStrikethrough
        End Get
        Set(value As Boolean)
            'This property is called by the internal code below or by an external reference to the control, this will happen on the parents recieving its focus
            'instructing the child to update its command buttons, under those circumstances we do not want to change the document, just the toolbar
            If m_EditorInit = True Then
                ' The format name is sent spelled StrikeThrough with a capital T, unlike the
                ' property's own name.
                m_objUI.FormatSelection("StrikeThrough", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles subscript from the inverse of the subscript command's Checked state.
    ''' </summary>
    Private Sub SetSubscript(sender As Object, e As EventArgs)
        Subscript = Not m_objSubscriptCommand.Checked
    End Sub

    ''' <summary>
    ''' Gets or sets a value to indicate whether selected text is Subscript
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Subscript As Boolean Implements IEditorToolbar.Subscript
        Get
            ' Returns the cached subscript flag, which the setter does not write.
            Return m_bSubscript
        End Get
        Set(value As Boolean)
            'This property is called by the internal code below or by an external reference to the control, this will happen on the parents recieving its focus
            'instructing the child to update its command buttons, under those circumstances we do not want to change the document, just the toolbar
            If m_EditorInit = True Then
                ' The format name Subscript is passed with the requested value, only after
                ' m_EditorInit is True.
                m_objUI.FormatSelection("Subscript", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles superscript the same way as the other formatting handlers, from the inverse of the
    ''' superscript command's Checked state, through the Superscript property.
    ''' </summary>
    Private Sub SetSuperscript(sender As Object, e As EventArgs)
        Superscript = Not m_objSuperscriptCommand.Checked
    End Sub


#End Region


#End Region

End Class
#End If
