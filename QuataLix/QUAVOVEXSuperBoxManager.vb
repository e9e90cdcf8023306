' Shows a popup of checkable choices for one specification keyword and turns the ticked choices
' into a result event. The popup is a DotNetBar ContextMenuBar holding an SBox. Each Display
' method clears the box's SubItems, adds sections (a label followed by buttons whose Tag holds an
' item tag), appends the shared bottom panel last, and opens the popup only when it holds more
' than that panel. Check handlers keep choices exclusive where needed and refresh the selected
' count. OK from the box or the bottom panel goes to DoOKClick. For generic drop-downs it reports
' one value through ValueSelected. Otherwise it collects the ticked tags, works out clause links
' to add and remove and the new keyword XML, and raises HandleSuperBoxSelections. DisplaySuperBox
' sets the keyword, specification, suggested-clause notations and cached service result, and later
' steps read them, so the calls must run in the order DisplaySuperBox uses.
Imports DorvaBex
Imports ElteNex
Imports QuataLix.ucSpecificationEditor
Imports System.ServiceModel
Imports DevComponents
Imports DevComponents.DotNetBar
Imports System.Windows.Forms
Imports NorleZo

Public Class QUAVOVEXSuperBoxManager
#Region "Private Variables"
    ''' <summary>
    ''' Set by every Display method; read later by the OK handling and the section builders, so it
    ''' always refers to the specification of the last popup shown.
    ''' </summary>
    Private m_objSpecification As DorvaBex.Specification
    ''' <summary>
    ''' Assigned only by DisplaySuperBox. DoOKClick, ParseSelectedClauses,
    ''' DisplayLocationKeywordSuperBox, GetSpacesItems and AddDrawingAndDocumentItems all read it,
    ''' so they need an earlier DisplaySuperBox call on this manager.
    ''' </summary>
    Private m_objKeyword As DorvaBex.Keyword
    ''' <summary>
    ''' Read through Owner in DoOKClick. When the owner is a ucSpecificationEditor, the result is
    ''' flagged for schedules and links are primed before removals are worked out.
    ''' </summary>
    Private m_objOwner As ContainerControl
    ''' <summary>
    ''' This is shared across all managers. The QUAVOVEX Plus lookups create it on first use and it
    ''' is then reused, including by DoOKClick.
    ''' </summary>
    Private Shared m_objQUAVOVEXPlusService As QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
    ''' <summary>
    ''' Shared so that CloseCurrentSuperBoxPopup can close whichever manager's box is open.
    ''' PopupOpen sets it and PopupClose clears it, so it holds at most the most recently opened
    ''' box.
    ''' </summary>
    Private Shared m_objCurrentPopup As ButtonItem
    ''' <summary>
    ''' When True, DoOKClick hands over to DoDropDownOKClick and reports a single value instead of
    ''' building clause results. The callers that show the generic drop-downs set it.
    ''' </summary>
    Public Property IsGenericEditorDropDown As Boolean = False
    ''' <summary>
    ''' Filled by GetSuperboxResults and read by GetSuggestedValues to add the default-value button.
    ''' DisplaySuperBox resets it to Nothing after the clause sections, so a later keyword does not
    ''' reuse an old result.
    ''' </summary>
    Private m_objSuperboxServiceResult As QUAVOVEXOnlineService.SuperBoxInfo
    ''' <summary>
    ''' For DisplayDropDown it holds a pipe-separated id with at least three parts; for
    ''' DisplayContractDropDown it holds a plain id such as "CSFormOfContract". DoDropDownOKClick
    ''' reports it back unchanged as the ID of ValueSelected.
    ''' </summary>
    Private m_strKWID As String = String.Empty
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised only by DoDropDownOKClick. strNewValue is the text of the ticked button or a contract
    ''' code, or an empty string when nothing is ticked.
    ''' </summary>
    Public Event ValueSelected(strID As String, strNewValue As String)
    ''' <summary>
    ''' Raised when DisplaySuperBox catches a FaultException from one of the service calls; no popup
    ''' is shown in that case.
    ''' </summary>
    Public Event ServiceAccessDenied()
#End Region

    ''' <summary>
    ''' Builds the popup host once per manager: the context menu bar holds the SBox, and the bar is
    ''' parented to a new frmSuperPanel. Licence info may be Nothing; DisplaySuperBox then skips
    ''' office values, office masters and the extra options. The save reminder manager is passed
    ''' straight to the SBox.
    ''' </summary>
    Public Sub New(ByVal objLicenceInfo As NorleZo.LicenceInfo, ByVal saveReminderManager As ISaveReminderManager)
        m_objContextMenu = New DevComponents.DotNetBar.ContextMenuBar
        With m_objContextMenu
            .AntiAlias = True
            .Stretch = True
            .Style = eDotNetBarStyle.StyleManagerControlled
        End With

        ' Created once and reused: every Display method wraps this same control in a new
        ' ControlContainerItem and adds it as the last item of the box.
        m_objBottomPanel = New ucSuperBoxBottomPanel
        m_objSuperBox = New SBox(saveReminderManager) With {.AutoExpandOnClick = True}

        m_objContextMenu.Items.Add(m_objSuperBox)
        m_objContextMenu.Parent = New frmSuperPanel()

        m_objLicenceInfo = objLicenceInfo
    End Sub

    Private WithEvents m_objContextMenu As ContextMenuBar
    ''' <summary>
    ''' DisplaySuperBox assigns this field. Its MouseEnter handler gives keyboard focus to the
    ''' bottom panel's OK button.
    ''' </summary>
    Private WithEvents objWinFormsContainer As ControlContainerItem
    Private WithEvents m_objSuperBox As SBox
    Private WithEvents m_objBottomPanel As ucSuperBoxBottomPanel
    ''' <summary>
    ''' Rebuilt by AnalyseSelectedItems on every OK. It lists the tags of ticked tagged buttons at
    ''' the top level and one submenu level down, in menu order.
    ''' </summary>
    Private _selectedItems As List(Of QUAVOVEXSuperBoxItemTag)
    ''' <summary>
    ''' Notations of the suggested clauses shown for the current keyword. Each Display method resets
    ''' it, GetSuggestedClauses appends to it, and GetExistingClauses reads it.
    ''' </summary>
    Private m_objSuggestedClauses As List(Of String)
    ''' <summary>
    ''' Full list of suggested entities from the last GetSuggestedClauses call, including clause
    ''' entities that the office master editor hides. NewClauseClicked passes it on with its event.
    ''' </summary>
    Private m_objSuggestedClausesMoreInfo As List(Of QUAVOVEXOnlineService.EntityClassificationItem)
    ''' <summary>
    ''' May be Nothing. Several lookups read CurrentUser, CompanyName or TechnicalContent from it
    ''' inside Try blocks, so without it those sections come back empty or with only a label.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo
    ''' <summary>
    ''' The "As document" button from the last GetCrossReferenceItems call. Its submenu is filled
    ''' the first time the mouse enters it.
    ''' </summary>
    Private m_objDocumentsButtonItem As DevComponents.DotNetBar.ButtonItem

    Public ReadOnly Property Owner As ContainerControl
        Get
            Return m_objOwner
        End Get
    End Property

    ''' <summary>
    ''' Cancel closes the popup and raises no result event.
    ''' </summary>
    Private Sub m_objSuperBox_CancelBox() Handles m_objSuperBox.CancelBox
        m_objSuperBox.ClosePopup()
    End Sub

    ''' <summary>
    ''' OK inside the box takes the same path as the bottom panel's OK button.
    ''' </summary>
    Private Sub m_objSuperBox_OKSuperBox() Handles m_objSuperBox.OKSuperBox
        Me.DoOKClick()
    End Sub

    Private Sub m_objSuperBox_OptionGroupChanging(sender As System.Object, e As DevComponents.DotNetBar.OptionGroupChangingEventArgs) Handles m_objSuperBox.OptionGroupChanging
        MessageBox.Show("Changing Option Group")
    End Sub

    ''' <summary>
    ''' Clears the shared tracker so CloseCurrentSuperBoxPopup does nothing once this box has
    ''' closed.
    ''' </summary>
    Private Sub m_objSuperBox_PopupClose(sender As System.Object, e As System.EventArgs) Handles m_objSuperBox.PopupClose
        m_objCurrentPopup = Nothing
    End Sub

    ''' <summary>
    ''' Records this box as the open one for CloseCurrentSuperBoxPopup.
    ''' </summary>
    Private Sub m_objSuperBox_PopupOpen(sender As System.Object, e As DevComponents.DotNetBar.PopupOpenEventArgs) Handles m_objSuperBox.PopupOpen
        m_objCurrentPopup = Me.m_objSuperBox
    End Sub


    ''' <summary>
    ''' Shared entry point that closes the open box of any manager; it does nothing when no box is
    ''' tracked.
    ''' </summary>
    Public Shared Sub CloseCurrentSuperBoxPopup()
        If m_objCurrentPopup IsNot Nothing Then
            m_objCurrentPopup.ClosePopup()
        End If
    End Sub

    ''' <summary>
    ''' Fills the box for a clause keyword and opens it at objPosition. Re-entrant calls return at
    ''' once while m_bUpdatingSuperBox is set, and Finally clears the flag on every exit. The
    ''' ArgumentNullException below and the unknown-type ArgumentException are caught by the general
    ''' handler at the end, so an invalid keyword only means no popup appears.
    ''' </summary>
    Public Sub DisplaySuperBox(ByVal objOwner As ContainerControl, ByVal objPosition As Point, ByVal objKeyword As Keyword, intPreferredWidth As Integer, objType As EditorTypes)
        If Not m_bUpdatingSuperBox Then
            m_bUpdatingSuperBox = True
            Try
                ' The keyword needs ParentSpec because it becomes m_objSpecification, which almost
                ' every section builder reads.
                If objKeyword Is Nothing OrElse objKeyword.ParentSpec Is Nothing Then
                    Throw New ArgumentNullException("objKeyword", "Super box requires a valid keyword object")
                End If

                m_objSpecification = objKeyword.ParentSpec
                m_objKeyword = objKeyword
                m_objOwner = objOwner

                With m_objSuperBox
                    ' Layout stays suspended while the items are rebuilt. It is turned back on
                    ' just before Popup, or inside DisplayLocationKeywordSuperBox for location
                    ' keywords.
                    .SuspendLayout = True

                    'Clear items
                    .SubItems.Clear()

                    ' Must be reset before GetQUAVOVEXValues, because GetSuggestedClauses only
                    ' appends. Without the reset, notations from the previous keyword would make
                    ' GetExistingClauses list unrelated clauses.
                    m_objSuggestedClauses = New List(Of String)

                    ' Location keywords get a spaces list instead of clause sections. Exit Sub
                    ' leaves before the Select, and Finally still clears the updating flag.
                    If objKeyword.KeywordType = Keyword.KeywordTypes.VisibleOptionToSystemAddClause AndAlso objKeyword.GuidanceID = "U_Loc" Then
                        DisplayLocationKeywordSuperBox(objPosition, intPreferredWidth)
                        Exit Sub
                    End If
                    ' The four add, delete and include types get the full set of sections, and the
                    ' two fixed types get only local and office values. Any other type throws,
                    ' which the general handler swallows, so nothing is shown.
                    Select Case objKeyword.KeywordType
                        Case Keyword.KeywordTypes.VisibleOptionToSystemAddClause, Keyword.KeywordTypes.OptionToDeleteClause, Keyword.KeywordTypes.MustIncludeClause, Keyword.KeywordTypes.OptionToSystemAddClause
                            ' Keywords without a QUAVOVEXKeywordID get none of these sections,
                            ' only the contractor, cross-reference and extra options below.
                            If Not String.IsNullOrEmpty(objKeyword.QUAVOVEXKeywordID) Then
                                ' Both lookups return an empty array unless the keyword's
                                ' AuthEnvID marks it as a manufacturer or a product reference
                                ' keyword, so a normal clause keyword costs no QUAVOVEX Plus
                                ' service call.
                                Dim arrQUAVOVEXPlusManufacturerItems As DotNetBar.BaseItem() = GetSuggestedQUAVOVEXPlusManufacturers(objKeyword)
                                Dim arrQUAVOVEXPlusProdRefItems As DotNetBar.BaseItem() = GetSuggestedQUAVOVEXPlusProducts(objKeyword)

                                'We have to get the superbox results before dealing with either the values or the clauses
                                GetSuperboxResults(objKeyword)

                                ' GetQUAVOVEXValues reads the cached result from
                                ' GetSuperboxResults for the default value, and it runs
                                ' GetSuggestedClauses, which fills m_objSuggestedClauses.
                                Dim arrQUAVOVEXValues As DotNetBar.BaseItem() = GetQUAVOVEXValues(objKeyword, objType)
                                Dim arrOfficeValues As DotNetBar.BaseItem() = Nothing
                                ' Office values and office masters are only requested when licence
                                ' info exists, because their service tokens are built from it.
                                If m_objLicenceInfo IsNot Nothing Then
                                    arrOfficeValues = GetOfficeValues(objKeyword)
                                End If
                                Dim arrOfficeMasters As DotNetBar.BaseItem() = Nothing
                                If m_objLicenceInfo IsNot Nothing Then
                                    arrOfficeMasters = GetOfficeMasters(objKeyword)
                                End If
                                Dim arrMissingClauses As DotNetBar.BaseItem() = GetMissingClauses(objKeyword)
                                ' GetExistingClauses looks up entities by the notations that
                                ' GetSuggestedClauses stored in m_objSuggestedClauses.
                                ' GetSuggestedClauses runs inside GetQUAVOVEXValues above, so this
                                ' call must stay after it; if it ran earlier it would search an
                                ' empty notation list.
                                Dim arrExistingClauses As DotNetBar.BaseItem() = GetExistingClauses(objKeyword)

                                ' Every section builder puts its label first, so a length of 1
                                ' means a label with no choices. A length of 0 or 1 is dropped;
                                ' for example GetMissingClauses returns either nothing or a label
                                ' plus two or three buttons.
                                If arrMissingClauses.Length > 1 Then
                                    .SubItems.AddRange(arrMissingClauses)
                                End If

                                ' The office master editor gets no QUAVOVEX Plus manufacturer or
                                ' product sections.
                                If Not m_objSpecification.IsOfficeMasterEditor Then
                                    ' GetFormattedSuperBoxValues shortens the Text of the given
                                    ' items in place and returns the same item objects, so adding
                                    ' either the original or the formatted array adds the same
                                    ' shortened buttons.
                                    Dim arrFormattedQUAVOVEXPlusManufacturerItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrQUAVOVEXPlusManufacturerItems, intPreferredWidth)
                                    If arrFormattedQUAVOVEXPlusManufacturerItems.Length > 1 Then
                                        .SubItems.AddRange(arrFormattedQUAVOVEXPlusManufacturerItems)
                                    End If

                                    Dim arrFormattedQUAVOVEXPlusProductItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrQUAVOVEXPlusProdRefItems, intPreferredWidth)
                                    If arrFormattedQUAVOVEXPlusProductItems.Length > 1 Then
                                        .SubItems.AddRange(arrFormattedQUAVOVEXPlusProductItems.ToArray())
                                    End If
                                End If

                                ' arrExistingClauses is added below rather than the formatted
                                ' array. Both hold the same, already shortened items, so the
                                ' result is the same.
                                Dim arrFormattedExistingItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrExistingClauses, intPreferredWidth)
                                If arrFormattedExistingItems.Length > 1 Then
                                    .SubItems.AddRange(arrExistingClauses)
                                End If

                                Dim arrFormattedValueItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrQUAVOVEXValues, intPreferredWidth)
                                If arrFormattedValueItems.Length > 1 Then
                                    .SubItems.AddRange(arrFormattedValueItems)
                                End If

                                Dim arrFormattedOfficeValueItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrOfficeValues, intPreferredWidth)
                                If Not arrOfficeValues Is Nothing AndAlso arrOfficeValues.Length > 1 Then
                                    .SubItems.AddRange(arrOfficeValues)
                                End If

                                Dim arrFormattedOfficeMasterItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrOfficeMasters, intPreferredWidth)
                                If Not arrOfficeMasters Is Nothing AndAlso arrOfficeMasters.Length > 1 Then
                                    .SubItems.AddRange(arrOfficeMasters)
                                End If

                                ' Cleared so that the next keyword does not show this keyword's
                                ' default value. GetSuggestedValues falls back to a direct service
                                ' call when the field is Nothing.
                                m_objSuperboxServiceResult = Nothing
                            End If
                        Case Keyword.KeywordTypes.VisibleOptionFixedNoDefinedAnswer, Keyword.KeywordTypes.kwParent
                            ' Fixed keywords get only the local QUAVOVEX Plus values and the
                            ' office values.
                            Dim arrLocalSuggestedValues As DevComponents.DotNetBar.BaseItem() = GetLocalSuggestedValues(objKeyword, LocalSuggestedValue.LocalSuggestedValueTypes.FromQUAVOVEXPlus)
                            ' The fixed branch never calls GetSuperboxResults or
                            ' GetSuggestedClauses. Its values come from the keyword's own local
                            ' suggested values, read without any service call.
                            Dim arrFormattedLocalSuggestedValueItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrLocalSuggestedValues, intPreferredWidth)
                            If arrFormattedLocalSuggestedValueItems.Length > 1 Then
                                .SubItems.AddRange(arrLocalSuggestedValues)
                            End If

                            Dim arrOfficeValues As DotNetBar.BaseItem() = Nothing

                            If m_objLicenceInfo IsNot Nothing Then
                                arrOfficeValues = GetOfficeValues(objKeyword)
                            End If
                            If Not arrOfficeValues Is Nothing AndAlso arrOfficeValues.Length > 1 Then
                                Dim arrFormattedOfficeValueItems As DotNetBar.BaseItem() = GetFormattedSuperBoxValues(arrOfficeValues, intPreferredWidth)
                                .SubItems.AddRange(arrFormattedOfficeValueItems)
                            End If
                        Case Else
                            Throw New ArgumentException("Unknown keyword type")
                    End Select

                    ' Work section editors get no contractor's selection and no cross-reference
                    ' section; every other editor type gets both after the value sections.
                    If objType <> EditorTypes.WorkSection Then
                        'Selection, CrossRef
                        Dim arrContractorSelectionItems As DotNetBar.BaseItem() = Me.GetContractorsSelectionItems(objKeyword)
                        If arrContractorSelectionItems.Length > 1 Then
                            .SubItems.AddRange(arrContractorSelectionItems)
                        End If

                        Dim arrCrossRef As DotNetBar.BaseItem() = Me.GetCrossReferenceItems(objKeyword)
                        If arrCrossRef.Length > 1 Then
                            .SubItems.AddRange(arrCrossRef)
                        End If
                    End If

                    ' The extra options section (the Edit Office Values button) is added without a
                    ' length check. GetEditOfficeValueOption rethrows service errors, so an
                    ' unreachable endpoint lands in the EndpointNotFoundException handler below.
                    If Not m_objLicenceInfo Is Nothing Then
                        Dim ExtraOptions As DotNetBar.BaseItem() = Me.GetExtraOptions(objKeyword)
                        .SubItems.AddRange(ExtraOptions)
                    End If


                    ' The container is kept in the WithEvents field so its MouseEnter moves focus
                    ' to OK. The shared bottom panel's count is reset to 0 and then recomputed.
                    objWinFormsContainer = New ControlContainerItem("SuperBoxBottomPanel")
                    With objWinFormsContainer
                        .Stretch = True
                        .AllowItemResize = True
                        .Control = m_objBottomPanel
                        m_objBottomPanel.SetNumSelctedItems(0)
                    End With

                    .SubItems.Add(objWinFormsContainer)

                    ' Counts the buttons that the builders pre-ticked, so the panel shows, for
                    ' example, 2 when two linked clauses are already ticked.
                    UpdateNumOfCheckedItems()

                    ' Only the first label is widened; the loop stops at it. With a preferred
                    ' width of 400 and a narrower popup, that label becomes 397 wide.
                    For Each objItem As DevComponents.DotNetBar.BaseItem In .SubItems
                        If TypeOf objItem Is DevComponents.DotNetBar.LabelItem Then
                            If Me.m_objSuperBox.PopupWidth < intPreferredWidth Then
                                CType(objItem, DevComponents.DotNetBar.LabelItem).Width = intPreferredWidth - 3
                            End If
                            Exit For
                        End If

                    Next

                    .SuspendLayout = False
                    ' Index 0 onward holds the sections and the bottom panel is last, so a count
                    ' of 1 means only the panel is present and no popup is opened.
                    If .SubItems.Count > 1 Then
                        .Popup(objPosition)
                    End If

                End With
            Catch objFMEx As FaultException
                ' A fault from any service call ends the display without a popup and lets the
                ' owner react to the denied access.
                RaiseEvent ServiceAccessDenied()
                Exit Sub
            Catch objEndPtEx As EndpointNotFoundException
                ' A missing endpoint shows a warning, then raises HandleLostConnection. Builders
                ' such as GetOfficeValueMenuItems and GetSuggestedValues rethrow this exception
                ' type so it reaches here.
                MessageBox.Show("It was not possible to display the QUAVOVEX Values due to Internet connection problems.", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                RaiseEvent HandleLostConnection()
                Exit Sub
            Catch ex As Exception
                ' Any other failure while building ends the display silently with no popup.
                Exit Sub
            Finally
                ' Runs on every exit, including the early return for location keywords, so the
                ' next call is not blocked.
                m_bUpdatingSuperBox = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Continues a DisplaySuperBox call for location keywords. It relies on that call having set
    ''' m_objKeyword and m_objSpecification, cleared the items and suspended layout. It shows
    ''' spaces, contractor's selection and document-only cross references, then resumes layout and
    ''' opens the popup.
    ''' </summary>
    Public Sub DisplayLocationKeywordSuperBox(ByVal objPosition As Point, intPreferredWidth As Integer)
        Dim arrSpacesItems As DotNetBar.BaseItem() = Me.GetSpacesItems()
        If arrSpacesItems.Length > 1 Then
            Me.m_objSuperBox.SubItems.AddRange(arrSpacesItems)
        End If

        Dim arrContractorSelectionItems As DotNetBar.BaseItem() = Me.GetContractorsSelectionItems(m_objKeyword)
        If arrContractorSelectionItems.Length > 1 Then
            Me.m_objSuperBox.SubItems.AddRange(arrContractorSelectionItems)
        End If

        'This super box is applicable to both doc and drawings
        Dim arrCrossRef As DotNetBar.BaseItem() = Me.GetCrossReferenceItems(m_objKeyword, True)
        ' Passing True for boolDocumentOnly leaves out the As clause and New clause buttons, so
        ' the cross-reference section holds only the custom manufacturer button or the "As
        ' document" submenu.
        If arrCrossRef.Length > 1 Then
            Me.m_objSuperBox.SubItems.AddRange(arrCrossRef)
        End If

        ' A local container is used here, so the objWinFormsContainer field and its MouseEnter
        ' focus handler are not updated for location popups.
        Dim objWinFormsContainer As New ControlContainerItem("SuperBoxBottomPanel")
        With objWinFormsContainer
            .Stretch = True
            .AllowItemResize = True
            .Control = m_objBottomPanel
            m_objBottomPanel.SetNumSelctedItems(0)
        End With
        Me.m_objSuperBox.SubItems.Add(objWinFormsContainer)
        UpdateNumOfCheckedItems()

        For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
            If TypeOf objItem Is DevComponents.DotNetBar.LabelItem Then
                If Me.m_objSuperBox.PopupWidth < intPreferredWidth Then
                    CType(objItem, DevComponents.DotNetBar.LabelItem).Width = intPreferredWidth - 3
                End If
                Exit For
            End If
        Next

        ' Resumes the layout that DisplaySuperBox suspended before handing over to this method.
        Me.m_objSuperBox.SuspendLayout = False
        If Me.m_objSuperBox.SubItems.Count > 1 Then
            Me.m_objSuperBox.Popup(objPosition)
        End If
    End Sub

    ''' <summary>
    ''' Shows a single-choice list of enum names for a general detail or a drawing/document property
    ''' and ticks the current value. Any failure, such as a malformed id or a bad GUID, is swallowed
    ''' and no popup appears.
    ''' </summary>
    Public Sub DisplayDropDown(ByVal objOwner As ContainerControl, ByVal objPosition As Point, ByVal objSpec As DorvaBex.Specification, strQuavovexID As String, ByVal intPreferredWidth As Integer)
        Dim strCurrentValue As String = String.Empty
        Try
            m_objSpecification = objSpec
            m_strKWID = strQuavovexID 'BldP_BldTyp, BldP_ProTyp, DrawAndDoc|5a321b2f-1834-4510-a5db-7ecd4b59f18e|typ
            Dim arrNBSKWID As String()
            ' The id is split on "|". Part 0 is the category ("GenDet" or "DrawAndDoc"), part 1
            ' the document GUID for "DrawAndDoc", and part 2 the detail. An id with fewer than
            ' three parts throws here and the popup is skipped.
            arrNBSKWID = m_strKWID.Split(CChar("|"))
            Dim KWCategory As String = arrNBSKWID(0) '>> GenDet/DrawAndDoc
            Dim KWId As String = arrNBSKWID(1) '>> ID if drawanddoc, 
            Dim KWDetailCategory As String = arrNBSKWID(2) '>> bldtyp/protype/typ/purp

            ' The current value is converted to the same form GetGeneralDetailsValues gives its
            ' button text, so the exact-match loop below can find it.
            Select Case KWCategory
                Case "GenDet"
                    Select Case KWDetailCategory
                        Case "BldTyp"
                            If (m_objSpecification.BuildingTypeString IsNot Nothing) Then
                                strCurrentValue = m_objSpecification.BuildingTypeString
                            End If
                        Case "ProTyp"
                            If (m_objSpecification.ProjectTypeString IsNot Nothing) Then
                                strCurrentValue = m_objSpecification.ProjectTypeString
                            End If
                    End Select

                    ' Only underscores are replaced for general details, with no proper-casing, so
                    ' a stored value is ticked only if it is already in the proper-cased form the
                    ' buttons use.
                    strCurrentValue = strCurrentValue.Replace("_"c, " "c)

                Case "DrawAndDoc"
                    ' A KWId that is not a valid GUID throws a FormatException, which the empty
                    ' handler swallows.
                    Dim DocId As Guid = New Guid(KWId) 'fetch guid from string
                    Dim objDrAndDoc As DrawingAndDocument = m_objSpecification.GetDrawingsAndDocument(DocId)

                    Select Case KWDetailCategory
                        Case "typ"
                            If Not String.IsNullOrEmpty(objDrAndDoc.Type) Then
                                strCurrentValue = [Enum].GetName(GetType(DrawingAndDocument.enumDrawingAndDocumentTypes), objDrAndDoc.Type)
                            End If
                        Case "purp"
                            If Not String.IsNullOrEmpty(objDrAndDoc.Purpose) Then
                                strCurrentValue = [Enum].GetName(GetType(DrawingAndDocument.enumDrawingAndDocumentPurposes), objDrAndDoc.Purpose)
                            End If
                    End Select

                    strCurrentValue = strCurrentValue.Replace("_"c, " "c)
                    ' The ProperCase conversion matches GetGeneralDetailsValues. For example, the
                    ' enum name "BillOfQuantities" becomes "Billofquantities", which is also that
                    ' button's text.
                    strCurrentValue = StrConv(strCurrentValue, VbStrConv.ProperCase)

            End Select

            m_objOwner = objOwner

            With m_objSuperBox
                .SuspendLayout = True

                'Clear items
                .SubItems.Clear()

                ' Reset so no suggested-clause notations from an earlier popup linger.
                m_objSuggestedClauses = New List(Of String)

                ' GetGeneralDetailsValues works from m_strKWID, set above, and returns a label
                ' plus one button per enum name.
                Dim arrItems As DotNetBar.BaseItem() = GetGeneralDetailsValues(strQuavovexID)

                If arrItems.Length > 1 Then
                    .SubItems.AddRange(arrItems)
                End If

                'Select current value
                Dim strDisplayTitle As String = String.Empty
                ' Ticks at most one button: the first whose text equals the current value,
                ' compared case-sensitively.
                For Each objItem As DevComponents.DotNetBar.BaseItem In .SubItems
                    If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem Then
                        If String.Compare(strCurrentValue, objItem.Text) = 0 Then
                            CType(objItem, DevComponents.DotNetBar.ButtonItem).Checked = True
                            Exit For
                        End If
                    End If
                Next

                Dim objWinFormsContainer As New ControlContainerItem("SuperBoxBottomPanel")

                With objWinFormsContainer
                    .Stretch = True
                    .AllowItemResize = True
                    .Control = m_objBottomPanel
                    m_objBottomPanel.SetNumSelctedItems(0)
                End With

                .SubItems.Add(objWinFormsContainer)

                UpdateNumOfCheckedItems()

                For Each objItem As DevComponents.DotNetBar.BaseItem In .SubItems
                    If TypeOf objItem Is DevComponents.DotNetBar.LabelItem Then
                        If Me.m_objSuperBox.PopupWidth < intPreferredWidth Then
                            CType(objItem, DevComponents.DotNetBar.LabelItem).Width = intPreferredWidth - 3
                        End If
                        Exit For
                    End If
                Next

                .SuspendLayout = False
                ' As in DisplaySuperBox, the popup opens only when there is more than the bottom
                ' panel.
                If .SubItems.Count > 1 Then
                    .Popup(objPosition)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a section header. The title is wrapped in DotNetBar text markup for bold, and
    ''' AutoCollapseOnClick is off so clicking a header does not close the popup. Callers may add an
    ''' image, and DisplaySuperBox may widen the first header.
    ''' </summary>
    Private Function CreateLabel(ByVal strName As String, ByVal strTitle As String) As DevComponents.DotNetBar.LabelItem
        Dim objLabel As New DevComponents.DotNetBar.LabelItem()
        With objLabel
            .AutoCollapseOnClick = False
            .BackColor = Color.FromArgb(221, 231, 238)
            .BorderSide = eBorderSide.Bottom
            .BorderType = eBorderType.SingleLine
            .ForeColor = Color.FromArgb(0, 21, 110)
            .Name = strName
            .PaddingBottom = 1
            .PaddingLeft = 10
            .PaddingTop = 1
            .SingleLineColor = Color.FromArgb(197, 197, 197)

            .Text = "<b>" & strTitle & "</b>"
            .Width = 200
        End With
        Return objLabel
    End Function

    ''' <summary>
    ''' Turns the ticked items into keyword changes and raises HandleSuperBoxSelections. The steps
    ''' are: read ticks, close the popup, sort the tags by type, build new keyword XML from their
    ''' page XML, reduce the clause lists against the current links, compare the QUAVOVEX Plus
    ''' selection with the existing one, then fill the event arguments. It needs m_objKeyword from
    ''' an earlier DisplaySuperBox call.
    ''' </summary>
    Public Sub DoOKClick()
        ' Generic drop-downs report one value through ValueSelected instead of building clause
        ' results.
        If Me.IsGenericEditorDropDown Then
            Me.DoDropDownOKClick()
            Return
        End If

        Dim objClausesToDownload As New List(Of QUAVOVEXOnlineService.EntityClassificationItem)
        Dim objClausesToDelete As New List(Of String)
        Dim objClausesToLinkTo As New List(Of DorvaBex.Entity)
        Dim objQUAVOVEXPlusManufacturer As DorvaBex.Manufacturer = Nothing
        Dim objQUAVOVEXPlusdProdRef As DorvaBex.ManufacturerLinkInfo = Nothing
        Dim objQUAVOVEXPlusProductRefXML As XElement = Nothing
        Dim lstQUAVOVEXPlusToDelete As New List(Of String)
        Dim xmlClauseValue As XElement = Nothing
        Dim lstItems As New List(Of String)
        Dim willHideSuperBox As Boolean = False
        Dim lstNewDrawingAndDocs As New List(Of DrawingAndDocument)
        Dim lstNewSpaces As New List(Of Space)
        Dim intCurrentSelectionMode As Integer
        Dim intModeCompare As Integer

        ' A Nothing SelectionMode counts as 0. intModeCompare stays 0 unless a special item is
        ' ticked. So with a stored mode of 0 and Contractor's choice ticked, the new mode is sent;
        ' with a stored non-zero mode and no special item ticked, 0 is sent, which clears it.
        Dim intSelectionMode As Integer? = m_objKeyword.SelectionMode
        intCurrentSelectionMode = intSelectionMode.GetValueOrDefault()

        ' The ticked state is read into _selectedItems before the popup closes; everything after
        ' this works from that list.
        Me.AnalyseSelectedItems()
        Me.m_objSuperBox.ClosePopup()

        'analyse selected items
        For Each objselectedItem As QUAVOVEXSuperBoxItemTag In Me._selectedItems
            Dim xmlClauseXML As String

            ' Each tag type feeds its own list. Special items only record their tag type as the
            ' new selection mode, and SpecialItemClicked keeps at most one of them ticked.
            Select Case objselectedItem.TagType
                Case QUAVOVEXSuperBoxItemTag.TagTypes.SuggestedClause
                    objClausesToDownload.Add(CType(objselectedItem, SuggestedClauseItemTag).SuggestedEntity)
                Case QUAVOVEXSuperBoxItemTag.TagTypes.ExistingClause
                    objClausesToLinkTo.Add(CType(objselectedItem, ExistingClauseItemTag).Entity)
                Case QUAVOVEXSuperBoxItemTag.TagTypes.QUAVOVEXSpecialItem
                    intModeCompare = CType(objselectedItem, QUAVOVEXSpecialItemTag).QUAVOVEXSpecialTagType
                Case QUAVOVEXSuperBoxItemTag.TagTypes.QUAVOVEXPlus
                    Dim objQUAVOVEXPlusItemTag As QUAVOVEXPlusItemTag = CType(objselectedItem, QUAVOVEXPlusItemTag)
                    ' The manufacturer business object is tied to the current specification before
                    ' it goes into the event arguments.
                    If objQUAVOVEXPlusItemTag.QUAVOVEXPlusTagType = Enums.modEnum.QUAVOVEXPlusTagTypes.ManufacturerNodeClause Then
                        objQUAVOVEXPlusManufacturer = CType(objQUAVOVEXPlusItemTag, QUAVOVEXPlusManufacturerItemTag).GetBusinessObject()
                        objQUAVOVEXPlusManufacturer.ParentSpec = Me.m_objSpecification
                    ElseIf objQUAVOVEXPlusItemTag.QUAVOVEXPlusTagType = Enums.modEnum.QUAVOVEXPlusTagTypes.ProductRefereneceNodeClause Then
                        ' For a product, its manufacturer and product ids are sent to the shared
                        ' QUAVOVEX Plus service to fetch the product clause XML.
                        objQUAVOVEXPlusdProdRef = CType(objQUAVOVEXPlusItemTag, QUAVOVEXPlusProducRefItemTag).GetBusinessObject()
                        Dim strQUAVOVEXPlusManID As String = CType(objQUAVOVEXPlusItemTag, QUAVOVEXPlusProducRefItemTag).QUAVOVEXPlusManufacturerID
                        Dim strQUAVOVEXPlusProdID As String = CType(objQUAVOVEXPlusItemTag, QUAVOVEXPlusProducRefItemTag).QUAVOVEXPlusProductID

                        ' m_objQUAVOVEXPlusService is non-null here because
                        ' GetSuggestedQUAVOVEXPlusProducts created the shared instance when it
                        ' built the product button being handled.
                        Dim objProdRef As System.Xml.XmlNode = m_objQUAVOVEXPlusService.ReturnClauseXMLForManufactuerAndProductID(strQUAVOVEXPlusManID, strQUAVOVEXPlusProdID)

                        ' When the service returns no XML, the method ends here. The popup is
                        ' already closed and no event is raised, so the whole selection, including
                        ' any other ticked items, is dropped.
                        If objProdRef IsNot Nothing Then
                            objQUAVOVEXPlusProductRefXML = XElement.Parse(objProdRef.OuterXml, LoadOptions.PreserveWhitespace)
                        Else
                            'If for some reason the web service is unable to find the product XML, then do nothing (for now at least)
                            Exit Sub
                        End If
                    End If

                Case QUAVOVEXSuperBoxItemTag.TagTypes.DrawingAndDocument
                    'Need to hide superbox when double clicking on related doc link
                    If Not willHideSuperBox Then willHideSuperBox = True

                    ' The drawing or document is kept so the prefix step below can look up its
                    ' type by id.
                    lstNewDrawingAndDocs.Add(CType(objselectedItem, DrawingAndDocumentItemTag).DrawingAndDocument)
                Case QUAVOVEXSuperBoxItemTag.TagTypes.Spaces
                    lstNewSpaces.Add(CType(objselectedItem, SpacesItemTag).Space)
            End Select

            ' Every selected tag, of any type, adds the trimmed inner XML of its QUAVOVEXPageXML
            ' in selection order. This list becomes the new keyword content.
            Dim xmlReader As System.Xml.XmlReader = objselectedItem.QUAVOVEXPageXML.CreateReader()
            xmlReader.MoveToContent()
            xmlClauseXML = xmlReader.ReadInnerXml
            xmlClauseXML = xmlClauseXML.Trim
            lstItems.Add(xmlClauseXML)
        Next

        ' With nothing ticked, lstItems stays empty, and neither the prefix step nor the XML build
        ' runs.
        If lstItems.Count > 0 Then
            ' Only the first item starting with "<Doc" gets a prefix, because of the Exit For. For
            ' example, "<Doc ...>" for a drawing becomes "As Drawing <Doc ...>".
            If willHideSuperBox Then
                Dim DocId As Guid
                'Change the Prefix of Related Docs
                For index As Int16 = 0 To lstItems.Count - 1
                    Dim xmlItem As String = lstItems(index)
                    If (xmlItem.StartsWith("<Doc")) Then
                        Try
                            ' The document id is read from the element's type attribute and
                            ' matched against the ticked documents' DocumentID.
                            Guid.TryParse(XElement.Parse(xmlItem).@type, DocId)
                            ' If no ticked document matches, FirstOrDefault gives Nothing and
                            ' reading Type throws. The handler below then uses the generic "As
                            ' document " prefix.
                            Select Case lstNewDrawingAndDocs.FirstOrDefault(Function(doc) doc.DocumentID = DocId).Type
                                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Drawing
                                    xmlItem = "As Drawing " + xmlItem
                                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Document
                                    xmlItem = "As Document " + xmlItem
                                Case DrawingAndDocument.enumDrawingAndDocumentTypes.BillOfQuantities
                                    xmlItem = "As Bill Of Quantities " + xmlItem
                                Case Else
                                    xmlItem = "As document " + xmlItem
                            End Select

                        Catch ex As Exception
                            xmlItem = "As document " + xmlItem
                        End Try
                        lstItems(index) = xmlItem
                        Exit For
                    End If
                Next
            End If

            ' xmlClauseValue stays Nothing when nothing was selected.
            xmlClauseValue = XElement.Parse(KeywordXmlHelper.CreateXmlForKeyword(lstItems), LoadOptions.PreserveWhitespace)
        End If

        ' Reduces the link list to entities not yet linked, and fills the delete list with links
        ' in the keyword value that no ticked existing clause keeps.
        Me.ParseSelectedClauses(objClausesToDownload, objClausesToDelete, objClausesToLinkTo)
        'Reminder not triggered when selecting Clauses to be removed from links from Supber box
        If (Not Me._selectedItems.All(Function(f) f.TagType = QUAVOVEXSuperBoxItemTag.TagTypes.ExistingClause)) OrElse objClausesToDownload.Any OrElse objClausesToLinkTo.Any OrElse objClausesToDelete.Any Then
            Dim boolWillKeywordChange As Boolean = True
            ' This may set the ByRef manufacturer or product to Nothing and clear the flag when
            ' the selection equals the stored one, and it adds the old Man node id to
            ' lstQUAVOVEXPlusToDelete when that node is replaced or deselected.
            ParseQUAVOVEXPlusSelection(objQUAVOVEXPlusManufacturer, objQUAVOVEXPlusdProdRef, lstQUAVOVEXPlusToDelete, boolWillKeywordChange)

            ' ParseQUAVOVEXPlusSelection clears the flag only after parsing a non-empty
            ' KeywordValue, so the parse below always has a value.
            If Not boolWillKeywordChange Then
                'If no products or manufacturers are seelcted but we still have everything else, need to make
                'sure that the keyword value is still updated with the new items
                xmlClauseValue = XElement.Parse(m_objKeyword.KeywordValue)
            End If
            ' No code path sets an override here, so ClauseOverride is always sent empty.
            Dim strOverrideClause As String = String.Empty

            Dim objArgs As New QUAVOVEXSuperBoxResultEventArgs(m_objKeyword, xmlClauseValue)
            ' Only a ucSpecificationEditor owner affects the result: schedules get
            ' AddingClauseToSchedule, and any removal first primes the links of the editor's
            ' current system.
            If Me.Owner IsNot Nothing AndAlso TypeOf Me.Owner Is ucSpecificationEditor Then
                Dim objEditor As ucSpecificationEditor = TryCast(Me.Owner, ucSpecificationEditor)


                If objEditor IsNot Nothing AndAlso objEditor.EditorType = EditorTypes.Schedule Then
                    'Add clauses in active row's keyword on Superbox OK click
                    objArgs.AddingClauseToSchedule = True
                End If

                ' The priming runs before GetClausesToRemove below, and only when links are to be
                ' removed.
                If objClausesToDelete.Any Then
                    Me.m_objSpecification.CacheAccessor.PrimeSystemAndKeywordLinksForEditor(objEditor.GetCurrentSystemID())

                End If
            End If

            ' ClausesToDownload and ClausesToLinkTo are copied as arrays, so later changes to the
            ' local lists do not reach the handlers.
            objArgs.ClausesToDownload = objClausesToDownload.ToArray()

            ' ClausesToRemove is derived from the link ids by DorvaBex.Entity.GetClausesToRemove,
            ' while ClauseLinksToRemove carries the raw ids themselves.
            objArgs.ClausesToRemove = DorvaBex.Entity.GetClausesToRemove(Me.m_objSpecification, objClausesToDelete.ToArray())

            objArgs.ClauseLinksToRemove = objClausesToDelete.ToArray()

            objArgs.ClausesToLinkTo = objClausesToLinkTo.ToArray()

            objArgs.QUAVOVEXPlusManufacturer = objQUAVOVEXPlusManufacturer
            objArgs.QUAVOVEXPlusProductReference = objQUAVOVEXPlusdProdRef
            objArgs.QUAVOVEXPlusProductReferenceXML = objQUAVOVEXPlusProductRefXML

            objArgs.DrawingsAndDocuments = lstNewDrawingAndDocs.ToArray()
            objArgs.Spaces = lstNewSpaces.ToArray()
            objArgs.ClauseOverride = strOverrideClause

            objArgs.QUAVOVEXPlusDataToRemove = lstQUAVOVEXPlusToDelete.ToArray()

            ' The mode is sent only when it changed; otherwise KeywordSelectionMode keeps the
            ' value QUAVOVEXSuperBoxResultEventArgs sets by default.
            If intCurrentSelectionMode <> intModeCompare Then
                objArgs.KeywordSelectionMode = intModeCompare
            End If

            ' Handlers receive everything needed to update the keyword; this class changes neither
            ' the keyword nor the specification itself.
            RaiseEvent HandleSuperBoxSelections(Me, objArgs)
        End If

    End Sub

    ''' <summary>
    ''' Reports the choice of a generic drop-down. The first ticked top-level button gives its Text
    ''' (the proper-cased title, not the enum name in its Tag). For "CSFormOfContract", the gallery
    ''' at index 0 is searched instead and the ticked contract's Code is reported. Nothing ticked
    ''' reports an empty string.
    ''' </summary>
    Public Sub DoDropDownOKClick()
        Me.m_objSuperBox.ClosePopup()
        Dim strSelectedID As String = String.Empty
        For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
            If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem AndAlso CType(objItem, DevComponents.DotNetBar.ButtonItem).Checked Then
                strSelectedID = objItem.Text
                Exit For
            ElseIf TypeOf objItem Is DotNetBar.GalleryContainer AndAlso Me.m_strKWID = "CSFormOfContract" Then

                ' The contract buttons sit inside the gallery added first by
                ' DisplayContractDropDown, so SubItems(0) is that gallery.
                For Each objSubitem As BaseItem In m_objSuperBox.SubItems(0).SubItems
                    If TypeOf objSubitem Is DevComponents.DotNetBar.ButtonItem Then
                        If CType(objSubitem, DevComponents.DotNetBar.ButtonItem).Checked Then
                            Dim objButtonItem As DevComponents.DotNetBar.ButtonItem = CType(objSubitem, DevComponents.DotNetBar.ButtonItem)
                            Dim objItemTag As SuggestedContractItemTag = CType(objButtonItem.Tag, SuggestedContractItemTag)

                            strSelectedID = objItemTag.Code
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        ' Raised even when nothing is ticked, with an empty value.
        RaiseEvent ValueSelected(Me.m_strKWID, strSelectedID)
    End Sub

#Region "Selections"

    ''' <summary>
    ''' Only two levels are searched: top-level buttons and their direct sub-buttons, such as the
    ''' drawing and document entries under "As document". Labels, containers and untagged buttons
    ''' are skipped.
    ''' </summary>
    Private Sub AnalyseSelectedItems()
        Me._selectedItems = New List(Of QUAVOVEXSuperBoxItemTag)
        For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
            ' Tagged command buttons such as As clause or Custom manufacturer have
            ' AutoCheckOnClick off, so they are not picked up here.
            If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem AndAlso objItem.Tag IsNot Nothing Then
                If CType(objItem, DevComponents.DotNetBar.ButtonItem).Checked Then
                    ' Checked, tagged buttons must carry a QUAVOVEXSuperBoxItemTag. The command
                    ' buttons tagged with a Keyword never auto-check, so they are not expected
                    ' here.
                    Me._selectedItems.Add(CType(objItem.Tag, QUAVOVEXSuperBoxItemTag))
                End If
            End If

            ' Sub-buttons are read whether or not the parent is ticked, so a ticked document under
            ' an unticked "As document" button is still selected.
            If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem Then
                If objItem.SubItems.Count > 0 Then
                    For Each objSubitem As BaseItem In objItem.SubItems
                        If TypeOf objSubitem Is DevComponents.DotNetBar.ButtonItem AndAlso objSubitem.Tag IsNot Nothing Then
                            If CType(objSubitem, DevComponents.DotNetBar.ButtonItem).Checked Then
                                Me._selectedItems.Add(CType(objSubitem.Tag, QUAVOVEXSuperBoxItemTag))
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The lists are changed in place. Example: link list [A, B] and a keyword value with RlEnt ids
    ''' B and C. B is already linked, so it leaves the link list and is kept; C matches no ticked
    ''' clause, so it goes to the delete list. Result: link [A], delete [C]. An empty keyword value
    ''' leaves both lists unchanged.
    ''' </summary>
    Private Sub ParseSelectedClauses(ByRef objClausesToDownload As List(Of QUAVOVEXOnlineService.EntityClassificationItem), ByRef objClausesToDelete As List(Of String), ByRef objClausesToLinkTo As List(Of DorvaBex.Entity))

        If m_objKeyword Is Nothing OrElse String.IsNullOrEmpty(m_objKeyword.KeywordValue) Then
            Exit Sub
        End If

        ' Ids of RlEnt links that a ticked existing clause keeps; only the keys are used.
        Dim objExistingCluaseIds As New Dictionary(Of String, Object)
        Dim objKeywordXML As XElement = XElement.Parse(m_objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)

        'Existing items: linked clauses
        If objClausesToLinkTo.Count > 0 Then
            ' The loop runs from the end so RemoveAt does not shift entries that are still to be
            ' visited.
            For i As Integer = objClausesToLinkTo.Count - 1 To 0 Step -1
                Dim objEntity As DorvaBex.Entity = objClausesToLinkTo(i)
                If objEntity IsNot Nothing Then

                    For Each objChilEntityLink As XElement In objKeywordXML.Descendants(XName.Get("RlEnt", "")).ToArray()
                        If objEntity.EntityID.ToString() = objChilEntityLink.@id Then
                            'To show already added clause
                            If (i < objClausesToLinkTo.Count) Then
                                ' The index check stops a second RlEnt match for the same entity
                                ' from removing past the end once the last entry is gone.
                                objClausesToLinkTo.RemoveAt(i)
                            End If
                            If Not objExistingCluaseIds.ContainsKey(objEntity.EntityID.ToString()) Then
                                objExistingCluaseIds.Add(objEntity.EntityID.ToString(), Nothing)
                            End If
                        End If
                    Next
                End If
            Next
        End If

        'Existing links: delete non-matched child link entity ID's
        For Each objChildEntityLink As XElement In objKeywordXML.Descendants(XName.Get("RlEnt", "")).ToArray()
            If Not objExistingCluaseIds.ContainsKey(objChildEntityLink.@id) Then
                objClausesToDelete.Add(objChildEntityLink.@id)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Compares the ticked QUAVOVEX Plus choice with the first Man node in the keyword value. The
    ''' caller ignores the return value; the effects are the delete list, the ByRef objects and
    ''' willKeywordChange. If the keyword has no value or no Man node, nothing changes and the flag
    ''' stays True.
    ''' </summary>
    Private Function ParseQUAVOVEXPlusSelection(ByRef objQUAVOVEXPlusManufacturer As DorvaBex.Manufacturer, ByRef objQUAVOVEXPlusProdRef As DorvaBex.ManufacturerLinkInfo, ByVal objQUAVOVEXPlusToDelete As List(Of String), ByRef willKeywordChange As Boolean)

        If m_objKeyword Is Nothing OrElse String.IsNullOrEmpty(m_objKeyword.KeywordValue) Then
            Return False
        Else
            Dim objKeywordXML As XElement = XElement.Parse(m_objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
            Dim objExistingQUAVOVEXPlusManXML As XElement = objKeywordXML.Descendants(XName.Get("Man", "")).FirstOrDefault()
            ' With no stored Man node there is nothing to replace, so a new selection is added
            ' without any delete entry.
            If objExistingQUAVOVEXPlusManXML Is Nothing Then
                Return False
            End If

            ' Both cleared: the stored manufacturer or product node is removed.
            If objQUAVOVEXPlusManufacturer Is Nothing AndAlso objQUAVOVEXPlusProdRef Is Nothing Then
                objQUAVOVEXPlusToDelete.Add(objExistingQUAVOVEXPlusManXML.@id)
                Return True
            End If

            ' A ticked product takes precedence over a ticked manufacturer when both are ticked.
            If objQUAVOVEXPlusProdRef IsNot Nothing Then
                ' The old node is replaced when either its quavovexPlusID or its first Txt value
                ' differs from the new product.
                If String.Compare(objExistingQUAVOVEXPlusManXML.@quavovexPlusID, objQUAVOVEXPlusProdRef.QUAVOVEXPlusProductXml.ToString()) <> 0 Or String.Compare(objExistingQUAVOVEXPlusManXML.Descendants(XName.Get("Txt", "")).FirstOrDefault(), objQUAVOVEXPlusProdRef.ProductReference) <> 0 Then
                    objQUAVOVEXPlusToDelete.Add(objExistingQUAVOVEXPlusManXML.@id)
                    Return True
                Else
                    'the currently selected prodref isnt different from the current product values
                    'ONLY handling this catch in this the least probable scenario where the Product and Manufacturer reference in both the current and
                    'previously selected values are the same
                    willKeywordChange = False
                    objQUAVOVEXPlusProdRef = Nothing
                    Return False
                End If

            ElseIf objQUAVOVEXPlusManufacturer IsNot Nothing Then
                ' Example: the stored node has quavovexPlusID X. Ticking manufacturer Y queues the
                ' stored node's id for removal. Ticking X again clears the flag and the
                ' manufacturer, so the keyword keeps its value.
                If String.Compare(objExistingQUAVOVEXPlusManXML.@quavovexPlusID, objQUAVOVEXPlusManufacturer.QUAVOVEXPlusID) <> 0 Then
                    objQUAVOVEXPlusToDelete.Add(objExistingQUAVOVEXPlusManXML.@id)
                    Return True
                Else
                    'the currently selected manufacturer isnt different from the current manufacturer values
                    'ONLY handling this catch in this the least probable scenario where the Manufacturer reference in both the current and
                    'previously selected values are the same
                    willKeywordChange = False
                    objQUAVOVEXPlusManufacturer = Nothing
                    Return False
                End If

            End If
            Return False
        End If

    End Function


#End Region

#Region "Superbox Content"

    ''' <summary>
    ''' for existing keywords we need to call the service once to get all the results, this prevent having to
    ''' call the service many times
    ''' </summary>
    ''' <param name="objKeyword"></param>
    ''' <remarks></remarks>
    Private Sub GetSuperboxResults(ByVal objKeyword As Keyword)
        ' Makes one SuperBox service call per keyword and caches the result in
        ' m_objSuperboxServiceResult. The id sent is the OfficeMasterID if set, else the
        ' SourceKeywordID, else the KeywordID. Any error is logged and leaves the field as it was,
        ' so GetSuggestedValues then calls its own service directly.
        Try
            Dim objservice As QUAVOVEXOnlineService.SuperBox = New QUAVOVEXOnlineService.SuperBoxClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuperBox)
            Dim token As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            Dim keywordid As Guid
            If objKeyword.OfficeMasterID.HasValue Then
                keywordid = objKeyword.OfficeMasterID.Value
            ElseIf objKeyword.SourceKeywordID.HasValue Then
                keywordid = objKeyword.SourceKeywordID.Value
            Else
                keywordid = objKeyword.KeywordID
            End If

            ' Both the nullable SourceKeywordID and the chosen id are passed; the same id rule
            ' appears in GetEditOfficeValueOption, EditOfficeValueClicked and
            ' GetOfficeMasterMenuItems.
            m_objSuperboxServiceResult = objservice.GetSuperBoxResults3(objKeyword.SourceKeywordID, keywordid, token)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shortens long item texts in place and returns the same items in a new array. cutoff is the
    ''' preferred width divided by 7, but at least 50: a width of 420 gives 60, a width of 280 gives
    ''' 40, which is raised to 50. A text longer than the cutoff keeps its first cutoff characters
    ''' plus "... ", and the full text moves into a SuperTooltip.
    ''' </summary>
    Private Function GetFormattedSuperBoxValues(ByVal arr As DotNetBar.BaseItem(), ByVal intPreferredWidth As Integer) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        ' The division gives a Double, which is converted to Integer with rounding: 430 / 7 =
        ' 61.43 becomes 61.
        Dim cutoff As Integer = intPreferredWidth / 7
        Dim minCutOff As Integer = 50
        'cutoff drawups that are too big
        If cutoff < minCutOff Then cutoff = minCutOff
        ' Labels pass through too. Their markup counts toward the length, but section titles are
        ' short enough to stay below the 50-character minimum.
        For Each objItem As DevComponents.DotNetBar.BaseItem In arr
            If objItem.Text.Length > cutoff Then
                Dim st As New SuperTooltip
                Dim si As New SuperTooltipInfo
                si.BodyText = objItem.Text
                st.SetSuperTooltip(objItem, si)
                st.ShowTooltipForFocusedControl = False
                si.CustomSize = New Size(300, 0)
                Dim strName As String = objItem.Text.Substring(0, cutoff)
                strName = strName & "... "
                objItem.Text = strName
            End If

            objAllowedValues.Add(objItem)
        Next

        Return objAllowedValues.ToArray()
    End Function


    ''' <summary>
    ''' Lists QUAVOVEX Plus manufacturers for the parent clause's notation. The label is added
    ''' before the service call, so a call that returns Nothing yields a label only, which
    ''' DisplaySuperBox drops. Any exception returns whatever was collected so far.
    ''' </summary>
    Private Function GetSuggestedQUAVOVEXPlusManufacturers(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        ' Only keywords with AuthEnvID "30", "1" or "20260" get manufacturers, and other keywords
        ' get an empty array without even a label. The same three values pick the manufacturer
        ' keyword in GetSuggestedQUAVOVEXPlusProducts and the custom manufacturer button in
        ' GetCrossReferenceItems, so all three lists must change together.
        If String.Compare(objKeyword.AuthEnvID, Keyword.MANUFACTURER_KEYWORD_ID) <> 0 AndAlso String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) <> 0 AndAlso String.Compare(objKeyword.AuthEnvID, Keyword.SUPPLIED_BY_KEYWORD_ID) <> 0 Then
            Return objAllowedValues.ToArray()
        End If
        Try
            ' The service object is shared by all managers and created on first use here or in
            ' GetSuggestedQUAVOVEXPlusProducts. Its proxy is re-read from settings on each lookup.
            If m_objQUAVOVEXPlusService Is Nothing Then
                m_objQUAVOVEXPlusService = New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService()
            End If

            m_objQUAVOVEXPlusService.Proxy = Settings.ProxySettings.GetProxyServerFromSettings()

            Dim objParentClause As DorvaBex.Entity = objKeyword.ParentEntity

            Dim objLabel As DotNetBar.LabelItem = Me.CreateLabel("QUAVOVEXPlusManus", " QUAVOVEX Plus")
            objLabel.Image = My.Resources.quavovex_plus_16x16
            objLabel.ImagePosition = eImagePosition.Left
            objLabel.PaddingLeft = 0

            objAllowedValues.Add(objLabel)

            'Get the ManufacturersbyClauseNotation
            Dim objManufacturers As System.Xml.XmlElement = m_objQUAVOVEXPlusService.ReturnManufacturersByClauseNotation(objParentClause.Notation, Settings.QUAVOVEXPlus.ClientName, Application.ProductVersion, Me.m_objLicenceInfo.CurrentUser.UserAccountID, Me.m_objLicenceInfo.CompanyName)

            If objManufacturers IsNot Nothing Then

                Dim intCtr As Integer = 0
                Dim strSelectedQUAVOVEXPlusManufID As String = String.Empty

                ' An empty keyword value leaves strSelectedQUAVOVEXPlusManufID empty, so no
                ' manufacturer is pre-ticked.
                If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                    ' The manufacturer whose id matches the quavovexPlusID of the first Man node
                    ' in the keyword's value is pre-checked.
                    Dim objManNodeKW As XElement = XElement.Parse(objKeyword.KeywordValue).Descendants(XName.Get("Man", "")).FirstOrDefault()

                    If objManNodeKW IsNot Nothing Then
                        strSelectedQUAVOVEXPlusManufID = objManNodeKW.@quavovexPlusID
                    End If
                End If

                For Each objInfo As System.Xml.XmlElement In objManufacturers.SelectNodes("//NextGenManufacturerInfo")
                    Try
                        intCtr += 1
                        Dim objBtn As DotNetBar.ButtonItem
                        Dim objTag As QUAVOVEXPlusManufacturerItemTag
                        objTag = QUAVOVEXPlusManufacturerItemTag.CreateItemTag(objInfo)
                        ' "&" is doubled so the name shows the character literally instead of
                        ' DotNetBar treating it as a mnemonic marker. Button names count 1, 2, 3
                        ' over the nodes that succeed.
                        objBtn = New DotNetBar.ButtonItem("QUAVOVEXPlusManufacturer" & intCtr.ToString, objTag.DisplayTitle.Replace("&", "&&"))
                        objBtn.AutoCheckOnClick = True
                        objBtn.AutoCollapseOnClick = False
                        objBtn.Tag = objTag

                        ' The comparison is case-sensitive; only an exact id match is pre-ticked.
                        If Not String.IsNullOrEmpty(strSelectedQUAVOVEXPlusManufID) AndAlso String.Compare(objTag.QUAVOVEXPlusID, strSelectedQUAVOVEXPlusManufID) = 0 Then
                            objBtn.Checked = True
                        End If

                        ' Manufacturer buttons use SpecialItemClicked, so ticking one unticks
                        ' every other ticked button in the box, values and clauses included.
                        AddHandler objBtn.CheckedChanged, AddressOf Me.SpecialItemClicked
                        objAllowedValues.Add(objBtn)
                    Catch ex As Exception
                        ' A node that fails to build is skipped, and the counter goes back so the
                        ' next button reuses its number.
                        intCtr -= 1
                    End Try
                Next

            End If

            'Sort the Manufacturer items
            objAllowedValues.Sort(New ElteNex.Util.BaseItemComparer())

        Catch ex As Exception
        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Lists the products of the manufacturer already chosen on a sibling keyword. This only
    ''' applies to product and system reference keywords whose parent entity has a manufacturer-type
    ''' keyword with a Man node in its value. Every missing step returns an empty array without a
    ''' label, and any exception returns what was collected so far.
    ''' </summary>
    Private Function GetSuggestedQUAVOVEXPlusProducts(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Try
            'Dont run the call if this is not relevant
            If String.Compare(objKeyword.AuthEnvID, Keyword.PRODUCT_REFERENCE_KEYWORD_ID) <> 0 And String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_REFERENCE_KEYWORD_ID) <> 0 Then
                Return objAllowedValues.ToArray
            End If

            'Rather than call and make a blocking call using iteration to find the current selected ManufacturerID alone.
            'it is easier to get this information from the XML (we call the sevice once). 
            'In the XML, look for the products and compare the selected manufacturer's ID with the "ManufactureID" of each product
            'add them 

            'loop thru the keyword Keywords, get the manufacturer entity for QUAVOVEXPlus Clauses
            ' for each manufacturer node we get, we need to check whether or not it has the current quavovexPlusManuID matched and if it does,
            ' we need to add the products
            Dim objKeywordFromParent As DorvaBex.Keyword = Nothing
            ' The first first-level keyword of the parent entity with one of the three
            ' manufacturer AuthEnvIDs is used.
            For Each objKeywordIter As DorvaBex.Keyword In objKeyword.ParentEntity.GetFirstLevelKeywords
                If String.Compare(objKeywordIter.AuthEnvID, Keyword.MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeywordIter.AuthEnvID, Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeywordIter.AuthEnvID, Keyword.SUPPLIED_BY_KEYWORD_ID) = 0 Then
                    objKeywordFromParent = objKeywordIter
                    Exit For
                End If
            Next

            If objKeywordFromParent Is Nothing Then
                Return objAllowedValues.ToArray
            End If

            ' An empty sibling value throws on parse; the handler turns that into an empty result.
            Dim objKeywordXML As XElement = XElement.Parse(objKeywordFromParent.KeywordValue)

            Dim objManufacturerNode As XElement = objKeywordXML.Descendants(XName.Get("Man", "")).FirstOrDefault

            If objManufacturerNode Is Nothing Then
                Return objAllowedValues.ToArray
            End If

            If m_objQUAVOVEXPlusService Is Nothing Then
                m_objQUAVOVEXPlusService = New QUAVOVEXPlusService.NextGenQUAVOVEXPlusService()
            End If

            m_objQUAVOVEXPlusService.Proxy = Settings.ProxySettings.GetProxyServerFromSettings()

            Dim objParentClause As DorvaBex.Entity = objKeyword.ParentEntity

            'One XML call to the web service for every clause
            Dim objCurrentProducts As System.Xml.XmlElement = m_objQUAVOVEXPlusService.ReturnProductsByClauseNotation(objParentClause.Notation, objManufacturerNode.@quavovexPlusID, Settings.QUAVOVEXPlus.ClientName, Application.ProductVersion, Me.m_objLicenceInfo.CurrentUser.UserAccountID, Me.m_objLicenceInfo.CompanyName)

            ' A label is added only after the service has returned products, so this section never
            ' ends up as a lone label because of a failed call.
            If objCurrentProducts Is Nothing Then
                Return objAllowedValues.ToArray
            End If

            Dim objLabel As DotNetBar.LabelItem = Me.CreateLabel("QUAVOVEXPlusProds", " QUAVOVEX Plus")
            objLabel.Image = My.Resources.quavovex_plus_16x16
            objLabel.ImagePosition = eImagePosition.Left
            objLabel.PaddingLeft = 0

            objAllowedValues.Add(objLabel)

            Dim intCtr As Integer = 0
            Dim strExistingProductName As String = String.Empty
            Dim strQUAVOVEXPlusProductId As String = String.Empty

            ' The first Txt element gives the current product name and the first Man node's
            ' quavovexPlusID gives its product id; the pre-tick below needs both to match.
            If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                objKeywordXML = XElement.Parse(objKeyword.KeywordValue)
                'Maybe only select the first
                Dim objEleTxt As XElement = objKeywordXML.Descendants(XName.Get("Txt", "")).FirstOrDefault()

                'Need to try and find by both name and value
                If objEleTxt IsNot Nothing Then
                    strExistingProductName = objEleTxt.Value
                    Dim objManNodeKW As XElement = objKeywordXML.Descendants(XName.Get("Man", "")).FirstOrDefault()

                    If objManNodeKW IsNot Nothing Then
                        strQUAVOVEXPlusProductId = objManNodeKW.@quavovexPlusID
                    End If
                End If
            End If

            For Each objProd As System.Xml.XmlElement In objCurrentProducts.SelectNodes("//ProductInfo")
                ' The service result may hold products of other manufacturers; only those whose
                ' ManufacturerID equals the sibling's quavovexPlusID are shown.
                If String.Compare(objProd.SelectSingleNode("ManufacturerID").InnerText, objManufacturerNode.@quavovexPlusID) = 0 Then
                    intCtr += 1
                    Dim objTag As QUAVOVEXPlusProducRefItemTag
                    ' The tag records this keyword's id and the sibling Man node's id alongside
                    ' the product XML.
                    objTag = QUAVOVEXPlusProducRefItemTag.CreateItemTag(objKeyword.KeywordID, objManufacturerNode.@id, objProd)
                    Dim objBtn As New DotNetBar.ButtonItem("QUAVOVEXPlusProduct" & intCtr.ToString, objTag.DisplayTitle.Replace("&", "&&"))
                    objBtn.AutoCheckOnClick = True
                    objBtn.AutoCollapseOnClick = False

                    objBtn.Tag = objTag

                    ' A product is pre-checked only when its name matches the first Txt and its id
                    ' matches the quavovexPlusID of the first Man node in this keyword's value.
                    If Not String.IsNullOrEmpty(strExistingProductName) AndAlso String.Compare(objTag.ProductName, strExistingProductName) = 0 AndAlso String.Compare(objTag.QUAVOVEXPlusProductID, strQUAVOVEXPlusProductId) = 0 Then
                        objBtn.Checked = True
                    End If

                    ' Products titled "Contractor's choice" (any case) or starting with "As
                    ' drawing" are not listed here.
                    If String.Compare(objTag.DisplayTitle, "Contractor's choice", True) <> 0 AndAlso Not objTag.DisplayTitle.StartsWith("As drawing", StringComparison.CurrentCultureIgnoreCase) Then
                        AddHandler objBtn.CheckedChanged, AddressOf Me.SpecialItemClicked
                        objAllowedValues.Add(objBtn)
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Builds the QUAVOVEX Values section: a label, then the suggested values and suggested clauses
    ''' merged by their sort numbers, then the Manufacturer's standard and Existing special items
    ''' for non-work-section editors. Endpoint errors from the two service calls propagate to
    ''' DisplaySuperBox.
    ''' </summary>
    Private Function GetQUAVOVEXValues(ByVal objKeyword As Keyword, ByVal objType As EditorTypes)
        ' display all of the values for the selected value in the superbox
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        'Get values
        Dim objSuggestedValuesItems As DotNetBar.BaseItem()
        'Get Suggested clauses
        Dim objSuggestedClausesItems As DotNetBar.BaseItem()
        ' Values are keyed by ItemPosition and clauses by LinkSortOrder in one SortedList. For
        ' example, values at 1 and 3 and a clause at 2 show as value, clause, value.
        ' SortedList.Add throws if the comparer reports a key equal to one already present.
        Dim sortedItems As New SortedList(Of Integer, DevComponents.DotNetBar.BaseItem)(New Util.IntegerComparer)

        'Add the label
        Dim objQUAVOVEXValuesLabel As DotNetBar.LabelItem = Me.CreateLabel("QUAVOVEXValues", " QUAVOVEX Values")
        objQUAVOVEXValuesLabel.Image = My.Resources.quavovex_resources
        objQUAVOVEXValuesLabel.ImagePosition = eImagePosition.Left
        objQUAVOVEXValuesLabel.PaddingLeft = 0

        objAllowedValues.Add(objQUAVOVEXValuesLabel)

        objSuggestedValuesItems = Me.GetSuggestedValues(objKeyword)
        If objSuggestedValuesItems.Length > 0 Then
            For Each objItem As DevComponents.DotNetBar.BaseItem In objSuggestedValuesItems
                Dim objValueItemTag As SuggestedValueItemTag = DirectCast(objItem.Tag, SuggestedValueItemTag)
                sortedItems.Add(objValueItemTag.ItemPosition, objItem)
            Next
        End If

        ' Besides building buttons, this call fills m_objSuggestedClauses, which
        ' GetExistingClauses reads next in DisplaySuperBox.
        objSuggestedClausesItems = Me.GetSuggestedClauses(objKeyword)

        If objSuggestedClausesItems.Length > 0 Then
            For Each objItem As DevComponents.DotNetBar.BaseItem In objSuggestedClausesItems
                Dim objClauseItemTag As SuggestedClauseItemTag = DirectCast(objItem.Tag, SuggestedClauseItemTag)
                sortedItems.Add(objClauseItemTag.LinkSortOrder, objItem)
            Next
        End If

        objAllowedValues.AddRange(sortedItems.Values.ToArray)

        'Add Option to Add as a new Clause, 
        If objType <> EditorTypes.WorkSection Then

            Dim index As Integer

            ' The special item names continue from 1 and go up only when an item is actually
            ' added, giving "SpecialItem1" and "SpecialItem2" at most.
            index = 1
            Dim item As DotNetBar.BaseItem = Me.CreateSpecialItem(m_objKeyword.ParentEntity, "SpecialItem" & index.ToString, "Manufacturer's standard", m_objKeyword)
            If item IsNot Nothing Then
                index += 1
                objAllowedValues.Add(item)
            End If


            'add existing item
            If Not m_objSpecification.IsNewBuild.GetValueOrDefault() Then
                ' Existing is offered only when the specification is not marked as a new build;
                ' CreateSpecialItem also requires a clause parent entity.
                item = Me.CreateSpecialItem(m_objKeyword.ParentEntity, "SpecialItem" & index.ToString, "Existing", m_objKeyword)

                If item IsNot Nothing AndAlso objKeyword.KeywordType <> Keyword.KeywordTypes.MustIncludeClause Then
                    index += 1
                    objAllowedValues.Add(item)
                End If
            End If

        End If

        Return objAllowedValues.ToArray()
    End Function

    ''' <summary>
    ''' Returns a label with a blank title and an edit icon, followed by the Edit Office Values
    ''' button; errors from building the button propagate.
    ''' </summary>
    Private Function GetExtraOptions(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim btnEditOffValue As DotNetBar.ButtonItem = Nothing
        Dim objExtraOptionsLabel As DotNetBar.LabelItem = Nothing
        objExtraOptionsLabel = Me.CreateLabel("QUAVOVEXExtraOptions", " ")
        objExtraOptionsLabel.Image = My.Resources.Edited
        objExtraOptionsLabel.ImagePosition = eImagePosition.Left
        objExtraOptionsLabel.PaddingLeft = 0

        objAllowedValues.Add(objExtraOptionsLabel)

        ' This makes a service call to find out whether the office values are locked.
        btnEditOffValue = GetEditOfficeValueOption(objKeyword)

        objAllowedValues.Add(btnEditOffValue)

        Return objAllowedValues.ToArray()
    End Function

    ''' <summary>
    ''' Builds the button that opens the office values editor. The Tag keyword is what
    ''' EditOfficeValueClicked reads. Any exception, including service errors, is rethrown to
    ''' DisplaySuperBox.
    ''' </summary>
    Private Function GetEditOfficeValueOption(ByVal objKeyword As Keyword) As DotNetBar.ButtonItem
        Try
            Dim btnEditOffValue As DotNetBar.ButtonItem = Nothing
            btnEditOffValue = New ButtonItem("EditOfficeValue", "Edit Office Values List...")
            btnEditOffValue.Tag = objKeyword
            Dim objOnlineClient As New QUAVOVEXOnlineService.OfficeValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
            Dim strServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(Me.m_objLicenceInfo)
            Dim strKeywordID As String = m_objKeyword.QUAVOVEXKeywordID

            Dim baseID As Guid
            If objKeyword.OfficeMasterID.HasValue Then
                baseID = objKeyword.OfficeMasterID.Value
            ElseIf objKeyword.SourceKeywordID.HasValue Then
                baseID = objKeyword.SourceKeywordID.Value
            Else
                baseID = objKeyword.KeywordID
            End If
            ' The in-use test goes by baseID, while the lock data goes by QUAVOVEXKeywordID. While
            ' in use, the button stays disabled and gets no Click handler. The lock data must hold
            ' both CheckedOutBy and CheckedOutTime, or the lookup throws.
            If objOnlineClient.IsOfficeValueInUse2(strServiceToken, baseID) Then
                ' A disabled button has no Click handler, so a locked list cannot be opened from
                ' here.
                btnEditOffValue.Enabled = False
                Dim dicOVLockInfo As Dictionary(Of String, String) = objOnlineClient.GetOfficeValuesLockData(strServiceToken, strKeywordID)
                Dim strTooltip As String = "Locked by " & dicOVLockInfo.Item("CheckedOutBy") & " on " & dicOVLockInfo.Item("CheckedOutTime") & "  "
                btnEditOffValue.Tooltip = strTooltip
            Else
                btnEditOffValue.Enabled = True
                btnEditOffValue.Tooltip = Nothing
                AddHandler btnEditOffValue.Click, AddressOf EditOfficeValueClicked
            End If

            Return btnEditOffValue
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Event HandleEditOfficeValueClick(ByVal sender As Object, ByVal objKeyword As Keyword)

    ''' <summary>
    ''' Marks the office values as in use under the logged-in user and the current time, then raises
    ''' HandleEditOfficeValueClick from Finally. The editor request goes out even when marking
    ''' fails, and a failure is not reported.
    ''' </summary>
    Private Sub EditOfficeValueClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As ButtonItem = TryCast(sender, ButtonItem)

        If btn IsNot Nothing Then

            Dim objKeyword As Keyword = TryCast(btn.Tag, Keyword)

            If objKeyword IsNot Nothing Then
                Try
                    Dim strServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(Me.m_objLicenceInfo)
                    Dim strKeywordID As String = m_objKeyword.QUAVOVEXKeywordID

                    Dim baseID As Guid
                    If objKeyword.OfficeMasterID.HasValue Then
                        baseID = objKeyword.OfficeMasterID.Value
                    ElseIf objKeyword.SourceKeywordID.HasValue Then
                        baseID = objKeyword.SourceKeywordID.Value
                    Else
                        baseID = objKeyword.KeywordID
                    End If
                    Dim objOnlineClient As New QUAVOVEXOnlineService.OfficeValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
                    Dim strUser As String = UserUtility.LoggedInUserID
                    ' Uses the same id rule as the in-use check in GetEditOfficeValueOption, so
                    ' the lock this sets is what disables the button for other users.
                    objOnlineClient.AddOfficeValueInUse2(strServiceToken, baseID, strUser, Date.Now)
                Catch ex As Exception

                Finally
                    ' Raised for every click whose button carries a Keyword tag.
                    RaiseEvent HandleEditOfficeValueClick(Me, objKeyword)
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Gets the Office Values;ONLY available in the WorkSectionEditor 
    ''' Existing code can support call from both WorkSection Editor and Editor Types (RDL and RDLF);
    ''' Call from RDL is stopped, unless v1.5 behavior changes.
    ''' </summary>
    ''' <param name="objKeyword"></param>
    ''' <returns></returns>
    ''' <remarks> HandleEditOfficeValueClickEvent within SuperBoxManager raised from here;
    '''           if this function is deleted, delete the handler from SuperBoxManager also</remarks>
    Private Function GetOfficeValues(ByVal objKeyword As Keyword)
        ' Returns an empty array when there are no office values, so no lone header appears;
        ' otherwise the header comes first.
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        Dim arrOfficeValueMenuItems As DotNetBar.BaseItem() = Me.GetOfficeValueMenuItems(objKeyword)

        If arrOfficeValueMenuItems.Length > 0 Then

            Dim objOfficeValuesLabel As DotNetBar.LabelItem = Me.CreateLabel("OfficeValues", " Office Values")
            objOfficeValuesLabel.Image = My.Resources.office_masters
            objOfficeValuesLabel.ImagePosition = eImagePosition.Left
            objOfficeValuesLabel.PaddingLeft = 0

            objAllowedValues.Add(objOfficeValuesLabel)
            objAllowedValues.AddRange(arrOfficeValueMenuItems)
        End If

        Return objAllowedValues.ToArray()
    End Function

    ''' <summary>
    ''' This is placeholder function for displaying Office Master choices within Work Section Editor in v1.5; 
    ''' Refactoring needed to bring both Office Values and Office Masters in WSE;
    ''' This function will be deleted as part of refactoring for v1.5 change
    ''' </summary>
    ''' <param name="objKeyword"></param>
    ''' <returns></returns>
    ''' <remarks>Unused in v1.5 - Marked as obsolete and should be removed afte v1.5 release</remarks>
    <Obsolete("Unused in v1.5 - Marked as obsolete and should be removed afte v1.5 release")>
    Private Function GetOfficeValuesForWorkSectionEditor(ByVal objKeyword As Keyword)
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim btnEditOffValue As DotNetBar.ButtonItem = Nothing

        Dim arrOfficeValueMenuItems As DotNetBar.BaseItem() = Me.GetOfficeValueMenuItems(objKeyword)
        Dim objLabel As DotNetBar.LabelItem = Me.CreateLabel("OfficeValues", "Office Values")

        objAllowedValues.Add(objLabel)

        If arrOfficeValueMenuItems.Count > 0 Then
            objAllowedValues.AddRange(arrOfficeValueMenuItems)
        End If

        'Add in edit office value button for workselection editor only.
        btnEditOffValue = GetEditOfficeValueOption(objKeyword)
        objAllowedValues.Add(btnEditOffValue)

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Fetches the office values for the keyword and builds one checkable button per value. An
    ''' endpoint error is rethrown; any other error, including a Nothing result, returns the buttons
    ''' built so far.
    ''' </summary>
    Private Function GetOfficeValueMenuItems(objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim id As Guid

        ' Unlike the other id rules, an empty SourceKeywordID GUID counts as absent, so the
        ' keyword's own id is used then.
        If objKeyword.OfficeMasterID.HasValue Then
            id = objKeyword.OfficeMasterID.Value
        ElseIf objKeyword.SourceKeywordID IsNot Nothing AndAlso objKeyword.SourceKeywordID <> Guid.Empty Then
            id = objKeyword.SourceKeywordID
        Else
            id = objKeyword.KeywordID
        End If

        Try
            Dim objOnlineClient As New QUAVOVEXOnlineService.OfficeValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
            Dim strServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(Me.m_objLicenceInfo)
            Dim OfficeValuesInfoArray As QUAVOVEXOnlineService.clsOfficeValue() = objOnlineClient.GetOfficeValuesByKeywordID2(id, strServiceToken)
            If OfficeValuesInfoArray.Count > 0 Then
                Dim objBtn As DotNetBar.ButtonItem
                Dim intCtr As Integer = 0

                For Each onlineOV As QUAVOVEXOnlineService.clsOfficeValue In OfficeValuesInfoArray
                    intCtr += 1
                    Dim OfficeValueItemTag As SuggestedOfficeValueItemTag = SuggestedOfficeValueItemTag.CreateItemTag(onlineOV)
                    Dim strTitle As String = OfficeValueItemTag.DisplayTitle
                    strTitle = strTitle.Replace("&", "&&")

                    ' Office default values get an italic suffix through DotNetBar text markup;
                    ' the "&" doubling above keeps that markup intact.
                    If onlineOV._OfficeDefault Then
                        strTitle = strTitle & " - <i>Office default</i>"
                    End If

                    objBtn = New DotNetBar.ButtonItem("OfficeValue" & intCtr.ToString, strTitle)
                    objBtn.AutoCheckOnClick = True
                    objBtn.AutoCollapseOnClick = False
                    objBtn.Tag = OfficeValueItemTag

                    ' Office values combine freely with values and clauses, but ticking one
                    ' unticks any special item.
                    AddHandler objBtn.CheckedChanged, AddressOf OtherItemCheckChanged
                    objAllowedValues.Add(objBtn)
                Next

            End If
        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Same shape as GetOfficeValues: a header only when at least one office master button exists.
    ''' </summary>
    Private Function GetOfficeMasters(ByVal objKeyword As Keyword)
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim arrOfficeMasterMenuItems As DotNetBar.BaseItem() = Me.GetOfficeMasterMenuItems(objKeyword)
        If arrOfficeMasterMenuItems.Length > 0 Then

            Dim objOfficeMasterLabel As DotNetBar.LabelItem = Me.CreateLabel("OfficeMasters", " Office Master")
            objOfficeMasterLabel.Image = My.Resources.office_masters
            objOfficeMasterLabel.ImagePosition = eImagePosition.Left
            objOfficeMasterLabel.PaddingLeft = 0

            objAllowedValues.Add(objOfficeMasterLabel)
            objAllowedValues.AddRange(arrOfficeMasterMenuItems)
        End If
        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Lists office masters from a fresh GetSuperBoxResults3 call, separate from the cache. In the
    ''' office master editor, only entries whose _Entity_Type is set appear, and those checked out
    ''' by someone else or already present in the specification are shown disabled. Elsewhere, every
    ''' entry appears enabled.
    ''' </summary>
    Private Function GetOfficeMasterMenuItems(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Try
            Dim objOnlineClient As New QUAVOVEXOnlineService.SuperBoxClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuperBox)
            Dim strServiceToken As String = LicensingManager.GetObfuscatedWebServiceToken(Me.m_objLicenceInfo)
            Dim id As Guid

            If objKeyword.OfficeMasterID.HasValue Then
                id = objKeyword.OfficeMasterID.Value
            ElseIf objKeyword.SourceKeywordID.HasValue Then
                id = objKeyword.SourceKeywordID.Value
            Else
                id = objKeyword.KeywordID
            End If

            Dim OfficeMastersInfoArray As QUAVOVEXOnlineService.OfficeMasterInfoCompressed() = CType(objOnlineClient, QUAVOVEXOnlineService.SuperBox).GetSuperBoxResults3(objKeyword.SourceKeywordID, id, strServiceToken)._OfficeMastersCompressed

            If OfficeMastersInfoArray IsNot Nothing AndAlso OfficeMastersInfoArray.Any Then
                Dim objBtn As DotNetBar.ButtonItem
                Dim intCtr As Integer = 0
                ' The user and machine name are compared with each entry's check-out data to
                ' decide whether the current user may pick it.
                Dim currentuser As String = UserUtility.LoggedInUserID
                Dim currentuserMachineName As String = My.Computer.Name

                For Each Entry As QUAVOVEXOnlineService.OfficeMasterInfoCompressed In OfficeMastersInfoArray
                    intCtr += 1

                    'Show Office Masters according to Technical Content
                    If m_objSpecification.IsOfficeMasterEditor Then
                        If Entry._Entity_Type Then
                            Dim isCheckedOutBySameUser As Boolean = True
                            Dim isInitiallyAdded As Boolean = False
                            'Check if Office Master is checked out by same user
                            If (Not Entry._CheckedOutBy Is Nothing AndAlso Entry._CheckedOutBy <> currentuser) OrElse (Not Entry._CheckedOutMachineName Is Nothing AndAlso Entry._CheckedOutMachineName <> currentuserMachineName) Then
                                ' A missing user or machine name counts as a match, so an entry
                                ' with no check-out data stays enabled.
                                isCheckedOutBySameUser = False
                            End If
                            Try
                                'check already added office masters - tooltip?
                                If m_objSpecification.GetEntityByID(Entry._OfficeMaster_ID) IsNot Nothing Then
                                    ' An office master already present in the specification is
                                    ' disabled even when the current user has it checked out.
                                    isCheckedOutBySameUser = False
                                    isInitiallyAdded = True
                                End If
                            Catch ex As Exception

                            End Try

                            Dim objOfficeMasterTag As SuggestedClauseItemTag
                            objOfficeMasterTag = SuggestedClauseItemTag.CreateItemTag(MapOfficeMasterInfoToEntityClassificationItem(Entry))
                            Dim strTitle As String = objOfficeMasterTag.DisplayTitle

                            strTitle = strTitle.Replace("&", "&&")

                            ' Tags are appended after " - ", each followed by "; ". For example,
                            ' tags A and B give "Title - A; B; ".
                            If (Entry._Tags.ToList().Any()) Then
                                strTitle = strTitle & " - "
                                For Each Entr As QUAVOVEXOnlineService.OfficeMasterTagInfo In Entry._Tags.ToList()
                                    strTitle = strTitle & Entr._Tag & "; "
                                Next
                            End If

                            objBtn = New DotNetBar.ButtonItem("OfficeMaster" & intCtr.ToString, strTitle)
                            objBtn.AutoCheckOnClick = True
                            objBtn.AutoCollapseOnClick = False
                            objBtn.Tag = objOfficeMasterTag

                            'Disable office master and display checked out info in tooltip
                            If Not isCheckedOutBySameUser Then
                                ' Disabled entries are shown in italics with a lock image and a
                                ' tooltip that gives the reason; they get no check handler.
                                objBtn.FontItalic = True
                                If isInitiallyAdded Then
                                    objBtn.Tooltip = "Office master clause is already referenced in this clause item"
                                Else
                                    objBtn.Tooltip = "This office master is checked out for editing by " & Entry._CheckedOutBy & " on machine " & Entry._CheckedOutMachineName
                                End If

                                objBtn.Enabled = False
                                objBtn.Image = My.Resources.Locked_grey
                                objBtn.AutoCheckOnClick = False
                                'Set autocheck false AFTER checked and withold highlighted color
                            Else
                                AddHandler objBtn.CheckedChanged, AddressOf OtherItemCheckChanged
                            End If
                            objAllowedValues.Add(objBtn)
                        End If
                    Else
                        ' Outside the office master editor, entries are not filtered by type or
                        ' check-out state.
                        Dim objOfficeMasterTag As SuggestedClauseItemTag
                        objOfficeMasterTag = SuggestedClauseItemTag.CreateItemTag(MapOfficeMasterInfoToEntityClassificationItem(Entry))
                        Dim strTitle As String = objOfficeMasterTag.DisplayTitle

                        strTitle = strTitle.Replace("&", "&&")

                        If (Entry._Tags.ToList().Any()) Then
                            strTitle = strTitle & " - "
                            For Each Entr As QUAVOVEXOnlineService.OfficeMasterTagInfo In Entry._Tags.ToList()
                                strTitle = strTitle & Entr._Tag & "; "
                            Next
                        End If

                        objBtn = New DotNetBar.ButtonItem("OfficeMaster" & intCtr.ToString, strTitle)
                        objBtn.AutoCheckOnClick = True
                        objBtn.AutoCollapseOnClick = False
                        objBtn.Tag = objOfficeMasterTag

                        AddHandler objBtn.CheckedChanged, AddressOf OtherItemCheckChanged
                        objAllowedValues.Add(objBtn)
                    End If
                Next
            End If

        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try
        Return objAllowedValues.ToArray
    End Function

    'Create EntityClassificationItem for saving Office Master-----------
    Public Function MapOfficeMasterInfoToEntityClassificationItem(ByVal objOMI As QUAVOVEXOnlineService.OfficeMasterInfoCompressed) As QUAVOVEXOnlineService.EntityClassificationItem
        Dim objECI As New QUAVOVEXOnlineService.EntityClassificationItem
        objECI.IsOfficeMaster = True
        With objECI
            .ClauseID = objOMI._OfficeMaster_ID
            .ClauseNumber = objOMI._Clause_Number
            .EntitySortOrder = 0
            .FriendlyNotationShort = ""

            ' The body arrives compressed; it is decompressed and parsed once, and every later
            ' field reads from this element.
            Dim objDecompressedXElement As XElement = XElement.Parse(Util.Compression.Decompress(objOMI._CompressedBodyXml))

            ' The Group from the XML is replaced by the classification item's Group when one is
            ' attached, and it keeps that value.
            .Group = objDecompressedXElement.<PInf>.<ClsG>.Value
            If Not objOMI._QUAVOVEXEntityClassificationItem Is Nothing Then
                .Group = objOMI._QUAVOVEXEntityClassificationItem.Group
                .GroupClassificationItemID = objOMI._QUAVOVEXEntityClassificationItem.GroupClassificationItemID
                .GroupGuidanceID = objOMI._QUAVOVEXEntityClassificationItem.GroupGuidanceID
                .GroupName = objOMI._QUAVOVEXEntityClassificationItem.GroupName
                .SubGroup = objOMI._QUAVOVEXEntityClassificationItem.SubGroup
                .SubGroupClassificationItemID = objOMI._QUAVOVEXEntityClassificationItem.SubGroupClassificationItemID
                .SubGroupGuidanceID = objOMI._QUAVOVEXEntityClassificationItem.SubGroupGuidanceID
                .SubGroupName = objOMI._QUAVOVEXEntityClassificationItem.SubGroupName
                .WorkSection = objOMI._QUAVOVEXEntityClassificationItem.WorkSection
                .WorkSectionClassificationItemID = objOMI._QUAVOVEXEntityClassificationItem.WorkSectionClassificationItemID
                .WorkSectionGuidanceID = objOMI._QUAVOVEXEntityClassificationItem.WorkSectionGuidanceID
                .WorkSectionName = objOMI._QUAVOVEXEntityClassificationItem.WorkSectionName
            End If

            .GuidanceID = objDecompressedXElement.<guidanceID>.Value
            Dim blnIsClassificationVisible As Boolean
            If Boolean.TryParse(objDecompressedXElement.<IsClassificationVisible>.Value, blnIsClassificationVisible) Then
                .IsClassificationVisible = blnIsClassificationVisible
            End If

            .IsSchedule = False

            Dim dtmLastModifiedDate As New Date
            If Date.TryParse(objDecompressedXElement.<LastModifiedDate>.Value, dtmLastModifiedDate) Then
                .LastModifiedDate = dtmLastModifiedDate
            End If

            .QUAVOVEXPlusID = objDecompressedXElement.<QUAVOVEXPlusID>.Value
            .Notation = objDecompressedXElement.<Not>.Value
            ' SubGroup and WorkSection are always taken from the XML, because these assignments
            ' come after the classification copy.
            .SubGroup = objDecompressedXElement.<PInf>.<ClsSG>.Value
            .Title = objDecompressedXElement.<title>.Value
            .Type = CInt(objDecompressedXElement.Elements(XName.Get("type", "")).FirstOrDefault().Value)
            .WorkSection = objDecompressedXElement.<PInf>.<ClsWS>.Value

            ' For example, Group "A", SubGroup "B", WorkSection "C" and ClauseNumber 10 give
            ' "A-B-C/10".
            .FriendlyNotation = .Group & "-" & .SubGroup & "-" & .WorkSection & "/" & .ClauseNumber

            .LinkTitle = .Title

        End With

        Return objECI

    End Function

    ''' <summary>
    ''' Lists the suggested values for keywords that have a SourceKeywordID; others get an empty
    ''' array. With a cached SuperBox result, the values and the default come from it; otherwise a
    ''' direct service call supplies the values with no default. An endpoint error is rethrown.
    ''' </summary>
    Private Function GetSuggestedValues(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Try

            If objKeyword.SourceKeywordID IsNot Nothing Then
                Dim objSuggestedValue As QUAVOVEXOnlineService.SuggestedValue

                If m_objSuperboxServiceResult IsNot Nothing Then
                    objSuggestedValue = m_objSuperboxServiceResult._SuggestedValue

                    'add the default
                    If m_objSuperboxServiceResult._DefaultValue IsNot Nothing Then
                        Dim objSuggestedValueItemTag As SuggestedValueItemTag
                        objSuggestedValueItemTag = SuggestedValueItemTag.CreateItemTag(objSuggestedValue, m_objSuperboxServiceResult._DefaultValue)
                        ' The default value appears only when the cached result is used; the
                        ' direct service call yields no default button. Its name
                        ' "SuggestedValue-1" keeps it apart from the numbered values, which start
                        ' at "SuggestedValue1". Display order comes from ItemPosition in
                        ' GetQUAVOVEXValues, not from this list.
                        Dim objValueBtn As New DotNetBar.ButtonItem("SuggestedValue-1", objSuggestedValueItemTag.DisplayTitle & " - <i>QUAVOVEX default value</i>")
                        objValueBtn.AutoCheckOnClick = True
                        objValueBtn.AutoCollapseOnClick = False
                        objValueBtn.Tag = objSuggestedValueItemTag

                        AddHandler objValueBtn.CheckedChanged, AddressOf OtherItemCheckChanged

                        objAllowedValues.Add(objValueBtn)

                    End If
                Else
                    Dim objOnlineClient As New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
                    objSuggestedValue = objOnlineClient.GetSuggestedValuesByKeywordId(objKeyword.SourceKeywordID.Value)
                End If

                ' Buttons are named "SuggestedValue1" onward in service order; GetQUAVOVEXValues
                ' reorders them by ItemPosition.
                If objSuggestedValue IsNot Nothing AndAlso objSuggestedValue.Values IsNot Nothing Then

                    Dim objValueBtn As DotNetBar.ButtonItem
                    Dim intCtr As Integer = 0

                    For Each objValue As QUAVOVEXOnlineService.SuggestedValueResult In objSuggestedValue.Values
                        intCtr += 1
                        Dim objSuggestedValueItemTag As SuggestedValueItemTag
                        objSuggestedValueItemTag = SuggestedValueItemTag.CreateItemTag(objSuggestedValue, objValue)
                        objValueBtn = New DotNetBar.ButtonItem("SuggestedValue" & intCtr.ToString, objSuggestedValueItemTag.DisplayTitle)
                        objValueBtn.AutoCheckOnClick = True
                        objValueBtn.AutoCollapseOnClick = False
                        objValueBtn.Tag = objSuggestedValueItemTag

                        AddHandler objValueBtn.CheckedChanged, AddressOf OtherItemCheckChanged

                        objAllowedValues.Add(objValueBtn)
                    Next
                End If
            End If
        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Gets the local suggested values.
    ''' </summary>
    ''' <param name="objKeyword">The keyword.</param>
    ''' <param name="objType">Type of the value; can be From QUAVOVEX Plus or From Reserved Word.</param>
    ''' <returns></returns>
    Private Function GetLocalSuggestedValues(ByVal objKeyword As Keyword, ByVal objType As LocalSuggestedValue.LocalSuggestedValueTypes) As DotNetBar.BaseItem()
        ' Lists the keyword's locally stored suggested values of the given type. There is one
        ' button per Vls element with a non-empty title, and a header is inserted only when at
        ' least one button exists. Any error returns what was built so far.
        Dim lstAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim objLocalSuggestedVals As LocalSuggestedValue
        Dim objLocalSuggestedValueItemTag As LocalSuggestedValueItemTag
        Dim btnVal As ButtonItem
        Dim intCtr As Integer
        Dim lblTitle As LabelItem

        Try
            objLocalSuggestedVals = objKeyword.GetLocalSuggestedValues(objType)
            If Not objLocalSuggestedVals Is Nothing Then
                intCtr = 0

                For Each objValue As XElement In objLocalSuggestedVals.SuggestedValuesXML.Descendants(XName.Get("Vls", ""))
                    objLocalSuggestedValueItemTag = LocalSuggestedValueItemTag.CreateItemTag(objKeyword.KeywordID, objType, objValue)
                    ' Elements with an empty title are skipped without using up a button number.
                    If Not String.IsNullOrEmpty(objLocalSuggestedValueItemTag.DisplayTitle) Then
                        intCtr += 1

                        btnVal = New ButtonItem("LocalSuggestedValue" & intCtr.ToString, objLocalSuggestedValueItemTag.DisplayTitle)
                        btnVal.AutoCheckOnClick = True
                        btnVal.AutoCollapseOnClick = False
                        btnVal.Tag = objLocalSuggestedValueItemTag

                        AddHandler btnVal.CheckedChanged, AddressOf OtherItemCheckChanged

                        lstAllowedValues.Add(btnVal)
                    End If
                Next

                ' The header text depends on the value type, and it goes in at index 0 so it is
                ' listed above the buttons.
                If intCtr > 0 Then
                    Dim strText As String
                    If objType = LocalSuggestedValue.LocalSuggestedValueTypes.FromQUAVOVEXPlus Then
                        strText = "From QUAVOVEX Plus"
                    Else
                        strText = "Office Values"
                    End If

                    lblTitle = Me.CreateLabel("LocalSuggestedValues", strText)
                    lstAllowedValues.Insert(0, lblTitle)
                End If
            End If
        Catch ex As Exception

        End Try

        Return lstAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Fetches the suggested sub-entities for the keyword's SourceKeywordID. It keeps the full list
    ''' for the New clause command, records the shown notations in m_objSuggestedClauses, and builds
    ''' one checkable button each. An endpoint error is rethrown.
    ''' </summary>
    Private Function GetSuggestedClauses(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        Try
            If objKeyword.SourceKeywordID IsNot Nothing Then
                Dim arrSuggestedEntities As QUAVOVEXOnlineService.EntityClassificationItem()
                Dim objSuggestedClauseItemTag As SuggestedClauseItemTag
                Dim objClauseBtn As DotNetBar.ButtonItem


                Dim objSuggestedEntitiesOnlineClient As New QUAVOVEXOnlineService.SuggestedEntitiesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedEntities)
                arrSuggestedEntities = objSuggestedEntitiesOnlineClient.GetSuggestedSubEntities2(objKeyword.SourceKeywordID.Value)
                'Added for office master
                Me.m_objSuggestedClausesMoreInfo = New List(Of QUAVOVEXOnlineService.EntityClassificationItem)()
                ' The full list is kept before filtering, so the New clause command also sees
                ' entities hidden below.
                Me.m_objSuggestedClausesMoreInfo.AddRange(arrSuggestedEntities)

                If arrSuggestedEntities.Length > 0 Then
                    Dim intCtr As Integer = 0
                    For Each objSuggestedEntity As QUAVOVEXOnlineService.EntityClassificationItem In arrSuggestedEntities
                        ' In the office master editor, clause entities are neither shown nor
                        ' recorded as notations, so GetExistingClauses does not list them either.
                        If Me.m_objSpecification.IsOfficeMasterEditor AndAlso
                            objSuggestedEntity.Type = DorvaBex.Entity.enumEntityType.ClauseEntity Then
                            Continue For
                        End If

                        intCtr += 1
                        objSuggestedClauseItemTag = SuggestedClauseItemTag.CreateItemTag(objSuggestedEntity)
                        ' Appended, not replaced; DisplaySuperBox resets the list before each
                        ' build.
                        m_objSuggestedClauses.Add(objSuggestedClauseItemTag.Notation)
                        objClauseBtn = New DotNetBar.ButtonItem("SuggestedClause" & intCtr.ToString, objSuggestedClauseItemTag.DisplayTitle)
                        objClauseBtn.AutoCheckOnClick = True
                        objClauseBtn.AutoCollapseOnClick = False
                        objClauseBtn.Tag = objSuggestedClauseItemTag

                        AddHandler objClauseBtn.CheckedChanged, AddressOf OtherItemCheckChanged

                        objAllowedValues.Add(objClauseBtn)
                    Next

                End If
            End If
        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' A plain command button, not checkable. Its Tag holds the keyword for AsClauseClicked.
    ''' </summary>
    Private Function GetAsClauseOption(ByVal objKeyword As Keyword) As DotNetBar.ButtonItem
        Dim btnAsClause As New DotNetBar.ButtonItem("AsClause", "As clause...")
        btnAsClause.Tag = objKeyword
        AddHandler btnAsClause.Click, AddressOf AsClauseClicked
        Return btnAsClause
    End Function

    Public Event HandleAsClauseClicked(ByVal sender As System.Object, ByVal objKeyword As DorvaBex.Keyword)

    Private Sub AsClauseClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objButtonItem As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objButtonItem IsNot Nothing Then
            Dim objDestinationKeyword As Keyword = TryCast(objButtonItem.Tag, Keyword)
            ' The event gets the specification's own keyword object with that id; if the
            ' specification has none, nothing is raised.
            Dim objSourceKeyword As Keyword = m_objSpecification.GetKeywordByID(objDestinationKeyword.KeywordID)
            If objSourceKeyword IsNot Nothing Then
                RaiseEvent HandleAsClauseClicked(Me, objSourceKeyword)
            End If
        End If
    End Sub

    Private Function GetNewClauseOption(ByVal objKeyword As Keyword) As DotNetBar.ButtonItem
        Dim btnAsClause As New DotNetBar.ButtonItem("NewClause", "New clause...")
        btnAsClause.Tag = objKeyword
        AddHandler btnAsClause.Click, AddressOf NewClauseClicked
        Return btnAsClause
    End Function

    Public Event HandleNewClauseClicked(ByVal sender As System.Object, ByVal objKeyword As DorvaBex.Keyword, ByVal objSuggestedClauses As QUAVOVEXOnlineService.EntityClassificationItem())

    ''' <summary>
    ''' Raises HandleNewClauseClicked with the keyword and the suggested entities from the last
    ''' GetSuggestedClauses call, or Nothing if none was made yet.
    ''' </summary>
    Private Sub NewClauseClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objButtonItem As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objButtonItem IsNot Nothing Then
            Dim objDestinationKeyword As Keyword = TryCast(objButtonItem.Tag, Keyword)
            If objDestinationKeyword IsNot Nothing Then
                Dim suggestedClauses As QUAVOVEXOnlineService.EntityClassificationItem() = Nothing
                If Me.m_objSuggestedClausesMoreInfo IsNot Nothing Then
                    suggestedClauses = Me.m_objSuggestedClausesMoreInfo.ToArray()
                End If
                RaiseEvent HandleNewClauseClicked(Me, objDestinationKeyword, suggestedClauses)
            End If
        End If
    End Sub

    Public Event HandleCustomManufacturerClicked(ByVal sender As System.Object, ByVal objKeyword As DorvaBex.Keyword)
    ''' <summary>
    ''' Raises HandleCustomManufacturerClicked for the keyword held in the button's Tag; buttons
    ''' without a Keyword tag are ignored.
    ''' </summary>
    Private Sub CustomManufacturerClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objButtonItem As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objButtonItem IsNot Nothing Then
            Dim objDestinationKeyword As Keyword = TryCast(objButtonItem.Tag, Keyword)
            If objDestinationKeyword IsNot Nothing Then
                RaiseEvent HandleCustomManufacturerClicked(Me, objDestinationKeyword)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists clauses of this specification that match the suggestions or are already linked.
    ''' Entities found by the suggested notations come first, ticked when currently linked. Linked
    ''' clauses the suggestions did not cover follow. Excluded entities and duplicates are skipped,
    ''' and a header is inserted only when any button exists.
    ''' </summary>
    Private Function GetExistingClauses(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Try
            Dim objExistingClauseItemTag As ExistingClauseItemTag
            Dim dicCurrentLinkedClauses As New Dictionary(Of String, Object)
            Dim dicClauseTracking As New Dictionary(Of Guid, Object)
            Dim linkedClausesNotSuggested As New Dictionary(Of String, Object)

            If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then

                ' Current links are taken from the keyword's child entity links. An RlEnt in the
                ' value counts as linked only if it is also one of these.
                Dim lstCurrentLinks As List(Of Guid) = (From f In objKeyword.GetChildEntityLinks Select f.ChildEntityID).ToList()
                Dim parsedchildlinks As XElement() = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace).Descendants(XName.Get("RlEnt", "")).ToArray()
                Dim lnkID As Guid

                For Each objChildEntityLink As XElement In parsedchildlinks
                    ' Ids that are not valid GUIDs and repeated ids are ignored, so each linked
                    ' clause is counted once.
                    If Guid.TryParse(objChildEntityLink.@id, lnkID) AndAlso lstCurrentLinks.Contains(lnkID) AndAlso Not dicCurrentLinkedClauses.ContainsKey(objChildEntityLink.@id) Then
                        dicCurrentLinkedClauses.Add(objChildEntityLink.@id, Nothing)
                        linkedClausesNotSuggested.Add(objChildEntityLink.@id, Nothing)
                    End If
                Next
            End If

            Dim intCtr As Integer = 0
            ' Depends on m_objSuggestedClauses having been filled by GetSuggestedClauses in this
            ' display; an empty list yields only the already-linked part.
            Dim lstSuggestedEntities As List(Of DorvaBex.Entity) = DorvaBex.Entity.GetEntitiesByNotations(m_objSpecification, m_objSuggestedClauses)
            For Each objEnt As DorvaBex.Entity In lstSuggestedEntities

                If objEnt.IsExcluded Then Continue For
                ' An entity reached through two notations still gets one button.
                If dicClauseTracking.ContainsKey(objEnt.EntityID) Then Continue For

                dicClauseTracking.Add(objEnt.EntityID, Nothing)

                'Build item
                intCtr += 1
                objExistingClauseItemTag = ExistingClauseItemTag.CreateItemTag(objEnt)
                Dim btnSuggestedEntities As New DotNetBar.ButtonItem("ExistingClause" & intCtr.ToString, objExistingClauseItemTag.DisplayTitle)
                btnSuggestedEntities.AutoCheckOnClick = True
                btnSuggestedEntities.AutoCollapseOnClick = False
                btnSuggestedEntities.Tag = objExistingClauseItemTag

                'Check the box
                If dicCurrentLinkedClauses.ContainsKey(objEnt.EntityID.ToString()) Then
                    btnSuggestedEntities.Checked = True
                End If

                ' Whatever remains in linkedClausesNotSuggested after this loop is a current
                ' link that the suggestions did not cover. Those links are listed after the
                ' suggested clauses.
                If linkedClausesNotSuggested.ContainsKey(objEnt.EntityID.ToString()) Then
                    linkedClausesNotSuggested.Remove(objEnt.EntityID.ToString())
                End If

                AddHandler btnSuggestedEntities.CheckedChanged, AddressOf OtherItemCheckChanged

                objAllowedValues.Add(btnSuggestedEntities)

            Next

            'Added clauses are not displayed in Superbox
            If linkedClausesNotSuggested.Any Then
                ' Each remaining id is looked up by GUID; ids with no entity in the specification,
                ' or whose entity is excluded, get no button.
                For Each strClauseId As String In linkedClausesNotSuggested.Keys
                    Dim clauseId As Guid
                    If Guid.TryParse(strClauseId, clauseId) Then
                        Dim objEnt As Entity = m_objSpecification.GetEntityByID(clauseId)
                        If objEnt IsNot Nothing AndAlso Not objEnt.IsExcluded AndAlso Not dicClauseTracking.ContainsKey(objEnt.EntityID) Then


                            dicClauseTracking.Add(objEnt.EntityID, Nothing)

                            'Build item
                            intCtr += 1
                            objExistingClauseItemTag = ExistingClauseItemTag.CreateItemTag(objEnt)
                            Dim btnSuggestedEntities As New DotNetBar.ButtonItem("ExistingClause" & intCtr.ToString, objExistingClauseItemTag.DisplayTitle)
                            btnSuggestedEntities.AutoCheckOnClick = True
                            btnSuggestedEntities.AutoCollapseOnClick = False
                            btnSuggestedEntities.Tag = objExistingClauseItemTag
                            'Check the box
                            If dicCurrentLinkedClauses.ContainsKey(objEnt.EntityID.ToString()) Then
                                btnSuggestedEntities.Checked = True
                            End If
                            AddHandler btnSuggestedEntities.CheckedChanged, AddressOf OtherItemCheckChanged

                            objAllowedValues.Add(btnSuggestedEntities)
                        End If
                    End If
                Next
            End If

            If objAllowedValues.Count > 0 Then
                Dim objLabel As LabelItem
                ' The header wording depends on whether this is the office master editor.
                If Not Me.m_objSpecification.IsOfficeMasterEditor Then
                    objLabel = Me.CreateLabel("ExistingClauses", "Already Used in this Job")
                Else
                    objLabel = Me.CreateLabel("ExistingClauses", "Already Used in this Office Master")
                End If

                objAllowedValues.Insert(0, objLabel)
            End If
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Offers tools when any RlEnt in the keyword value has a missing attribute: a remove button, a
    ''' report button (not in the office master editor) and a help button, under a warning header.
    ''' Otherwise it returns an empty array.
    ''' </summary>
    Private Function GetMissingClauses(ByVal objKeyword As Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        Try
            Dim objKeywordXML As XElement = Nothing
            ' A Nothing value skips the check; an empty string fails to parse and is swallowed by
            ' the handler, giving an empty result.
            If objKeyword.KeywordValue IsNot Nothing Then objKeywordXML = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
            If objKeywordXML IsNot Nothing Then
                If objKeywordXML.Descendants(XName.Get("RlEnt", "")).Where(Function(xl) xl.@missing IsNot Nothing).Select(Function(xl) xl).Any Then
                    Dim objButton As DotNetBar.ButtonItem

                    objButton = New DotNetBar.ButtonItem("BrokenLinkRemove", "Remove broken clause links")
                    objButton.AutoCollapseOnClick = False
                    ' Remove runs the normal OK path. Links not kept by a ticked existing clause
                    ' go to the delete list in ParseSelectedClauses.
                    AddHandler objButton.Click, AddressOf Me.DoOKClick
                    objAllowedValues.Add(objButton)

                    If Not Me.m_objSpecification.IsOfficeMasterEditor Then
                        objButton = New DotNetBar.ButtonItem("BrokenLinkReport", "View report...")
                        objButton.AutoCollapseOnClick = False
                        AddHandler objButton.Click, AddressOf Me.ShowBrokenReport
                        objAllowedValues.Add(objButton)
                    End If

                    objButton = New DotNetBar.ButtonItem("BrokenLinkHelp", "More info...")
                    objButton.AutoCollapseOnClick = False
                    AddHandler objButton.Click, AddressOf Me.ShowBrokenHelp
                    objAllowedValues.Add(objButton)
                End If
            End If

            If objAllowedValues.Count > 0 Then
                Dim objLabel As LabelItem

                objLabel = Me.CreateLabel("MissingLinks", "Broken Clause Links")
                objLabel.Image = My.Resources.Warning_16x16
                objLabel.ImagePosition = eImagePosition.Left
                objLabel.PaddingLeft = 0

                objAllowedValues.Insert(0, objLabel)
            End If
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function


    ''' <summary>
    ''' Builds the contractor's selection section. Submit proposals is offered for every keyword
    ''' except MustIncludeClause. For a clause parent, exactly one of Contractor's choice or
    ''' Contractor's design appears, depending on whether the keyword is the system manufacturer
    ''' keyword. Other parents get Contractor's choice but never Contractor's design.
    ''' </summary>
    Private Function GetContractorsSelectionItems(ByVal objKeyword As DorvaBex.Keyword) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim strSpecialItems() As String = New String() {"Contractor's choice", "Contractor's design", "Submit proposals"}

        Try
            Dim objContractDesignLabel As DotNetBar.LabelItem = Me.CreateLabel("ContractorDesign", " Contractor's Selection")
            objContractDesignLabel.Image = My.Resources.contractor_design
            objContractDesignLabel.ImagePosition = eImagePosition.Left
            objContractDesignLabel.PaddingLeft = 0

            objAllowedValues.Add(objContractDesignLabel)

            ' Numbering starts at 1 and goes up only for items actually created, so names stay
            ' consecutive.
            Dim intCtr As Integer = 1
            Dim strItemName As String
            Dim s As DevComponents.DotNetBar.ButtonItem

            'Add the existing items
            For Each strItem As String In strSpecialItems
                strItemName = "ContractorDesign" & intCtr.ToString
                ' Availability is judged on m_objKeyword's parent entity but on objKeyword's type
                ' and AuthEnvID; DisplaySuperBox passes the same keyword for both.
                s = CreateSpecialItem(m_objKeyword.ParentEntity, strItemName, strItem, objKeyword)
                If s IsNot Nothing Then
                    intCtr += 1
                    objAllowedValues.Add(s)
                End If
            Next

        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Builds the cross-reference section. Outside the office master editor, manufacturer-type
    ''' keywords get only the Custom manufacturer button. Otherwise, As clause and New clause are
    ''' added unless boolDocumentOnly is set, plus an "As document" button when the specification
    ''' has drawings or documents.
    ''' </summary>
    Private Function GetCrossReferenceItems(ByVal objKeyword As DorvaBex.Keyword, Optional ByVal boolDocumentOnly As Boolean = False) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        Try
            Dim objCrossReferenceLabel As DotNetBar.LabelItem = Me.CreateLabel("CrossRef", " Cross reference")
            objCrossReferenceLabel.Image = My.Resources.cross_reference
            objCrossReferenceLabel.ImagePosition = eImagePosition.Left
            objCrossReferenceLabel.PaddingLeft = 0


            objAllowedValues.Add(objCrossReferenceLabel)

            If Not Me.m_objSpecification.IsOfficeMasterEditor Then

                If String.Compare(objKeyword.AuthEnvID, Keyword.MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.SUPPLIED_BY_KEYWORD_ID) = 0 Then
                    Dim objCustomManuButton As DotNetBar.ButtonItem = Nothing
                    objCustomManuButton = New DotNetBar.ButtonItem("QUAVOVEXPlusManufacturerCustomManufacturer", "Custom manufacturer...")
                    objCustomManuButton.Image = My.Resources.manufacturer_icon_16x16
                    objCustomManuButton.ImagePosition = eImagePosition.Left
                    objCustomManuButton.Tag = objKeyword
                    AddHandler objCustomManuButton.Click, AddressOf CustomManufacturerClicked
                    objAllowedValues.Add(objCustomManuButton)

                    ' This early return also leaves out the "As document" button for
                    ' manufacturer-type keywords.
                    Return objAllowedValues.ToArray
                End If


            End If

            If Not boolDocumentOnly Then
                Dim objBtn As DotNetBar.ButtonItem

                'Add the As Clause option
                objBtn = Me.GetAsClauseOption(objKeyword)
                objAllowedValues.Add(objBtn)

                'Add the New Clause option
                objBtn = Me.GetNewClauseOption(objKeyword)
                objAllowedValues.Add(objBtn)
            End If

            'Add the drawing and document selection items
            Dim objDrawingAndDocs As System.Collections.Generic.List(Of DrawingAndDocument) = m_objSpecification.GetDrawingsAndDocuments

            ' The document list itself is built later, the first time the mouse enters the button;
            ' here only its presence is checked.
            If objDrawingAndDocs.Count >= 1 Then
                m_objDocumentsButtonItem = New DotNetBar.ButtonItem("DrawAndDocAsDoc", "As document")
                m_objDocumentsButtonItem.AutoCheckOnClick = False
                m_objDocumentsButtonItem.AutoCollapseOnClick = True

                ' The handler removes itself after the first fill, so the list is built once per
                ' button.
                AddHandler m_objDocumentsButtonItem.MouseEnter, AddressOf m_objDocumentsButtonItem_MouseHover

                ' Gives the button a sub-item before the real list is loaded; the hover handler
                ' clears it first.
                Dim objDummyCommand As New ButtonItem()
                m_objDocumentsButtonItem.SubItems.Add(objDummyCommand)

                objAllowedValues.Add(m_objDocumentsButtonItem)
            End If


        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Fills the "As document" submenu from the specification's drawings and documents. They are
    ''' grouped under Drawings, Documents and Bill of quantities, each group with its own header.
    ''' Entries whose text equals a Doc value in the keyword are ticked. Groups with no entries are
    ''' left out.
    ''' </summary>
    Private Sub AddDrawingAndDocumentItems()

        Dim objBtn As DotNetBar.ButtonItem
        Dim intCtr As Integer = 1
        Dim strItemName As String

        'First get the selected doc
        Dim lstDocs As New List(Of String)()

        ' The Doc element values are compared with button texts, which are the reference and title
        ' joined by a space, such as "D01 Site plan".
        If Not String.IsNullOrEmpty(Me.m_objKeyword.KeywordValue) Then

            Dim objDocsNodeKW() As XElement = XElement.Parse(Me.m_objKeyword.KeywordValue).Descendants(XName.Get("Doc", "")).ToArray()

            For Each objDocsKW As XElement In objDocsNodeKW
                lstDocs.Add(objDocsKW.Value)
            Next

        End If
        Dim objDrawingItems As New List(Of DotNetBar.BaseItem)
        Dim objDocumentItems As New List(Of DotNetBar.BaseItem)
        Dim objBOfQItems As New List(Of DotNetBar.BaseItem)

        Dim objTitle As DotNetBar.LabelItem = Me.CreateLabel("DrawAndDocs_Drawings", "Drawings")
        objDrawingItems.Add(objTitle)

        objTitle = Me.CreateLabel("DrawAndDocs_Docs", "Documents")
        objDocumentItems.Add(objTitle)

        objTitle = Me.CreateLabel("DrawAndDocs_BOfQs", "Bill of quantities")
        objBOfQItems.Add(objTitle)

        ' One counter runs across all three groups, so names stay unique within the submenu.
        For Each objDrawingAndDoc As DrawingAndDocument In m_objSpecification.GetDrawingsAndDocuments

            strItemName = "DrawAndDocs" & intCtr.ToString()

            objBtn = New DotNetBar.ButtonItem(strItemName, objDrawingAndDoc.Reference & " " & objDrawingAndDoc.Title)
            objBtn.AutoCheckOnClick = True
            objBtn.AutoCollapseOnClick = False

            Dim objItemTag As DrawingAndDocumentItemTag = DrawingAndDocumentItemTag.CreateItemTag(objDrawingAndDoc)
            objBtn.Tag = objItemTag

            AddHandler objBtn.CheckedChanged, AddressOf OtherItemCheckChanged


            intCtr += 1

            ' Entries of any other type get a button that is never added to the submenu.
            Select Case objDrawingAndDoc.Type
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Drawing
                    objDrawingItems.Add(objBtn)
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Document
                    objDocumentItems.Add(objBtn)
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.BillOfQuantities
                    objBOfQItems.Add(objBtn)
            End Select

            For Each strDoc As String In lstDocs
                If String.Compare(strDoc, objBtn.Text) = 0 Then
                    objBtn.Checked = True
                End If
            Next
        Next

        If objDrawingItems.Count > 1 Then
            m_objDocumentsButtonItem.SubItems.AddRange(objDrawingItems.ToArray())
        End If

        If objDocumentItems.Count > 1 Then
            m_objDocumentsButtonItem.SubItems.AddRange(objDocumentItems.ToArray())
        End If

        If objBOfQItems.Count > 1 Then
            m_objDocumentsButtonItem.SubItems.AddRange(objBOfQItems.ToArray())
        End If

    End Sub

    ''' <summary>
    ''' Lists every space of the specification, ticking those whose SpaceID text appears anywhere in
    ''' the keyword value. The header is always present, so DisplayLocationKeywordSuperBox shows the
    ''' section only when at least one space exists.
    ''' </summary>
    Private Function GetSpacesItems() As DotNetBar.BaseItem()

        Dim objBtn As DotNetBar.ButtonItem
        Dim intCtr As Integer = 1
        Dim strItemName As String
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)

        Dim objSpacesTitle As DotNetBar.LabelItem = Me.CreateLabel("Spaces_Title", "  Spaces")
        objSpacesTitle.Image = My.Resources.spaces_details_16x16
        objSpacesTitle.ImagePosition = eImagePosition.Left
        objSpacesTitle.PaddingLeft = 0
        objAllowedValues.Add(objSpacesTitle)

        ' A Nothing keyword value is replaced by an empty string, so the Contains test below never
        ' sees Nothing.
        Dim strKeywordValue As String = If(m_objKeyword.KeywordValue <> Nothing, m_objKeyword.KeywordValue, "")

        ' The spaces cache is primed before GetSpaces is read.
        m_objSpecification.CacheAccessor.PrimeSpaces()

        For Each objSpace As Space In m_objSpecification.GetSpaces

            strItemName = "Spaces" & intCtr.ToString()
            objBtn = New DotNetBar.ButtonItem(strItemName, objSpace.Title)
            objBtn.AutoCheckOnClick = True
            objBtn.AutoCollapseOnClick = False

            If strKeywordValue.Contains(objSpace.SpaceID.ToString()) Then
                objBtn.Checked = True
            End If

            Dim objItemTag As SpacesItemTag = SpacesItemTag.CreateItemTag(objSpace)
            objBtn.Tag = objItemTag

            AddHandler objBtn.CheckedChanged, AddressOf OtherItemCheckChanged

            intCtr += 1
            objAllowedValues.Add(objBtn)
        Next

        Return objAllowedValues.ToArray
    End Function


    ''' <summary>
    ''' On first hover, clears the placeholder, builds the real document entries, then unhooks
    ''' itself so later hovers keep the same entries and their ticks.
    ''' </summary>
    Private Sub m_objDocumentsButtonItem_MouseHover(sender As Object, e As EventArgs)
        If m_objDocumentsButtonItem.SubItems.Count > 0 Then
            m_objDocumentsButtonItem.SubItems.Clear()
        End If

        AddDrawingAndDocumentItems()
        RemoveHandler m_objDocumentsButtonItem.MouseEnter, AddressOf m_objDocumentsButtonItem_MouseHover
    End Sub


    ''' <summary>
    ''' Builds one special choice button, or returns Nothing when it does not apply.
    ''' MustIncludeClause keywords get none. Each name has its own parent-entity and AuthEnvID
    ''' rules, and unknown names get none. The button is pre-ticked from the keyword's SelectionMode
    ''' bits.
    ''' </summary>
    Private Function CreateSpecialItem(ByVal objParentEntity As DorvaBex.Entity, ByVal strItemKey As String, ByVal strItemName As String, ByVal objKeyword As DorvaBex.Keyword) As DotNetBar.ButtonItem
        If objKeyword.KeywordType = Keyword.KeywordTypes.MustIncludeClause Then
            Return Nothing
        End If
        Dim btnSuggestedEntities As DotNetBar.ButtonItem
        Dim objSpecialItem As QUAVOVEXSpecialItemTag

        Select Case strItemName
            Case "Submit proposals"
                objSpecialItem = QUAVOVEXSpecialItemTag.CreateItemTag(ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.SubmitProposals, strItemName)
            Case "Contractor's choice"
                objSpecialItem = QUAVOVEXSpecialItemTag.CreateItemTag(ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.ContractorsChoice, strItemName)
                ' Contractor's choice needs a parent, and for a clause parent only the system
                ' manufacturer keyword qualifies.
                If objParentEntity Is Nothing OrElse (objParentEntity.Type = DorvaBex.Entity.enumEntityType.ClauseEntity AndAlso objKeyword.AuthEnvID <> Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) Then
                    Return Nothing
                End If
            Case "Contractor's design"
                objSpecialItem = QUAVOVEXSpecialItemTag.CreateItemTag(ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.ContractorsDesign, strItemName)
                ' Contractor's design needs a clause parent and any keyword other than the system
                ' manufacturer keyword: the exact opposite of the clause case above.
                If objParentEntity Is Nothing OrElse objParentEntity.Type <> DorvaBex.Entity.enumEntityType.ClauseEntity OrElse objKeyword.AuthEnvID = Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID Then
                    Return Nothing
                End If
            Case "Existing"
                objSpecialItem = QUAVOVEXSpecialItemTag.CreateItemTag(ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.ExistingPermanentService, strItemName)
                If objParentEntity Is Nothing OrElse objParentEntity.Type <> DorvaBex.Entity.enumEntityType.ClauseEntity Then
                    Return Nothing
                End If
            Case "Manufacturer's standard"
                objSpecialItem = QUAVOVEXSpecialItemTag.CreateItemTag(ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.ManufacturerStandardSelections, strItemName)
                ' Manufacturer's standard needs an associated-entity parent and is never offered
                ' on the five manufacturer, product or supplier keyword types.
                If objParentEntity Is Nothing OrElse objParentEntity.Type <> DorvaBex.Entity.enumEntityType.AssociatedEntity Then
                    Return Nothing
                End If
                If String.Compare(objKeyword.AuthEnvID, Keyword.MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.PRODUCT_REFERENCE_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.SYSTEM_REFERENCE_KEYWORD_ID) = 0 OrElse String.Compare(objKeyword.AuthEnvID, Keyword.SUPPLIED_BY_KEYWORD_ID) = 0 Then
                    Return Nothing
                End If
            Case Else
                Return Nothing
        End Select
        btnSuggestedEntities = New DotNetBar.ButtonItem(strItemKey, objSpecialItem.DisplayTitle)
        btnSuggestedEntities.AutoCheckOnClick = True
        btnSuggestedEntities.AutoCollapseOnClick = False
        btnSuggestedEntities.Tag = objSpecialItem

        ' Ticked when every bit of SelectionMode is also set in the tag type. For example, a tag
        ' value of 4 with mode 4 gives 4 And 4 = 4, so it is ticked; mode 6 gives 4, which is not
        ' 6, so it stays unticked.
        If objKeyword.SelectionMode > 0 AndAlso (objSpecialItem.QUAVOVEXSpecialTagType And objKeyword.SelectionMode) = (objKeyword.SelectionMode) Then
            btnSuggestedEntities.Checked = True
        End If

        ' Wired to Click rather than CheckedChanged, so only a user click runs the exclusivity
        ' logic; setting Checked in code does not.
        AddHandler btnSuggestedEntities.Click, AddressOf Me.SpecialItemClicked
        Return btnSuggestedEntities
    End Function

    ''' <summary>
    ''' Makes the sender the only ticked button by unticking every other ticked button at the top
    ''' level and one submenu level down, then refreshes the count. It does nothing when the sender
    ''' is not ticked.
    ''' </summary>
    Private Sub SpecialItemClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objBtn As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objBtn IsNot Nothing AndAlso objBtn.Checked Then
            For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
                If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem Then
                    Dim objButton As DevComponents.DotNetBar.ButtonItem = CType(objItem, DevComponents.DotNetBar.ButtonItem)
                    ' Unticking others raises their CheckedChanged handlers; OtherItemCheckChanged
                    ' only recounts on an untick, so this does not recurse.
                    If objButton.Checked AndAlso objButton IsNot objBtn Then
                        objButton.Checked = False
                    End If

                    If objButton.SubItems.Count > 0 Then
                        For Each objSubItem As DevComponents.DotNetBar.BaseItem In objButton.SubItems
                            If TypeOf objSubItem Is DevComponents.DotNetBar.ButtonItem Then
                                Dim objSubButton As DevComponents.DotNetBar.ButtonItem = CType(objSubItem, DevComponents.DotNetBar.ButtonItem)
                                If objSubButton.Checked AndAlso objSubButton IsNot objBtn Then
                                    objSubButton.Checked = False
                                End If
                            End If
                        Next
                    End If


                End If
            Next
            UpdateNumOfCheckedItems()
        End If
    End Sub

    ''' <summary>
    ''' Lets values, clauses, office values and documents be combined, but drops any top-level
    ''' special item when one of them is ticked. Sub-buttons and non-special tags are untouched. The
    ''' count is refreshed either way.
    ''' </summary>
    Private Sub OtherItemCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objBtn As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objBtn IsNot Nothing AndAlso objBtn.Checked Then
            For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
                ' Only buttons tagged as special items are unticked; QUAVOVEX Plus manufacturer
                ' and product buttons stay ticked.
                If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem AndAlso TypeOf objItem.Tag Is QUAVOVEXSpecialItemTag Then
                    Dim objButton As DevComponents.DotNetBar.ButtonItem = CType(objItem, DevComponents.DotNetBar.ButtonItem)
                    If objButton.Checked Then
                        objButton.Checked = False
                    End If
                End If
            Next
            UpdateNumOfCheckedItems()
        Else
            UpdateNumOfCheckedItems()
        End If
    End Sub

    ''' <summary>
    ''' Single-choice handler for the contract values. It unticks every other button at the top
    ''' level and one level down, then always refreshes the count.
    ''' </summary>
    Private Sub OtherItemExclusiveCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objBtn As DotNetBar.ButtonItem = TryCast(sender, DotNetBar.ButtonItem)
        If objBtn IsNot Nothing AndAlso objBtn.Checked Then
            For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
                If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem Then
                    Dim objButton As DevComponents.DotNetBar.ButtonItem = DirectCast(objItem, DevComponents.DotNetBar.ButtonItem)
                    If objButton.Checked AndAlso objButton IsNot objBtn Then
                        objButton.Checked = False
                    End If
                    If objButton.SubItems.Count > 0 Then
                        For Each objSubItem As DevComponents.DotNetBar.BaseItem In objButton.SubItems
                            If TypeOf objSubItem Is DevComponents.DotNetBar.ButtonItem Then
                                Dim objSubButton As DevComponents.DotNetBar.ButtonItem = DirectCast(objSubItem, DevComponents.DotNetBar.ButtonItem)
                                If objSubButton.Checked AndAlso objSubButton IsNot objBtn Then
                                    objSubButton.Checked = False
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
        UpdateNumOfCheckedItems()
    End Sub

    ''' <summary>
    ''' Builds a header and one button per enum name for the category and detail in m_strKWID.
    ''' Button text has underscores replaced by spaces and is proper-cased, so a name such as AB_CD
    ''' shows as "Ab Cd", while the Tag keeps the raw name. Any error returns what was built so far.
    ''' </summary>
    Private Function GetGeneralDetailsValues(ByVal strID As String) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Try
            Dim objSuggestedValueLabel As DotNetBar.LabelItem = Nothing
            Dim objBtn As DotNetBar.ButtonItem
            Dim intCtr As Integer = 0

            Dim arrAllowedValues As Array = Nothing
            Dim arrNBSKWID As String()
            arrNBSKWID = m_strKWID.Split(CChar("|"))
            Dim KWCategory As String = arrNBSKWID(0) '>> GenDet/DrawAndDoc            
            Dim KWDetailCategory As String = arrNBSKWID(2) '>> bldtyp/protype/typ/purp

            Select Case KWCategory

                Case "GenDet"

                    Select Case KWDetailCategory

                        Case "BldTyp"

                            ' The first building type stays first and the rest are sorted
                            ' alphabetically after it.
                            Dim objBldTypList As List(Of String) = [Enum].GetNames(GetType(Specification.enumBuildingType)).ToList()
                            Dim objOtherBldTyp As IEnumerable(Of String) = objBldTypList.Take(1)
                            Dim objRemainingBldTyp As IEnumerable(Of String) = objBldTypList.Skip(1)
                            'Scaling - sort only the remaining building types
                            arrAllowedValues = objOtherBldTyp.Concat(objRemainingBldTyp.OrderBy(Function(f) f)).ToArray()

                            objSuggestedValueLabel = Me.CreateLabel("BldTypValues", "Building type")


                        Case "ProTyp"
                            arrAllowedValues = [Enum].GetNames(GetType(Specification.enumProjectType))
                            ' "Conservatory" is removed from the project types offered.
                            arrAllowedValues = (From val In arrAllowedValues Where val <> "Conservatory" Select val).ToArray()
                            objSuggestedValueLabel = Me.CreateLabel("ProTypValues", "Project type")

                    End Select


                Case "DrawAndDoc"

                    Select Case KWDetailCategory

                        Case "typ"

                            arrAllowedValues = [Enum].GetNames(GetType(DrawingAndDocument.enumDrawingAndDocumentTypes))
                            objSuggestedValueLabel = Me.CreateLabel("TypeValues", "Type")

                        Case "purp"
                            arrAllowedValues = [Enum].GetNames(GetType(DrawingAndDocument.enumDrawingAndDocumentPurposes))
                            objSuggestedValueLabel = Me.CreateLabel("PurposeValues", "Purpose")

                    End Select

            End Select

            objAllowedValues.Add(objSuggestedValueLabel)
            Dim strTitle As String = String.Empty

            If arrAllowedValues IsNot Nothing Then
                For Each val As String In arrAllowedValues
                    intCtr += 1
                    strTitle = val.Replace("_"c, " "c)
                    ' DisplayDropDown converts the current value in the same way, and
                    ' DoDropDownOKClick reports this text, not the Tag.
                    strTitle = StrConv(strTitle, VbStrConv.ProperCase)

                    objBtn = New DotNetBar.ButtonItem("Value" & intCtr.ToString, strTitle)
                    objBtn.AutoCheckOnClick = True
                    objBtn.AutoCollapseOnClick = False
                    objBtn.Tag = val

                    ' SpecialItemClicked makes these buttons single-choice.
                    AddHandler objBtn.CheckedChanged, AddressOf SpecialItemClicked
                    objAllowedValues.Add(objBtn)
                Next
            End If
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray()
    End Function

    ''' <summary>
    ''' Cancel on the bottom panel only closes the popup.
    ''' </summary>
    Private Sub m_objBottomPanel_CancelClicked(sender As Object, e As EventArgs) Handles m_objBottomPanel.CancelClicked
        Me.m_objSuperBox.ClosePopup()
    End Sub

    ''' <summary>
    ''' OK on the bottom panel takes the same path as OK inside the box.
    ''' </summary>
    Private Sub m_objBottomPanel_OKClicked(sender As Object, e As EventArgs) Handles m_objBottomPanel.OKClicked
        Me.DoOKClick()
    End Sub

    ''' <summary>
    ''' Counts the ticked buttons shown in the bottom panel: top-level buttons and their direct
    ''' sub-buttons, plus buttons inside the first item, which is the contract gallery in
    ''' DisplayContractDropDown. Callers add the bottom panel container before calling, so index 0
    ''' always exists.
    ''' </summary>
    Private Sub UpdateNumOfCheckedItems()
        Dim intNumSelected As Integer = 0

        For Each objItem As DevComponents.DotNetBar.BaseItem In Me.m_objSuperBox.SubItems
            If TypeOf objItem Is DevComponents.DotNetBar.ButtonItem Then
                Dim objButton As DevComponents.DotNetBar.ButtonItem = CType(objItem, DevComponents.DotNetBar.ButtonItem)
                If objButton.Checked Then
                    intNumSelected += 1
                End If

                If objButton.SubItems.Count > 0 Then
                    For Each objSubItem As DevComponents.DotNetBar.BaseItem In objButton.SubItems
                        If TypeOf objSubItem Is DevComponents.DotNetBar.ButtonItem Then
                            Dim objSubButton As DevComponents.DotNetBar.ButtonItem = CType(objSubItem, DevComponents.DotNetBar.ButtonItem)
                            If objSubButton.Checked Then
                                intNumSelected += 1
                            End If
                        End If
                    Next
                End If
            End If
        Next

        ' Errors on single items are ignored so one bad entry does not stop the count.
        For Each objGalleryItem As DotNetBar.BaseItem In m_objSuperBox.SubItems(0).SubItems
            Try
                If TypeOf objGalleryItem Is DotNetBar.ButtonItem Then
                    If CType(objGalleryItem, DotNetBar.ButtonItem).Checked Then
                        intNumSelected += 1
                    End If
                End If
            Catch err As Exception

            End Try
        Next

        m_objBottomPanel.SetNumSelctedItems(intNumSelected)
    End Sub

    ''' <summary>
    ''' Shows the contract-information drop-down. "CSFormOfContract" gets a vertical gallery of
    ''' contracts filtered by the other contract settings; any other id gets a flat list of
    ''' suggested values. The box is sized to the preferred width minus 3 by 192. Any error is
    ''' swallowed and no popup is shown.
    ''' </summary>
    Public Sub DisplayContractDropDown(ByVal objOwner As ContainerControl, ByVal objPosition As Point, ByVal objSpec As DorvaBex.Specification, strQuavovexID As String, ByVal intPreferredWidth As Integer)
        Try
            m_objOwner = objOwner
            m_objSpecification = objSpec
            m_strKWID = strQuavovexID 'CSFormOfContract,CSLocation....
            'Clear items
            m_objSuperBox.SuspendLayout = True


            m_objSuperBox.SubItems.Clear()
            m_objSuggestedClauses = New List(Of String)
            ' The gallery is created for both branches but added to the box only for
            ' "CSFormOfContract".
            Dim objGal As DotNetBar.GalleryContainer = New DotNetBar.GalleryContainer()
            objGal.LayoutOrientation = eOrientation.Vertical
            If m_strKWID = "CSFormOfContract" Then
                objGal.Stretch = True
                objGal.MultiLine = False
                objGal.StretchGallery = True
                objGal.PopupUsesStandardScrollbars = True
                objGal.EnableGalleryPopup = False

                Dim arrItems As DotNetBar.BaseItem() = GetSuggestedContract(m_strKWID)
                If arrItems.Length > 0 Then
                    objGal.SubItems.AddRange(arrItems)
                End If

                m_objSuperBox.SubItems.Add(objGal)
                ' Each contract button gets ContractSelected on top of the exclusive handler from
                ' GetSuggestedContract, so the gallery entries stay single-choice.
                For Each bi As BaseItem In m_objSuperBox.SubItems(0).SubItems
                    Try
                        If TypeOf bi Is DevComponents.DotNetBar.ButtonItem Then
                            AddHandler DirectCast(bi, DevComponents.DotNetBar.ButtonItem).CheckedChanged, AddressOf ContractSelected
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Else
                ' Other contract ids show their suggested values with the stored value pre-ticked.
                Dim arrItems As DotNetBar.BaseItem() = GetSuggestedContractInfoValues(m_strKWID)
                If arrItems.Length > 0 Then
                    m_objSuperBox.SubItems.AddRange(arrItems)
                End If
            End If
            Dim objWinFormsContainer As New ControlContainerItem("SuperBoxBottomPanel")

            With objWinFormsContainer
                .Stretch = True
                .AllowItemResize = True
                .Control = m_objBottomPanel
                m_objBottomPanel.SetNumSelctedItems(0)
            End With

            m_objSuperBox.SubItems.Add(objWinFormsContainer)

            UpdateNumOfCheckedItems()


            If Me.m_strKWID = "CSFormOfContract" Then
                For Each objItem As DevComponents.DotNetBar.BaseItem In objGal.SubItems
                    If TypeOf objItem Is DevComponents.DotNetBar.LabelItem Then
                        If Me.m_objSuperBox.PopupWidth < intPreferredWidth Then
                            CType(objItem, DevComponents.DotNetBar.LabelItem).Width = intPreferredWidth - 3
                        End If
                        Exit For
                    End If
                Next


                ' The gallery's minimum height is scaled by six, so a minimum of 20 becomes 120,
                ' and its width follows the preferred width.
                Dim minHeight As Integer = objGal.MinimumSize.Height
                minHeight = minHeight * 6
                objGal.MinimumSize = New Size(intPreferredWidth - 3, minHeight)
            Else
                For Each objItem As DevComponents.DotNetBar.BaseItem In m_objSuperBox.SubItems
                    If TypeOf objItem Is DevComponents.DotNetBar.LabelItem Then
                        If Me.m_objSuperBox.PopupWidth < intPreferredWidth Then
                            CType(objItem, DevComponents.DotNetBar.LabelItem).Width = intPreferredWidth - 3
                        End If
                        Exit For
                    End If
                Next

            End If

            m_objSuperBox.SuspendLayout = False

            m_objSuperBox.Size = New Size(intPreferredWidth - 3, 192)

            ' As in the other Display methods, the popup opens only when something besides the
            ' bottom panel was added.
            If m_objSuperBox.SubItems.Count > 1 Then
                m_objSuperBox.Popup(objPosition)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unticks every gallery button whose text differs from the sender's, then recounts. The
    ''' handler is detached while each button changes and reattached after, and buttons with the
    ''' same text as the sender keep their state.
    ''' </summary>
    Private Sub ContractSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each objsubitem As BaseItem In m_objSuperBox.SubItems(0).SubItems
            Try
                If TypeOf objsubitem Is DevComponents.DotNetBar.ButtonItem Then
                    Dim btnItem As DevComponents.DotNetBar.ButtonItem = CType(objsubitem, DevComponents.DotNetBar.ButtonItem)
                    'Remove handler, otherwise will causing Stackoverflow as catched button will be set checked=false
                    RemoveHandler btnItem.CheckedChanged, AddressOf ContractSelected
                    ' Sender is read late-bound; it is always a gallery button here.
                    If Not btnItem.Text = sender.Text Then
                        btnItem.Checked = False
                    End If
                    AddHandler btnItem.CheckedChanged, AddressOf ContractSelected
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        Next
        UpdateNumOfCheckedItems()
    End Sub

    ''' <summary>
    ''' Lists suggested values for a contract-information keyword and ticks the one whose title
    ''' equals the specification's stored value. The stored value is the PrV/Txt text of the Pr
    ''' element with this id; if the contract info cannot be read, nothing is pre-ticked. An
    ''' endpoint error is rethrown.
    ''' </summary>
    Private Function GetSuggestedContractInfoValues(ByVal strQUAVOVEXKeywordID As String) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim CurrentKeywordSelectedValue As String = ""

        Try
            Dim xmlSpecContractInfo As XElement = XElement.Parse(m_objSpecification.ContractInfo, LoadOptions.PreserveWhitespace)
            Dim xmlKeyword As XElement = (From xml As XElement In xmlSpecContractInfo.Descendants(XName.Get("Pr", "")) Where xml.@id = strQUAVOVEXKeywordID).FirstOrDefault

            If xmlKeyword IsNot Nothing Then
                CurrentKeywordSelectedValue = xmlKeyword.<PrV>.<Txt>.Value
            End If
        Catch ex As Exception
        End Try

        Try
            Dim objOnlineClient As New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
            ' The header is added only when the service returns a result.
            Dim objSuggestedValue As QUAVOVEXOnlineService.SuggestedValue = objOnlineClient.GetSuggestedValuesForProjectDetailsKeyword(strQUAVOVEXKeywordID)

            If objSuggestedValue IsNot Nothing Then
                Dim objGeneralDetailsLabel As DotNetBar.LabelItem = Me.CreateLabel("SuggestedValues", "All values")

                objAllowedValues.Add(objGeneralDetailsLabel)
                Dim objValueBtn As DotNetBar.ButtonItem
                Dim intCtr As Integer = 0
                For Each objValue As QUAVOVEXOnlineService.SuggestedValueResult In objSuggestedValue.Values
                    intCtr += 1
                    Dim objSuggestedValuesItemTag As SuggestedValueItemTag = SuggestedValueItemTag.CreateItemTag(objSuggestedValue, objValue)
                    objValueBtn = New DotNetBar.ButtonItem("SuggestedValue" & intCtr.ToString, objSuggestedValuesItemTag.DisplayTitle)
                    objValueBtn.AutoCheckOnClick = True
                    objValueBtn.AutoCollapseOnClick = False
                    objValueBtn.Tag = objSuggestedValuesItemTag

                    ' The match is exact and case-sensitive against the display title.
                    If objSuggestedValuesItemTag.DisplayTitle = CurrentKeywordSelectedValue Then
                        objValueBtn.Checked = True
                    End If

                    AddHandler objValueBtn.CheckedChanged, AddressOf OtherItemExclusiveCheckChanged
                    objAllowedValues.Add(objValueBtn)
                Next

            End If
        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Lists contracts that match the stored contract settings and the licence's service level,
    ''' ticking the current form of contract. Missing or unreadable settings stay empty strings and
    ''' are passed as such. An endpoint error is rethrown, and any other error returns what was
    ''' built so far.
    ''' </summary>
    Private Function GetSuggestedContract(ByVal strQUAVOVEXKeywordID As String) As DotNetBar.BaseItem()
        Dim objAllowedValues As New List(Of DotNetBar.BaseItem)
        Dim CSFormOfContractValue As String = ""
        Dim CSLocationValue As String = ""
        Dim CSPublisherValue As String = ""
        Dim CSRoleValue As String = ""
        Dim CSContractTypeValue As String = ""
        Dim CSWorkTypeValue As String = ""
        Dim CSSectionsValue As String = ""
        Dim CSNominatedSubContractsValue As String = ""
        Dim CSBillOfQuantitiesValue As String = ""
        Dim CSContractsDesignPortActualValue As String = ""

        Try
            Dim xmlContractInfo As XElement = XElement.Parse(m_objSpecification.ContractInfo, LoadOptions.PreserveWhitespace)


            ' Each Pr element fills the variable for its id; CSClient is read but not used, and
            ' unknown ids are ignored.
            For Each xmlKeyword As XElement In xmlContractInfo.Descendants(XName.Get("Pr", ""))
                Dim propValue As String = xmlKeyword.<PrV>.<Txt>.Value
                Select Case xmlKeyword.@id
                    Case "CSFormOfContract"
                        CSFormOfContractValue = propValue
                    Case "CSLocation"
                        CSLocationValue = propValue
                    Case "CSPublisher"
                        CSPublisherValue = propValue
                    Case "CSClient"
                    Case "CSRole"
                        CSRoleValue = propValue
                    Case "CSContractType"
                        CSContractTypeValue = propValue
                    Case "CSWorkType"
                        CSWorkTypeValue = propValue
                    Case "CSSections"
                        CSSectionsValue = propValue
                    Case "CSNominatedSubContracts"
                        CSNominatedSubContractsValue = propValue
                    Case "CSBillOfQuantities"
                        CSBillOfQuantitiesValue = propValue
                    Case "CSContractsDesignPortion"
                        CSContractsDesignPortActualValue = propValue
                End Select
            Next
        Catch ex As Exception

        End Try

        Try
            Dim objOnlineClient As New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)

            ' Nine settings are passed as filters; the form of contract itself is not one of them.
            Dim arrContractList As QUAVOVEXOnlineService.SuggestedContract() = objOnlineClient.ReturnContractList(CSLocationValue, CSPublisherValue, CSRoleValue, CSContractTypeValue, CSWorkTypeValue, CSSectionsValue, CSNominatedSubContractsValue, CSBillOfQuantitiesValue, CSContractsDesignPortActualValue)
            ' When the filtered list is empty, the service is asked again with all nine arguments
            ' empty.
            If arrContractList.Length < 1 Then
                arrContractList = objOnlineClient.ReturnContractList("", "", "", "", "", "", "", "", "")
            End If

            Dim objGeneralDetailsLabel As DotNetBar.LabelItem = Me.CreateLabel("SuggestedValues", "All values")

            objAllowedValues.Add(objGeneralDetailsLabel)
            Dim objContractBtn As DotNetBar.ButtonItem
            Dim intCtr As Integer = 0
            For Each oncontract As QUAVOVEXOnlineService.SuggestedContract In arrContractList
                intCtr += 1
                Dim objSuggestedContractsItemTag As SuggestedContractItemTag = SuggestedContractItemTag.CreateItemTag(oncontract)
                ' Contracts above the licence's technical content level are left out; with no
                ' licence info this throws, and the handler ends the list.
                If (NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, objSuggestedContractsItemTag.ServiceLevel, False)) Then
                    objContractBtn = New DotNetBar.ButtonItem("SuggestedContract" & intCtr.ToString, objSuggestedContractsItemTag.DisplayTitle)
                    objContractBtn.AutoCheckOnClick = True
                    objContractBtn.AutoCollapseOnClick = False
                    objContractBtn.Tag = objSuggestedContractsItemTag

                    ' The contract whose title equals the stored form of contract is pre-ticked.
                    If objSuggestedContractsItemTag.DisplayTitle = CSFormOfContractValue Then
                        objContractBtn.Checked = True
                    End If

                    AddHandler objContractBtn.CheckedChanged, AddressOf OtherItemExclusiveCheckChanged
                    objAllowedValues.Add(objContractBtn)
                End If
            Next
        Catch objEndPtEx As EndpointNotFoundException
            Throw objEndPtEx
        Catch ex As Exception

        End Try

        Return objAllowedValues.ToArray
    End Function

    ''' <summary>
    ''' Moving the mouse onto the bottom panel gives keyboard focus to its OK button.
    ''' </summary>
    Private Sub objWinFormsContainer_MouseEnter(sender As Object, e As EventArgs) Handles objWinFormsContainer.MouseEnter
        m_objBottomPanel.btnOK.Focus()
    End Sub

    ''' <summary>
    ''' Opens the support topic and then closes the popup through the Cancel button, so no selection
    ''' is applied.
    ''' </summary>
    Private Sub ShowBrokenHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ElteNex.Help.HelpManager.ShowSupportWebsite("HighlightedLinks")
        Me.m_objBottomPanel.btnCancel.PerformClick()
    End Sub

    Public Event HandleShowBrokenLinkReport()
    ''' <summary>
    ''' Raises the report request and then closes the popup through Cancel, so no selection is
    ''' applied.
    ''' </summary>
    Private Sub ShowBrokenReport(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent HandleShowBrokenLinkReport()
        Me.m_objBottomPanel.btnCancel.PerformClick()
    End Sub

    ''' <summary>
    ''' Raised only by DoOKClick, and only when the selection changes something.
    ''' </summary>
    Public Event HandleSuperBoxSelections(ByVal sender As Object, ByVal objSuperBoxResults As ElteNex.QUAVOVEXSuperBoxResultEventArgs)
    ''' <summary>
    ''' Raised by DisplaySuperBox after it shows the connection warning for a missing endpoint.
    ''' </summary>
    Public Event HandleLostConnection()

    ''' <summary>
    ''' Guards only DisplaySuperBox against re-entry; the other Display methods do not check it.
    ''' </summary>
    Private m_bUpdatingSuperBox As Boolean = False

#End Region

End Class
