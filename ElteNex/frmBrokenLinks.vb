' Shows a warning dialog before a job is printed, exported, previewed or turned into a PDF while
' some of its clauses have broken links. The constructor builds the messages, help link, title and
' button captions from the link count and publish type, then records a page view. The overrides
' fill the base form's shared list view with the affected clauses. Three buttons close the dialog:
' "anyway" returns OK, while "Don't" and "View report" return Cancel. "View report" also raises
' ShowMissingLinksReportEvent first, so callers tell those two apart by handling the event.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Linq
Imports QUAVOVEXLogging

Public Class frmBrokenLinks
    Inherits frmAbstractSaveDelete

    ''' <summary>
    ''' Raised only by the View report button, just before the dialog closes with Cancel.
    ''' </summary>
    Public Event ShowMissingLinksReportEvent()

    Private _saveDialogResult As Enums.modEnum.SaveDialogResult
    Public Property SaveDialogResult As Enums.modEnum.SaveDialogResult
        Get
            Return _saveDialogResult
        End Get
        Set(ByVal value As Enums.modEnum.SaveDialogResult)
            _saveDialogResult = value
        End Set
    End Property

    Public Sub New(listItems As System.Collections.Generic.List(Of SaveDeleteDlgItems), ByVal linkCount As Integer, Optional ByVal publishType As PublishType = ElteNex.frmBrokenLinks.PublishType.Print)
        MyBase.new(listItems, ItemType.System)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Only counts above one take the plural. For example, 3 gives "3 clause items have", and 1
        ' or 0 gives "1 clause item has" or "0 clause item has".
        Dim strCount = String.Format("{0} {1}", linkCount, If(linkCount > 1, "clause items have", "clause item has"))
        Me.lblMainMsg.Text = String.Format("In this job, {0} broken clause links", strCount)
        Me.lblSecondaryMsg.Text = "Check to ensure no clauses are missing."

        Me.PictureBox2.Image = My.Resources.Resources.broken_links_32x32

        SetupWhatAreMyOptionHelpLink()

        ' The publish type picks the window title and the verb used in the button captions. Print
        ' is the default when no type is passed.
        Select Case publishType
            Case PublishType.Export
                Me.Text = "Export Job"
                Me.InitButtons("Export")
            Case PublishType.PDF
                Me.Text = "Create PDF"
                Me.InitButtons("Publish")
            Case PublishType.Preview
                Me.Text = "Preview Job"
                Me.InitButtons("Preview")
            Case PublishType.Print
                Me.Text = "Print Job"
                Me.InitButtons("Print")
        End Select

        'At the start of the form, tell Application Insights that we have shown the
        'broken links dialog.
        JalriVik.Insights.Client.Telemetry.TrackPageView($"BrokenLinksDialog - Count: {linkCount}")
    End Sub

    ''' <summary>
    ''' Sub classes can override this method to initialize the columns for the shared listview
    ''' from frmAbstractSaveDelete
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitColumns()
        ' Add columns to ListView 
        Me.ListView1.Columns.Add("Clauses affected", 350, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Classification", 65, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Number", 46, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Suffix", -1, HorizontalAlignment.Left)
    End Sub

    Protected Overrides Sub PopulateListView()
        'Populate the list view
        Try
            ' Rows are sorted by number, then classification, suffix and name, so the list follows
            ' clause numbering order.
            _listItems = (From item In _listItems Order By item.ChildNumber, item.ChildNotation, item.ChildSuffix, item.ChildName).ToList

            If Me._listItems IsNot Nothing AndAlso Me._listItems.Count > 0 Then
                For Each item In Me._listItems
                    Dim imgKey = GetImageKey(item.ListItemType)
                    ' The first column joins name and suffix with a space. The sub-items must be
                    ' added in column order: Classification, Number, Suffix.
                    Dim lvi As New ListViewItem(String.Format("{0} {1}", item.ChildName, item.ChildSuffix))
                    lvi.ImageKey = imgKey
                    ListView1.Items.Add(lvi)

                    lvi.SubItems.Add(item.ChildNotation)
                    lvi.SubItems.Add(CStr(item.ChildNumber))
                    lvi.SubItems.Add(item.ChildSuffix)

                Next
            End If
        Catch ex As Exception
            'We can just blandly ignore all errors
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button1 is the "Don't ..." button, so disabling it leaves only proceeding or viewing the
    ''' report.
    ''' </summary>
    Public Sub DisableCancelButton()
        Me.Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' Lays the buttons out right to left. Button1 keeps its designer position, Button2 goes 115 px
    ''' left of it, and Button3 goes 115 px left of Button2's new spot. With a width of 109 this
    ''' leaves a 6 px gap. Each position depends on the one placed before it. For example, "Export"
    ''' gives "Don't export" and "Export anyway".
    ''' </summary>
    Private Sub InitButtons(ByVal strPublishType As String)

        Button1.Text = String.Format("Don't {0}", strPublishType.ToLower)
        Button1.Visible = True
        Button1.TabIndex = 3
        Button1.TabStop = True
        Button1.Width = 109
        Button2.Width = 109
        Dim pt As Point = Button1.Location
        pt.Offset(-115, 0)
        Button2.Location = pt

        Button2.Text = String.Format("{0} anyway", strPublishType)
        Button2.Visible = True
        Button2.TabIndex = 2
        Button2.TabStop = True
        Button2.Width = 109
        Button3.Width = 109
        pt = Button2.Location
        pt.Offset(-115, 0)
        Button3.Location = pt

        Button3.Text = "View report"
        Button3.Visible = True
        ' The tab order runs View report, then proceed, then don't, then show details.
        Button3.TabIndex = 1
        Button3.TabStop = True
        Button3.Width = 109

        btnShowDetails.TabIndex = 4
        btnShowDetails.TabStop = True

        ' Focus starts on View report, so pressing Enter opens the report rather than publishing.
        Button3.Focus()

    End Sub


    ''' <summary>
    ''' HelpPage is assigned first, then the base link is set up with the message text.
    ''' </summary>
    Private Sub SetupHelpLink(message As String, helpPage As String)
        Me.HelpPage = helpPage
        Me.InitHelpLink(message)
    End Sub

    Private Sub SetupWhatAreMyOptionHelpLink()
        Me.SetupHelpLink("What's the risk?", "BrokenLinksRisks")
    End Sub


    ''' <summary>
    ''' The event fires while the dialog is still open, and the dialog then closes with Cancel, the
    ''' same result as the "Don't" button.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        OnShowMissingLinksReportEvent()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' OK is returned only from this button.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OnShowMissingLinksReportEvent()
        RaiseEvent ShowMissingLinksReportEvent()
    End Sub

    ''' <summary>
    ''' Each value maps to a title and verb in the constructor's Select Case.
    ''' </summary>
    Public Enum PublishType
        Print
        Export
        Preview
        PDF
    End Enum

End Class
