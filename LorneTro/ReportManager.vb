' Manages the docked report panels for the owner form's open specification. The constructor
' creates one DotNetBar command per report, wires its Executed handler to a Show method and leaves
' it disabled. OpenSpecification stores the specification and enables the commands;
' CloseSpecification clears it, disables them and closes every report panel. Each Show handler
' goes through ToggleReport, which either closes that report's panel or builds a WPF report
' control hosted in a shared dock bar, and keeps the command's Checked state in step. Clicks
' inside a report become typed events for the owner, and the dock manager's tab events keep
' commands and the shared bar consistent when the user closes a tab directly.
Imports ElteNex
Imports ElteNex.QUAVOVEXComponents
Imports DorvaBex
Imports QuataLix
Imports SollaZa.Reporting
Imports NorleZo
Imports QUAVOVEXSpecificationOperations

Partial Public Class ReportManager
    Implements INBSUIManager, IDisposable

#Region " Attributes "

    ''' <summary>
    ''' Set once in the constructor; its dock manager, ribbon buttons and guidance bar are what
    ''' every panel operation here works on.
    ''' </summary>
    Private m_objOwnerForm As frmMain
    ''' <summary>
    ''' Passed to each new report control and to every refresh. It is Nothing between
    ''' CloseSpecification and OpenSpecification, and the report commands are disabled for that same
    ''' span.
    ''' </summary>
    Private m_objSpecification As Specification


#End Region

#Region " Methods"

    ''' <summary>
    ''' Declared WithEvents so the DockTabClosing and DockTabClosed handlers at the end of the class
    ''' are attached; it refers to the same manager as m_objOwnerForm.DotNetBarManager1.
    ''' </summary>
    Private WithEvents m_objDockManager As DevComponents.DotNetBar.DotNetBarManager

    ' Can use m_objOwnerForm as well
    Public ContractorsReportCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Each command field is created in HookUpReportCommands and set to Nothing in DisposeCommands,
    ''' so none of them may be used after Dispose.
    ''' </summary>
    Public ManufacturersReportCommand As DevComponents.DotNetBar.Command
    Public ExternalReferencesReportCommand As DevComponents.DotNetBar.Command
    Public FlagsReportCommand As DevComponents.DotNetBar.Command
    Public UserNotesReportCommand As DevComponents.DotNetBar.Command
    Public DocAndDrawReportCommand As DevComponents.DotNetBar.Command

    ''' <summary>
    ''' HookUpReportCommands binds no ribbon button to these three commands; their Enabled and
    ''' Checked states are still kept like the others.
    ''' </summary>
    Public OtherSpecialValuesReportCommand As DevComponents.DotNetBar.Command
    Public EmptyValuesReportCommand As DevComponents.DotNetBar.Command
    Public BrokenLinksReportCommand As DevComponents.DotNetBar.Command
    ''' <summary>
    ''' Raised only from ReportItemClicked, which turns the report control's untyped tag into a
    ''' typed object for the owner form.
    ''' </summary>
    Public Event ReportEntityClicked(sender As Object, objEntity As Entity)
    Public Event ReportKeywordClicked(sender As Object, objParentEntity As Entity, objKeyword As Keyword)

    Public Event ReportDocumentClicked(sender As Object, objDoc As DrawingAndDocument)
    Public Event ReportManufacturerClicked(sender As Object, objManu As Manufacturer)
    ''' <summary>
    ''' Passed to each new report control when it is built; it stays Nothing until LoginComplete or
    ''' LibrariesChanged supplies it.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo

