''' <summary>
''' The milestone comparison of the whole job, in a document tab: the preliminaries and the systems
''' that differ between the two milestones, with what changed, and the change summary. A double
''' click on a row asks the host for that system's or work section's own report
''' (ShowSystemReport / ShowPrelimReport with the ids of the two milestones, empty for Today);
''' Refresh asks for a fresh comparison (RefreshReport).
''' </summary>
Public Class ucSummaryReport
    Inherits UserControl

    Public Event RefreshReport(ByVal strReportID As String)
    Public Event ShowSystemReport(ByVal strSystemID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)
    Public Event ShowPrelimReport(ByVal strPrelimID As String, ByVal strFirstLabelID As String, ByVal strSecondLabelID As String)

    Private m_strReportID As String
    Private m_xComparison As XElement

    Private ReadOnly lblLabels As New Label With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 11, FontStyle.Bold)}
    Private ReadOnly lblSummary As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
    Private ReadOnly btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}
    Private ReadOnly lvChanges As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Sub New()
        lvChanges.Columns.Add("Notation", 90)
        lvChanges.Columns.Add("Title", 300)
        lvChanges.Columns.Add("Change", 90)
        lvChanges.Columns.Add("Last modified", 120)
        lvChanges.Columns.Add("By", 90)
        lvChanges.Groups.Add("Prelims", "Preliminaries")
        lvChanges.Groups.Add("Systems", "Systems")
        lvChanges.Groups.Add("WorkSections", "Work sections")
        Controls.Add(lvChanges)
        Controls.Add(lblLabels)
        Controls.Add(lblSummary)
        Controls.Add(btnRefresh)
        AddHandler btnRefresh.Click, Sub() RaiseEvent RefreshReport(m_strReportID)
        AddHandler lvChanges.ItemActivate, Sub() ShowSelectedReport()
    End Sub


    ''' <summary>
    ''' Shows a comparison made by RevisionComparer.CompareProjectBetween* (root Comparison).
    ''' </summary>
    Public Sub PopulateReport(ByVal strReportID As String, ByVal xComparison As XElement)
        m_strReportID = strReportID
        m_xComparison = xComparison
        lblLabels.Text = ReportText.LabelsText(xComparison)
        lblSummary.Text = ReportText.SummaryText(xComparison.Element("Summary"))

        lvChanges.BeginUpdate()
        lvChanges.Items.Clear()
        AddRows(xComparison.Elements("Prelims").Elements("Prelim"), "Prelims")
        AddRows(xComparison.Elements("Systems").Elements("System"), "Systems")
        AddRows(xComparison.Elements("WorkSections").Elements("Worksection"), "WorkSections")
        lvChanges.EndUpdate()
    End Sub

    Private Sub AddRows(xRows As IEnumerable(Of XElement), strGroup As String)
        For Each xRow As XElement In xRows
            Dim xVersion As XElement = xRow.Elements("Version").LastOrDefault
            Dim objItem As New ListViewItem(xVersion?.Element("Notation")?.Value, lvChanges.Groups(strGroup))
            objItem.Name = xRow.@id
            objItem.Tag = xRow
            objItem.SubItems.Add(xVersion?.Element("Title")?.Value)
            objItem.SubItems.Add(xRow.Element("Change")?.Value)
            objItem.SubItems.Add(xVersion?.Element("LastModifiedDate")?.Value)
            objItem.SubItems.Add(xVersion?.Element("LastModifiedUser")?.Value)
            lvChanges.Items.Add(objItem)
        Next
    End Sub

    ''' <summary>
    ''' Asks for the report of the selected system or preliminaries work section.
    ''' </summary>
    Private Sub ShowSelectedReport()
        If lvChanges.SelectedItems.Count <> 1 Then Exit Sub
        Dim objItem As ListViewItem = lvChanges.SelectedItems(0)
        Dim strFirst As String = ReportText.LabelID(m_xComparison, "1")
        Dim strSecond As String = ReportText.LabelID(m_xComparison, "2")
        Select Case DirectCast(objItem.Tag, XElement).Name.LocalName
            Case "System"
                RaiseEvent ShowSystemReport(objItem.Name, strFirst, strSecond)
            Case "Prelim"
                RaiseEvent ShowPrelimReport(objItem.Name, strFirst, strSecond)
        End Select
    End Sub



End Class
