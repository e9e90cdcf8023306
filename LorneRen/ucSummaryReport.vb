''' <summary>
''' The update report of a job (or of the Office Masters): the clauses with outstanding QUAVOVEX or
''' Office Master changes, as ValidateReportGenerator summarises them (Validate/TC and NTC, each
''' Clauses/Clause with GUID, Notation, Title, NoOfChanges...). Opening a row shows its clause; the
''' toolbar refreshes the report, shows, hides, stops or resumes the update notifications and
''' accepts all changes. When the last clause leaves the report, CloseReport tells the host that the
''' job is up to date.
''' </summary>
Public Class ucSummaryReport
    Inherits UserControl

    Public Enum ReportTypes
        SpecificationUpdate
        OfficeMasterUpdate
    End Enum

    Public Event ShowClause(strClauseID As String, strParentSystemOrPrelimID As String, bIsPrelim As Boolean)
    Public Event ShowOMClause(strOfficeMasterID As String)
    Public Event ShowGuidance(strNotation As String, strEntityID As String, bIsClauseRenumber As Boolean)
    Public Event RefreshReport()
    Public Event ShowUpdates()
    Public Event HideUpdates()
    Public Event StopUpdates()
    Public Event ResumeUpdates()
    Public Event CloseReport(objReportType As ReportTypes)
    Public Event AcceptAllChanges()
    Public Event AcceptAllRefDocChanges()

    Private Const GROUP_TC As String = "TC"
    Private Const GROUP_NTC As String = "NTC"

    Private ReadOnly m_objReportID As Guid
    Private m_enmReportType As ReportTypes = ReportTypes.SpecificationUpdate

    Private ReadOnly tsMain As New ToolStrip
    Private ReadOnly lblTitle As New Label
    Private ReadOnly lvClauses As New ListView
    Private ReadOnly mnuClause As New ContextMenuStrip
    Private ReadOnly m_lstUpdateButtons As New List(Of ToolStripItem)

    Public Sub New(objReportID As Guid)
        m_objReportID = objReportID

        lvClauses.Dock = DockStyle.Fill
        lvClauses.View = View.Details
        lvClauses.FullRowSelect = True
        lvClauses.MultiSelect = False
        lvClauses.Columns.Add("Clause", 120)
        lvClauses.Columns.Add("Title", 320)
        lvClauses.Columns.Add("Changes", 70)
        lvClauses.Groups.Add(GROUP_TC, "Changes")
        lvClauses.Groups.Add(GROUP_NTC, "New changes")
        lvClauses.ContextMenuStrip = mnuClause
        AddHandler lvClauses.ItemActivate, Sub() OpenSelectedClause()

        mnuClause.Items.Add("Show clause", Nothing, Sub() OpenSelectedClause())
        mnuClause.Items.Add("Show guidance", Nothing, Sub() ShowSelectedGuidance())

        lblTitle.Dock = DockStyle.Top
        lblTitle.AutoSize = False
        lblTitle.Height = 40

        tsMain.Dock = DockStyle.Top
        tsMain.Items.Add("Refresh", Nothing, Sub() RaiseEvent RefreshReport())
        m_lstUpdateButtons.Add(tsMain.Items.Add("Accept all changes", Nothing, Sub() RaiseEvent AcceptAllChanges()))
        m_lstUpdateButtons.Add(tsMain.Items.Add("Accept all reference document changes", Nothing, Sub() RaiseEvent AcceptAllRefDocChanges()))
        m_lstUpdateButtons.Add(tsMain.Items.Add("Show updates", Nothing, Sub() RaiseEvent ShowUpdates()))
        m_lstUpdateButtons.Add(tsMain.Items.Add("Hide updates", Nothing, Sub() RaiseEvent HideUpdates()))
        m_lstUpdateButtons.Add(tsMain.Items.Add("Stop updates", Nothing, Sub() RaiseEvent StopUpdates()))
        m_lstUpdateButtons.Add(tsMain.Items.Add("Resume updates", Nothing, Sub() RaiseEvent ResumeUpdates()))

        Controls.Add(lvClauses)
        Controls.Add(lblTitle)
        Controls.Add(tsMain)
    End Sub

    Public ReadOnly Property ReportID As Guid
        Get
            Return m_objReportID
        End Get
    End Property

    Public ReadOnly Property ReportType As ReportTypes
        Get
            Return m_enmReportType
        End Get
    End Property

    ''' <summary>Shows the job's update report.</summary>
    Public Sub PopulateReport(xSummary As XElement)
        Populate(xSummary, ReportTypes.SpecificationUpdate)
    End Sub

    ''' <summary>Shows the Office Masters' update report (changes only, no new changes).</summary>
    Public Sub PopulateOMReport(xSummary As XElement)
        Populate(xSummary, ReportTypes.OfficeMasterUpdate)
    End Sub

    Private Sub Populate(xSummary As XElement, enmReportType As ReportTypes)
        m_enmReportType = enmReportType
        For Each objButton In m_lstUpdateButtons
            objButton.Visible = (enmReportType = ReportTypes.SpecificationUpdate)
        Next

        lvClauses.BeginUpdate()
        lvClauses.Items.Clear()
        For Each strGroup In {GROUP_TC, GROUP_NTC}
            For Each xClause In xSummary.Elements(strGroup).Elements("Clauses").Elements("Clause")
                Dim objItem As New ListViewItem({xClause.<Notation>.Value, xClause.<Title>.Value, xClause.<NoOfChanges>.Value}, lvClauses.Groups(strGroup))
                objItem.Name = xClause.<GUID>.Value
                objItem.Tag = xClause
                lvClauses.Items.Add(objItem)
            Next
        Next
        lvClauses.EndUpdate()

        If enmReportType = ReportTypes.OfficeMasterUpdate Then
            lblTitle.Text = String.Format("Update report: Office Masters{0}Created {1}", vbCrLf, xSummary.<DateCreated>.Value)
        Else
            lblTitle.Text = String.Format("Update report: {0}{1}Created {2}", xSummary.<SpecTitle>.Value, vbCrLf, xSummary.<DateCreated>.Value)
        End If
        UpdateTotals()
    End Sub

    ''' <summary>Takes a clause out of the report, as when its last change has been dealt with.</summary>
    Public Sub RemoveClause(objEntityID As Guid)
        RemoveItems(lvClauses.Items.Cast(Of ListViewItem).Where(Function(i) Guid.Equals(ParseGuid(i.Name), objEntityID)).ToList())
    End Sub

    ''' <summary>Takes a (pending added) clause out of the report by its notation.</summary>
    Public Sub RemoveClauseByNotation(strNotation As String)
        RemoveItems(lvClauses.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = strNotation).ToList())
    End Sub

    ''' <summary>
    ''' Sets the counts of a clause: changes in the Changes group, additions in the New changes
    ''' group; a group whose count falls to 0 no longer lists the clause.
    ''' </summary>
    Public Sub UpdateChangeCount(objEntityID As Guid, intChanged As Integer, intAdded As Integer)
        Dim lstGone As New List(Of ListViewItem)
        For Each objItem In lvClauses.Items.Cast(Of ListViewItem).Where(Function(i) Guid.Equals(ParseGuid(i.Name), objEntityID))
            Dim intCount As Integer = If(objItem.Group Is lvClauses.Groups(GROUP_TC), intChanged, intAdded)
            If intCount = 0 Then
                lstGone.Add(objItem)
            Else
                objItem.SubItems(2).Text = intCount.ToString()
                DirectCast(objItem.Tag, XElement).<NoOfChanges>.Value = intCount.ToString()
            End If
        Next
        RemoveItems(lstGone)
        UpdateTotals()
    End Sub

    Private Sub RemoveItems(lstItems As List(Of ListViewItem))
        If lstItems.Count = 0 Then Return
        For Each objItem In lstItems
            lvClauses.Items.Remove(objItem)
        Next
        UpdateTotals()
        If lvClauses.Items.Count = 0 Then
            RaiseEvent CloseReport(m_enmReportType)
        End If
    End Sub

    Private Sub UpdateTotals()
        For Each objGroup As ListViewGroup In lvClauses.Groups
            Dim intTotal As Integer = objGroup.Items.Cast(Of ListViewItem).Sum(Function(i) CInt(Val(i.SubItems(2).Text)))
            objGroup.Header = String.Format("{0} ({1})", If(objGroup.Name = GROUP_TC, "Changes", "New changes"), intTotal)
        Next
    End Sub

    Private Function SelectedClause() As XElement
        If lvClauses.SelectedItems.Count = 0 Then Return Nothing
        Return DirectCast(lvClauses.SelectedItems(0).Tag, XElement)
    End Function

    Private Sub OpenSelectedClause()
        Dim xClause As XElement = SelectedClause()
        If xClause Is Nothing Then Return
        ' Office Master changes (the Office Master report, or a master the job's clause comes
        ' from that is still pending) open the Office Master; the others the clause in the job.
        If m_enmReportType = ReportTypes.OfficeMasterUpdate OrElse xClause.@OfficeMasterPending = "true" Then
            RaiseEvent ShowOMClause(xClause.<GUID>.Value)
        Else
            Dim strType As String = xClause.<ClauseType>.Value
            Dim bIsPrelim As Boolean = strType = DorvaBex.Entity.enumEntityType.Preliminary.ToString() OrElse strType = CInt(DorvaBex.Entity.enumEntityType.Preliminary).ToString()
            RaiseEvent ShowClause(xClause.<GUID>.Value, xClause.<ParentSystemOrPrelimID>.Value, bIsPrelim)
        End If
    End Sub

    Private Sub ShowSelectedGuidance()
        Dim xClause As XElement = SelectedClause()
        If xClause Is Nothing Then Return
        RaiseEvent ShowGuidance(xClause.<Notation>.Value, xClause.<GUID>.Value, xClause.@HasValidateRenumber = "true")
    End Sub

    Private Shared Function ParseGuid(strValue As String) As Guid
        Dim objID As Guid
        Guid.TryParse(strValue, objID)
        Return objID
    End Function

End Class