#Region " Setup code "

    ''' <summary>
    ''' The commands must exist before OpenSpecification or CloseSpecification touch them, which is
    ''' why they are built here.
    ''' </summary>
    Public Sub New(objOwnerForm As frmMain)

        Me.m_objOwnerForm = objOwnerForm
        ' Assigning through the WithEvents field is what attaches the dock tab closing handlers.
        m_objDockManager = objOwnerForm.DotNetBarManager1
        Call HookUpReportCommands()

    End Sub

    ''' <summary>
    ''' Every command starts disabled and is enabled only by OpenSpecification. The CType to
    ''' BaseItem exposes the Command property, which binds each ribbon button to its command so the
    ''' button's click raises Executed.
    ''' </summary>
    Private Sub HookUpReportCommands()

        ' Report command objects
        Me.ContractorsReportCommand = New DevComponents.DotNetBar.Command
        ' The same method references are removed in DisposeCommands, so a handler changed here
        ' must be changed there too.
        AddHandler Me.ContractorsReportCommand.Executed, AddressOf ShowContractorsReport
        Me.ContractorsReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsContractorDesign, DevComponents.DotNetBar.BaseItem).Command = Me.ContractorsReportCommand
        ' Report command objects
        Me.ManufacturersReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.ManufacturersReportCommand.Executed, AddressOf ShowManufacturersReport
        Me.ManufacturersReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsManufacturers, DevComponents.DotNetBar.BaseItem).Command = Me.ManufacturersReportCommand

        ' External References commands
        Me.ExternalReferencesReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.ExternalReferencesReportCommand.Executed, AddressOf ShowExternalReferencesReport
        Me.ExternalReferencesReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsExternalReferences, DevComponents.DotNetBar.BaseItem).Command = Me.ExternalReferencesReportCommand

        ' Documents and drawings commands
        Me.DocAndDrawReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.DocAndDrawReportCommand.Executed, AddressOf ShowDocumentsAndDrawingsReport
        Me.DocAndDrawReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsDocuments, DevComponents.DotNetBar.BaseItem).Command = Me.DocAndDrawReportCommand


        ' Flags
        Me.FlagsReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.FlagsReportCommand.Executed, AddressOf ShowFlagsReport
        Me.FlagsReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsFlags, DevComponents.DotNetBar.BaseItem).Command = Me.FlagsReportCommand


        ' User notes
        Me.UserNotesReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.UserNotesReportCommand.Executed, AddressOf ShowUserNotesReport
        Me.UserNotesReportCommand.Enabled = False

        ' Associate the command with the ribbon bar button
        CType(m_objOwnerForm.biReviewReportsUserNotes, DevComponents.DotNetBar.BaseItem).Command = Me.UserNotesReportCommand

        ' Other special values report
        Me.OtherSpecialValuesReportCommand = New DevComponents.DotNetBar.Command
        ' Like the empty values and broken links commands below, this one is created and wired but
        ' not associated with a ribbon button here.
        AddHandler Me.OtherSpecialValuesReportCommand.Executed, AddressOf ShowOtherSpecialValuesReport
        Me.OtherSpecialValuesReportCommand.Enabled = False

        ' Empty values report
        Me.EmptyValuesReportCommand = New DevComponents.DotNetBar.Command
        AddHandler Me.EmptyValuesReportCommand.Executed, AddressOf ShowEmptyValuesReport
        Me.EmptyValuesReportCommand.Enabled = False

        ' Missing links report
        Me.BrokenLinksReportCommand = New DevComponents.DotNetBar.Command
        ' Runs ShowMissingClausesReport, which toggles the panel named MissingClausesReport.
        AddHandler Me.BrokenLinksReportCommand.Executed, AddressOf ShowMissingClausesReport
        Me.BrokenLinksReportCommand.Enabled = False

    End Sub

    ''' <summary>
    ''' Detaches each Executed handler before dropping the reference, so a command still held by a
    ''' ribbon button no longer calls back into this manager. Called only from Dispose(True).
    ''' </summary>
    Private Sub DisposeCommands()

        ' ContractorsReportCommand
        RemoveHandler Me.ContractorsReportCommand.Executed, AddressOf ShowContractorsReport
        Me.ContractorsReportCommand = Nothing

        RemoveHandler Me.ManufacturersReportCommand.Executed, AddressOf ShowManufacturersReport
        Me.ManufacturersReportCommand = Nothing

        RemoveHandler Me.ExternalReferencesReportCommand.Executed, AddressOf ShowExternalReferencesReport
        Me.ExternalReferencesReportCommand = Nothing

        RemoveHandler Me.DocAndDrawReportCommand.Executed, AddressOf ShowDocumentsAndDrawingsReport
        Me.DocAndDrawReportCommand = Nothing


        RemoveHandler Me.FlagsReportCommand.Executed, AddressOf ShowFlagsReport
        Me.FlagsReportCommand = Nothing

        RemoveHandler Me.OtherSpecialValuesReportCommand.Executed, AddressOf ShowOtherSpecialValuesReport
        Me.OtherSpecialValuesReportCommand = Nothing

        RemoveHandler Me.UserNotesReportCommand.Executed, AddressOf ShowUserNotesReport
        Me.UserNotesReportCommand = Nothing

        RemoveHandler Me.EmptyValuesReportCommand.Executed, AddressOf ShowEmptyValuesReport
        Me.EmptyValuesReportCommand = Nothing

        RemoveHandler Me.BrokenLinksReportCommand.Executed, AddressOf ShowMissingClausesReport
        Me.BrokenLinksReportCommand = Nothing

    End Sub

#End Region

#Region " Reports "

    ''' <summary>
    ''' Provides common logic for switching on and off QUAVOVEX reports panel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToggleReport(objReportType As ReportTypes, strBarName As String, strPanelName As String, strPanelTitle As String)

        ' Records whether the report ends up shown; the Select Case at the end copies it into the
        ' matching command's Checked state.
        Dim bIsOn As Boolean
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim objPanel As DevComponents.DotNetBar.DockContainerItem
        ' The panel name is the lookup key. For example ShowManufacturersReport passes
        ' "ManufacturerReport": the first click finds nothing and builds the panel, the second
        ' finds it and closes it.
        objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)

        Dim objHost As System.Windows.Forms.Integration.ElementHost
        Dim objUc As ucQUAVOVEXReport
        Dim objReportControl As ucQUAVOVEXReport
        Dim objDockBar As DevComponents.DotNetBar.Bar
        Dim reportControl As ucQUAVOVEXReport

        If Not objPanel Is Nothing Then

            ' The panel is already open so close it down
            objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)
            ' The control is the ElementHost built in the other branch and its child the report
            ' control; these casts rely on that pairing.
            objHost = objPanel.Control
            objUc = objHost.Child
            ' ContainerControl is the shared report bar the panel was added to.
            objDockBar = objPanel.ContainerControl

            ' Close the tab
            objDockBar.CloseDockTab(objPanel)

            ' Refresh the dock manager UI
            objDockBar.RecalcLayout()

            bIsOn = False


        Else ' The reporting panel is not showing so we need to set one up and open it         


            ' Starts a benchmark entry under the key "Report.Show"; the Note at the end of this
            ' method writes against the same key.
            Dim reporterModule As QUAVOVEXSpecificationUtil.Benchmarker.Reporter = QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Report.Show", strPanelTitle)


            ' This will be done in the instance where no reports are open
            ' and then no entities are assigned
            ' if there are reports open then an existing bar *should* be present 
            ' and the code below will find this and use that to create
            ' this report


            objDockBar = m_objOwnerForm.DotNetBarManager1.Bars("FeelThePowerReports")

            ' All report panels share one bar named "FeelThePowerReports". It is created here only
            ' when absent, as for the first report or after DockTabClosed removed the emptied bar.
            If objDockBar Is Nothing Then

                ' The new bar's initial caption is the title of the report that created it.
                objDockBar = New DevComponents.DotNetBar.Bar(strPanelTitle)
                objDockBar.Name = "FeelThePowerReports"
                ' DockContainer layout lets the bar hold DockContainerItem tabs, one per open
                ' report.
                objDockBar.LayoutType = DevComponents.DotNetBar.eLayoutType.DockContainer
                objDockBar.Stretch = True
                objDockBar.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.Caption
                objDockBar.CanHide = True
                ' No need to draw a close button until a report is shown
                objDockBar.CanAutoHide = False
                objDockBar.AutoSyncBarCaption = True
                ' CloseSingleTab lets the user close one report tab rather than the whole bar,
                ' which is the path the DockTabClosing handler deals with.
                objDockBar.CloseSingleTab = True
                ' Registering the bar with the manager is what lets the Bars lookup above find it
                ' for the next report.
                m_objOwnerForm.DotNetBarManager1.Bars.Add(objDockBar)

            End If

            ' Use WPF user control

            ' Create new host child
            objPanel = New DevComponents.DotNetBar.DockContainerItem(strPanelName, strPanelTitle)
            objPanel.CanCustomize = False
            ' The Tag carries the report type; DockTabClosing reads it to uncheck the right
            ' command and then replaces it with the dock bar for DockTabClosed.
            objPanel.Tag = objReportType

            objPanel.Stretch = True
            ' Form the panel 
            objDockBar.Items.Add(objPanel)

            ' The ElementHost carries the WPF report control inside the Windows Forms dock panel.
            objHost = New System.Windows.Forms.Integration.ElementHost
            ' Licence info is taken only at construction; this class does not pass later
            ' LibrariesChanged values to panels already open.
            objUc = New ucQUAVOVEXReport(m_objLicenceInfo)

            objHost.Dock = DockStyle.Fill
            objHost.Child = objUc

            ' Set up the report
            objUc.IntialiseControl(objReportType, m_objSpecification)

            ' Handle events from report
            AddHandler objUc.ItemClicked, AddressOf ReportItemClicked

            ' The panel gets its content only after the report is initialised and its ItemClicked
            ' handler attached, so every report's clicks reach ReportItemClicked.
            objPanel.Control = objHost

            ' Used if the user floats the panel: 300 by 300 pixels.
            objPanel.DefaultFloatingSize = New Drawing.Size(300, 300)

            ' The shared report bar is docked beneath QUAVOVEXGuidanceBar on the right dock site.
            Call m_objOwnerForm.DotNetBarManager1.RightDockSite.GetDocumentUIManager.Dock(m_objOwnerForm.QUAVOVEXGuidanceBar, objDockBar, DevComponents.DotNetBar.eDockSide.Bottom)

            ' Refresh the dock manager UI
            objDockBar.RecalcLayout()
            ' Both the bar and the right dock site are recalculated so the newly docked bar takes
            ' its space.
            m_objOwnerForm.DotNetBarManager1.RightDockSite.RecalcLayout()

            ' Makes the new report the active tab when the shared bar already holds other reports.
            objPanel.Selected = True

            bIsOn = True

        End If

        ' Toggle the commands selection state
        Select Case objReportType

            ' Maps the report type to its command; CloseReport and DockTabClosing hold the same
            ' mapping, so a new report type must be added in all three. A type with no case leaves
            ' every command unchanged.
            Case ReportTypes.ContractorChoice
                Me.ContractorsReportCommand.Checked = bIsOn

            Case ReportTypes.ExternalReferences
                Me.ExternalReferencesReportCommand.Checked = bIsOn

            Case ReportTypes.UserGuidance
                Me.UserNotesReportCommand.Checked = bIsOn

            Case ReportTypes.DocumentsAndDrawings
                Me.DocAndDrawReportCommand.Checked = bIsOn

            Case ReportTypes.Manufacturers
                Me.ManufacturersReportCommand.Checked = bIsOn

            Case ReportTypes.OtherSpecialValues
                Me.OtherSpecialValuesReportCommand.Checked = bIsOn

            Case ReportTypes.EmptyValues
                Me.EmptyValuesReportCommand.Checked = bIsOn

            Case ReportTypes.MissingClauseLink
                Me.BrokenLinksReportCommand.Checked = bIsOn

        End Select

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Note("Report.Show", "Panel displayed")

    End Sub

    ''' <summary>
    ''' The report control passes the clicked item's tag as Object. A user note tag with a keyword
    ''' raises ReportKeywordClicked with its entity and keyword; without one it raises
    ''' ReportEntityClicked. Entities, documents and manufacturers raise their own events, external
    ''' documents are resolved and opened here, and tags of any other type are ignored.
    ''' </summary>
    Private Sub ReportItemClicked(sender As Object, objTag As Object)

        If TypeOf objTag Is SollaZa.UserNoteItemTag Then

            Dim objUserNote As SollaZa.UserNoteItemTag = objTag

            ' A user note may belong either to a keyword within an entity or to the entity itself.
            If Not objUserNote.KeywordObject Is Nothing Then

                RaiseEvent ReportKeywordClicked(sender, objUserNote.EntityObject, objUserNote.KeywordObject)

            Else

                ' Notify the owner form that an entity has been clicked
                RaiseEvent ReportEntityClicked(sender, objTag.EntityObject)

            End If

        ElseIf TypeOf objTag Is Entity Then

            ' Notify the owner form that an entity has been clicked
            RaiseEvent ReportEntityClicked(sender, objTag)

        ElseIf TypeOf objTag Is DrawingAndDocument Then

            ' Notify the owner form that a document has been clicked
            RaiseEvent ReportDocumentClicked(sender, objTag)

        ElseIf TypeOf objTag Is Manufacturer Then

            ' Notify the owner form that a manufacturer has been clicked
            RaiseEvent ReportManufacturerClicked(sender, objTag)

        ElseIf TypeOf objTag Is ExternalDocument Then

            ' Somehow tell the system where to navigate.

            ResolveExternalLink(objTag)

        End If

    End Sub

    ''' <summary>
    ''' Reruns an open report against the current specification and brings its tab forward. When no
    ''' panel of that name is open nothing happens, so a refresh never opens a report.
    ''' </summary>
    Private Sub RefreshReport(ByVal objReportType As ReportTypes, strPanelName As String)

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim objPanel As DevComponents.DotNetBar.DockContainerItem
        ' Get the panel

        objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)

        Dim objHost As System.Windows.Forms.Integration.ElementHost
        Dim objUc As ucQUAVOVEXReport

        If Not objPanel Is Nothing Then

            objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)
            objHost = objPanel.Control
            objUc = objHost.Child

            ' Passes the current specification, so a panel opened for an earlier specification is
            ' reloaded for the current one.
            objUc.RefreshReport(m_objSpecification)

            objPanel.Selected = True

        End If


    End Sub

    ''' <summary>
    ''' Asks the online link resolver for the document's link information using its link ID, source
    ''' database and two type values, builds a URL with silent login for that source, and opens it
    ''' in an external application. Any exception is logged as an error and swallowed, so a failed
    ''' link leaves the report usable.
    ''' </summary>
    Private Sub ResolveExternalLink(ByVal objExternalDocument As ExternalDocument)

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim objLinkResolverClient As QUAVOVEXOnlineService.LinkResolverClient = Nothing

        Try

            ' The endpoint name comes from the online resource settings.
            objLinkResolverClient = New QUAVOVEXOnlineService.LinkResolverClient(Settings.OnlineResourceSettings.WebServiceEndpointName_LinkResolver)

            Dim objLinkInfo As QUAVOVEXOnlineService.LinkInfo = objLinkResolverClient.ResolveLink3(objExternalDocument.LinkID, objExternalDocument.SourceDB, objExternalDocument.Tpe, objExternalDocument.Tpe2)
            ' Closed as soon as the call returns; if anything in the Try fails, the Catch aborts
            ' the client instead.
            objLinkResolverClient.Close()

            Dim strURL As String = QUAVOVEXSuperPanelManager.GetUrlWithSilentLogin(objExternalDocument.SourceDB, objLinkInfo)

            Util.GeneralUtils.LaunchExternalApp(strURL, True, Nothing, Nothing)

        Catch ex As Exception
            ' The null check covers a failure in the constructor itself, before any client exists.
            If objLinkResolverClient IsNot Nothing Then objLinkResolverClient.Abort()
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.[Error], ex.Message)
            ' Do nothing for now
        End Try

        ' Reached on both success and failure, because the Catch takes every exception type.
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

#End Region

#Region " Public Interface "

    ''' <summary>
    ''' Closes each of the eight panel reports by the panel names the Show methods use; the bar
    ''' names and titles passed here are not used for the lookup. The flags report has no panel and
    ''' is not included.
    ''' </summary>
    Public Sub CloseAllReports()

        CloseReport(ReportTypes.ContractorChoice, "ContractorDesign", "ContractorDesignReport", "Contractor Decision")
        CloseReport(ReportTypes.Manufacturers, "Manufacturers", "ManufacturerReport", "Manufacturers")
        CloseReport(ReportTypes.ExternalReferences, "ExternalReference", "ExternalReferenceReport", "External References")
        CloseReport(ReportTypes.UserGuidance, "UserGuidance", "UserGuidanceReport", "User Notes")
        CloseReport(ReportTypes.DocumentsAndDrawings, "DocumentsAndDrawing", "DocumentsAndDrawingReport", "Documents report")
        CloseReport(ReportTypes.OtherSpecialValues, "OtherSpecialValues", "OtherSpecialValuesReport", "Special values report")
        CloseReport(ReportTypes.EmptyValues, "EmptyValues", "EmptyValuesReport", "Empty values report")
        CloseReport(ReportTypes.MissingClauseLink, "MissingClauses", "MissingClausesReport", "Broken clause links report")

    End Sub


    ''' <summary>
    ''' A one-way form of ToggleReport's closing branch: it never opens a panel and always leaves
    ''' the command unchecked, even when that panel was not open.
    ''' </summary>
    Private Sub CloseReport(objReportType As ReportTypes, strBarName As String, strPanelName As String, strPanelTitle As String)

        Dim objPanel As DevComponents.DotNetBar.DockContainerItem
        Dim objHost As System.Windows.Forms.Integration.ElementHost
        Dim objUc As ucQUAVOVEXReport
        Dim objReportControl As ucQUAVOVEXReport
        Dim objDockBar As DevComponents.DotNetBar.Bar

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)

        ' When the panel is absent nothing is closed, but the command is still unchecked below.
        If Not objPanel Is Nothing Then

            ' The panel is already open so close it down
            objPanel = m_objOwnerForm.DotNetBarManager1.GetItem(strPanelName)
            objHost = objPanel.Control
            objUc = objHost.Child
            objDockBar = objPanel.ContainerControl

            ' Close the tab
            objDockBar.CloseDockTab(objPanel)

            ' Refresh the dock manager UI
            objDockBar.RecalcLayout()

        End If

        ' Toggle the commands selection state
        Select Case objReportType

            Case ReportTypes.ContractorChoice
                Me.ContractorsReportCommand.Checked = False

            Case ReportTypes.ExternalReferences
                Me.ExternalReferencesReportCommand.Checked = False

            Case ReportTypes.UserGuidance
                Me.UserNotesReportCommand.Checked = False

            Case ReportTypes.DocumentsAndDrawings
                Me.DocAndDrawReportCommand.Checked = False

            Case ReportTypes.Manufacturers
                Me.ManufacturersReportCommand.Checked = False

            Case ReportTypes.OtherSpecialValues
                Me.OtherSpecialValuesReportCommand.Checked = False

            Case ReportTypes.EmptyValues
                Me.EmptyValuesReportCommand.Checked = False

            Case ReportTypes.MissingClauseLink
                Me.BrokenLinksReportCommand.Checked = False

        End Select

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default


    End Sub

    ''' <summary>
    ''' Each Show method is the Executed handler of its command and toggles its panel, so a second
    ''' click closes what the first opened.
    ''' </summary>
    Public Sub ShowContractorsReport(sender As System.Object, e As System.EventArgs)

        ToggleReport(ReportTypes.ContractorChoice, "ContractorDesign", "ContractorDesignReport", "Contractor Decision")

    End Sub

    ''' <summary>
    ''' Each Refresh method acts only on an open panel and is public so the owner can call it after
    ''' the specification changes.
    ''' </summary>
    Public Sub RefreshContractorsReport()

        RefreshReport(ReportTypes.ContractorChoice, "ContractorDesignReport")

    End Sub

    Public Sub ShowManufacturersReport(sender As System.Object, e As System.EventArgs)

        ToggleReport(ReportTypes.Manufacturers, "Manufacturers", "ManufacturerReport", "Manufacturers")

    End Sub

    Public Sub RefreshManufacturersReport()

        RefreshReport(ReportTypes.Manufacturers, "ManufacturerReport")

    End Sub

    Private Sub ShowExternalReferencesReport(sender As Object, e As EventArgs)

        ToggleReport(ReportTypes.ExternalReferences, "ExternalReference", "ExternalReferenceReport", "External References")

    End Sub

    Public Sub RefreshExternalReferencesReport()

        RefreshReport(ReportTypes.ExternalReferences, "ExternalReferenceReport")

    End Sub

    Private Sub ShowUserNotesReport(sender As Object, e As EventArgs)
        ' The title only sets the tab caption; it is the panel name "UserGuidanceReport" that must
        ' match CloseAllReports, RefreshUserNotesReport and OurReport.
        ToggleReport(ReportTypes.UserGuidance, "UserGuidance", "UserGuidanceReport", "Notes Report")
    End Sub

    Public Sub RefreshUserNotesReport()

        RefreshReport(ReportTypes.UserGuidance, "UserGuidanceReport")

    End Sub

    Public Sub ShowDocumentsAndDrawingsReport(sender As Object, e As EventArgs)
        ToggleReport(ReportTypes.DocumentsAndDrawings, "DocumentsAndDrawing", "DocumentsAndDrawingReport", "Documents report")
    End Sub

    Public Sub RefreshDocumentsAndDrawingReport()

        RefreshReport(ReportTypes.DocumentsAndDrawings, "DocumentsAndDrawingReport")

    End Sub

    Public Sub ShowOtherSpecialValuesReport(sender As Object, e As EventArgs)
        ToggleReport(ReportTypes.OtherSpecialValues, "OtherSpecialValues", "OtherSpecialValuesReport", "Special values report")
    End Sub

    Public Sub RefreshOtherSpecialValuesReport()

        RefreshReport(ReportTypes.OtherSpecialValues, "OtherSpecialValuesReport")

    End Sub


    Public Sub ShowEmptyValuesReport(sender As Object, e As EventArgs)
        ToggleReport(ReportTypes.EmptyValues, "EmptyValues", "EmptyValuesReport", "Empty values report")
    End Sub

    Public Sub RefreshEmptyValuesReport()

        RefreshReport(ReportTypes.EmptyValues, "EmptyValuesReport")

    End Sub

    ''' <summary>
    ''' The flags reports are the Flags button's own items (H&amp;S and user flags): the button opens them.
    ''' </summary>
    Private Sub ShowFlagsReport(sender As Object, e As EventArgs)
        ' Expanding the ribbon button opens its drop-down of flag items instead of a docked panel;
        ' ReportTypes has no flags case here and OurReport lists no flags panel.
        m_objOwnerForm.biReviewReportsFlags.Expanded = True
    End Sub

    ''' <summary>
    ''' Opens the broken clause links report if it is not open; otherwise selects its tab and
    ''' refreshes it. Unlike ShowMissingClausesReport, it never closes the panel.
    ''' </summary>
    Public Sub ShowOrForegroundMissingClausesReport()

        Dim objPanel As DevComponents.DotNetBar.DockContainerItem
        Dim objDockBar As DevComponents.DotNetBar.Bar
        Dim objHost As System.Windows.Forms.Integration.ElementHost
        Dim objReport As SollaZa.Reporting.ucQUAVOVEXReport

        objPanel = m_objOwnerForm.DotNetBarManager1.GetItem("MissingClausesReport")

        ' ToggleReport only opens here, because the panel was just found to be absent.
        If objPanel Is Nothing Then

            ToggleReport(ReportTypes.MissingClauseLink, "MissingClauses", "MissingClausesReport", "Broken clause links report")


        Else
            objDockBar = objPanel.ContainerControl

            ' Brings the existing report to the front of the shared bar.
            objDockBar.SelectedDockContainerItem = objPanel

            If Not objPanel Is Nothing Then

                objHost = objPanel.Control
                objReport = objHost.Child

                ' Reloads the open report against the current specification.
                objReport.RefreshReport(m_objSpecification)
            End If


        End If

    End Sub

    Public Sub ShowMissingClausesReport(sender As Object, e As EventArgs)

        ToggleReport(ReportTypes.MissingClauseLink, "MissingClauses", "MissingClausesReport", "Broken clause links report")

    End Sub

    Public Sub RefreshMissingClausesReport()

        RefreshReport(ReportTypes.MissingClauseLink, "MissingClausesReport")

    End Sub

#End Region

#End Region

#Region " OM Events "

    ''' <summary>
    ''' bCancel is never set here, so this manager never cancels a close. The specification is
    ''' cleared and the commands disabled before the panels are closed.
    ''' </summary>
    Public Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False) Implements INBSUIManager.CloseSpecification

        ' Disable commands
        m_objSpecification = Nothing
        ' While disabled, the ribbon buttons cannot open a report for a specification that is no
        ' longer held.
        Me.ContractorsReportCommand.Enabled = False
        Me.ManufacturersReportCommand.Enabled = False
        Me.ExternalReferencesReportCommand.Enabled = False
        Me.DocAndDrawReportCommand.Enabled = False
        Me.FlagsReportCommand.Enabled = False
        Me.OtherSpecialValuesReportCommand.Enabled = False
        Me.UserNotesReportCommand.Enabled = False
        Me.EmptyValuesReportCommand.Enabled = False
        Me.BrokenLinksReportCommand.Enabled = False

        ' Close all reports down. The reports are WPF in WindowsFormsIntegration hosts; where that
        ' assembly is missing (Mono) no report can have opened, so there is none to close.
        Try
            ' Only a missing assembly file is caught and logged as a warning; any other exception
            ' reaches the caller.
            CloseAllReports()
        Catch ex As IO.FileNotFoundException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Panels already open are not refreshed here; the Refresh methods pass the new specification
    ''' to them.
    ''' </summary>
    Public Sub OpenSpecification(objSpecification As Specification) Implements INBSUIManager.OpenSpecification

        ' Ensure known when this report is opened
        m_objSpecification = objSpecification

        ' Enable commands
        Me.ContractorsReportCommand.Enabled = True
        Me.ManufacturersReportCommand.Enabled = True
        Me.ExternalReferencesReportCommand.Enabled = True
        Me.DocAndDrawReportCommand.Enabled = True
        Me.FlagsReportCommand.Enabled = True
        Me.OtherSpecialValuesReportCommand.Enabled = True
        Me.UserNotesReportCommand.Enabled = True
        Me.EmptyValuesReportCommand.Enabled = True
        Me.BrokenLinksReportCommand.Enabled = True

    End Sub

    ''' <summary>
    ''' Stored for report controls built from now on.
    ''' </summary>
    Sub LoginComplete(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LoginComplete

        m_objLicenceInfo = objLicenceInfo

    End Sub

    Public Sub LibrariesChanged(ByVal objLicenceInfo As LicenceInfo) Implements INBSUIManager.LibrariesChanged
        Me.m_objLicenceInfo = objLicenceInfo
    End Sub

#End Region

#Region " IDisposable Support "

    ''' <summary>
    ''' Set after the first Dispose, so later calls skip DisposeCommands.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)

        ' A second call does nothing, so the command handlers are detached at most once.
        If Not Me.disposedValue Then

            If disposing Then

                ' dispose managed state (managed objects).
                Call DisposeCommands()


            End If

        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Calls Dispose(True) so that DisposeCommands runs, then suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

    ''' <summary>
    ''' Given a dock container item, decides whether to interpret this event
    ''' as one that affects the reporting panels
    ''' </summary>
    ''' <param name="objDockContainerItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OurReport(ByVal objDockContainerItem As DevComponents.DotNetBar.DockContainerItem) As Boolean

        ' Matches the eight panel names that the Show methods give ToggleReport; dock tabs with
        ' any other name are left alone.
        Select Case objDockContainerItem.Name

            Case "ContractorDesignReport", "ExternalReferenceReport", "UserGuidanceReport", "DocumentsAndDrawingReport", "ManufacturerReport", "OtherSpecialValuesReport", "EmptyValuesReport", "MissingClausesReport"


                ' This is one report panel bar
                ' decide which one it is and update UI as required
                Return True

        End Select

        Return False

    End Function

    ''' <summary>
    ''' When the user closes one of the report tabs, the tab is removed rather than hidden and its
    ''' command unchecked. The Tag is then switched from the report type to the owning bar, so
    ''' DockTabClosed can still reach the bar once the item has left it.
    ''' </summary>
    Private Sub m_objDockManager_DockTabClosing(sender As Object, e As DevComponents.DotNetBar.DockTabClosingEventArgs) Handles m_objDockManager.DockTabClosing

        ' Here - if user closes the last report (ie all reports closed) then may want to
        ' check if they really want to shut them all - or how do we ensure ALL are shut??

        If OurReport(e.DockContainerItem) Then

            ' Removing the item means a later GetItem for its name returns Nothing, and
            ' ToggleReport then builds a fresh panel.
            e.RemoveDockTab = True

            Dim objDockBar As DevComponents.DotNetBar.Bar
            objDockBar = e.DockContainerItem.ContainerControl

            Dim reportType = CType(e.DockContainerItem.Tag, ReportTypes)
            ' Handle the report type
            Select Case reportType

                Case ReportTypes.ContractorChoice
                    ContractorsReportCommand.Checked = False

                Case ReportTypes.ExternalReferences
                    ExternalReferencesReportCommand.Checked = False

                Case ReportTypes.UserGuidance
                    UserNotesReportCommand.Checked = False

                Case ReportTypes.DocumentsAndDrawings
                    DocAndDrawReportCommand.Checked = False

                Case ReportTypes.Manufacturers
                    ManufacturersReportCommand.Checked = False

                Case ReportTypes.OtherSpecialValues
                    OtherSpecialValuesReportCommand.Checked = False

                Case ReportTypes.EmptyValues
                    EmptyValuesReportCommand.Checked = False

                Case ReportTypes.MissingClauseLink
                    BrokenLinksReportCommand.Checked = False

            End Select
            ' This bar reference is what DockTabClosed reads.
            e.DockContainerItem.Tag = objDockBar
        End If

    End Sub

    ''' <summary>
    ''' Once a report tab has gone, removes the shared bar if it has no items left, so the next
    ''' report recreates "FeelThePowerReports"; otherwise it lays out the remaining tabs again.
    ''' </summary>
    Private Sub m_objDockManager_DockTabClosed(sender As Object, e As DevComponents.DotNetBar.DockTabClosingEventArgs) Handles m_objDockManager.DockTabClosed

        If OurReport(e.DockContainerItem) Then
            ' A Tag of Nothing means the closing handler did not record a bar, so there is nothing
            ' to tidy.
            If e.DockContainerItem.Tag Is Nothing Then
                Exit Sub
            End If
            ' TryCast gives Nothing for a Tag that is not a Bar, and the bar handling is then
            ' skipped.
            Dim objDockBar As DevComponents.DotNetBar.Bar = TryCast(e.DockContainerItem.Tag, DevComponents.DotNetBar.Bar)
            If objDockBar IsNot Nothing Then
                If objDockBar.Items.Count = 0 Then
                    ' Removing the emptied bar lets ToggleReport's lookup fail and build a new bar
                    ' in the right dock site.
                    m_objDockManager.RemoveBar(objDockBar)
                Else
                    objDockBar.RecalcLayout()
                End If
            End If
        End If

    End Sub

End Class
