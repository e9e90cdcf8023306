''' <summary>
''' The milestone comparison of one system or one preliminaries work section, in a document tab:
''' the two milestones compared, the clauses that differ with what changed, and the change summary.
''' Refresh asks the host for a fresh comparison (RefreshReport).
''' </summary>
Public Class ucComparisonReport
    Inherits UserControl

    Public Event RefreshReport(ByVal strReportID As String, ByVal bIsSystem As Boolean)

    Private m_strReportID As String
    Private m_bIsSystem As Boolean

    Private ReadOnly lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 11, FontStyle.Bold)}
    Private ReadOnly lblLabels As New Label With {.Dock = DockStyle.Top, .Height = 20}
    Private ReadOnly lblSummary As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
    Private ReadOnly btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}
    Private ReadOnly lvEntities As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Sub New()
        lvEntities.Columns.Add("Clause", 360)
        lvEntities.Columns.Add("Change", 100)
        Controls.Add(lvEntities)
        Controls.Add(lblLabels)
        Controls.Add(lblTitle)
        Controls.Add(lblSummary)
        Controls.Add(btnRefresh)
        AddHandler btnRefresh.Click, Sub() RaiseEvent RefreshReport(m_strReportID, m_bIsSystem)
    End Sub


    ''' <summary>
    ''' Shows a comparison made by RevisionComparer.CompareSystem*/ComparePrelim* (root Comparison).
    ''' </summary>
    Public Sub PopulateReport(ByVal strReportID As String, ByVal xComparison As XElement, ByVal bIsSystem As Boolean)
        m_strReportID = strReportID
        m_bIsSystem = bIsSystem

        Dim xSubject As XElement = If(bIsSystem, xComparison.Element("System"), xComparison.Element("Prelim"))
        lblTitle.Text = If(xSubject IsNot Nothing, xSubject.Element("Title")?.Value, "")
        lblLabels.Text = ReportText.LabelsText(xComparison)
        lblSummary.Text = ReportText.SummaryText(xComparison.Element("Summary"))

        lvEntities.BeginUpdate()
        lvEntities.Items.Clear()
        For Each xEntity As XElement In xComparison.Elements("Entities").Elements("Entity")
            Dim objItem As New ListViewItem(xEntity.Elements("Version").Elements("Title").LastOrDefault?.Value)
            objItem.Name = xEntity.@id
            objItem.Tag = xEntity
            objItem.SubItems.Add(xEntity.Element("Change")?.Value)
            lvEntities.Items.Add(objItem)
        Next
        lvEntities.EndUpdate()
    End Sub


End Class

''' <summary>
''' The text the comparison reports show for the compared milestones and the change summary.
''' </summary>
Friend Module ReportText

    ''' <summary>
    ''' "Comparing A with B" from the Labels element (code - label; Today for the job as it stands).
    ''' </summary>
    Public Function LabelsText(xComparison As XElement) As String
        Dim lstNames As New List(Of String)
        For Each xLabel As XElement In xComparison.Elements("Labels").Elements("Label").OrderBy(Function(x) x.@pos)
            Dim strPrefix As String = xLabel.Element("Prefix")?.Value
            Dim strText As String = xLabel.Element("LabelText")?.Value
            lstNames.Add(If(String.IsNullOrEmpty(strPrefix), strText, strPrefix & " - " & strText))
        Next
        Return "Comparing " & String.Join(" with ", lstNames)
    End Function

    ''' <summary>
    ''' "Added 2, Changed 1" from the Summary element; "No changes" where it is empty.
    ''' </summary>
    Public Function SummaryText(xSummary As XElement) As String
        If xSummary Is Nothing OrElse Not xSummary.HasElements Then Return "No changes"
        Return String.Join(", ", xSummary.Elements().Select(Function(x) x.Name.LocalName & " " & x.Value))
    End Function

    ''' <summary>
    ''' The id of the milestone at a position (1 or 2); empty for Today (the job as it stands).
    ''' </summary>
    Public Function LabelID(xComparison As XElement, strPos As String) As String
        Dim xLabel As XElement = xComparison.Elements("Labels").Elements("Label").FirstOrDefault(Function(x) x.@pos = strPos)
        If xLabel Is Nothing OrElse xLabel.@istoday = "true" Then Return String.Empty
        Return xLabel.@id
    End Function

End Module
