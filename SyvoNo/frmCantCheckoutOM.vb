' Shows why an Office Master action is blocked: other users have checked out clauses related to
' the entity. The constructor stores the entity and the list of blocking entities. InitCustom then
' picks the convert or publish wording, fills both labels and calls PopuplateListView to add one
' row per blocking entity. The form opens at the collapsed size, and the details buttons toggle
' the list and the form height. The list can be sorted by any column, copied as tab-separated
' text, and shows each cell's text as a tooltip.
Imports ElteNex
Imports DorvaBex

Public Class frmCantCheckoutOM

#Region " Fields"
    ''' <summary>
    ''' Both sizes share the same width and differ only in height, so showing details grows the form
    ''' downward to make room for the list.
    ''' </summary>
    Private MaxSize As New System.Drawing.Size(547, 368)
    Private MinSize As New System.Drawing.Size(547, 210)

    Private m_Entity As Entity
    Private m_EntitiesCheckedOutToOthers As List(Of Entity)

    ''' <summary>
    ''' Starts at 0, so the first click on column 0 is treated as a repeat click and toggles the
    ''' current order instead of resetting it.
    ''' </summary>
    Private sortColumn As Integer

    Private Const CONVERT_TO_OM_FORM_TITLE As String = "Add to Office Master"
    ''' <summary>
    ''' {0} receives the count of blocking entities and {1} the plural suffix; Chr(13) &amp; Chr(10)
    ''' breaks the heading onto two lines.
    ''' </summary>
    Private Const CONVERT_TO_OM_HEADING As String = "Can't create Office Master because others are editing " & Chr(13) & Chr(10) & "{0} related clause{1}"
    Private Const CONVERT_TO_OM_SECONDARY As String = "Before it can become an Office Master, you must be the only editor of" & Chr(13) & Chr(10) & "{0}"

    Private Const PUBLISH_FORM_TITLE As String = "Publish Office Master"
    Private Const PUBLISH_HEADING As String = "Can't publish Office Master because others are editing " & Chr(13) & Chr(10) & "{0} related clause{1}"
    Private Const PUBLISH_SECONDARY As String = "You must be the only editor of all clauses related to " & Chr(13) & Chr(10) & "{0}"
#End Region

#Region " Constructors"
    Public Sub New(ByVal entity As Entity, ByVal checkedOutEntities As List(Of Entity), ByVal isForPublish As Boolean)
        InitializeComponent()
        m_Entity = entity
        m_EntitiesCheckedOutToOthers = checkedOutEntities
        InitCustom(isForPublish)
        ' Set after InitCustom, so the form always opens collapsed whichever mode was chosen.
        Me.Size = MinSize
    End Sub

#End Region


#Region " Form Events "
#Region " Entity Navigation Events"
    Private Sub btnShowDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDetails.Click
        btnShowDetails.Visible = False
        btnHideDetails.Visible = True
        btnHideDetails.Focus()
        lstCheckoutItems.Visible = True
        Me.Size = MaxSize
    End Sub

    Public Sub InitCustom(ByVal isForPublish As Boolean)
        Dim strTitleFormatString As String = ""
        Dim strActionFormatString As String = ""
        If isForPublish Then
            Me.Text = PUBLISH_FORM_TITLE
            strTitleFormatString = PUBLISH_HEADING
            strActionFormatString = PUBLISH_SECONDARY
            ' Column 4 is shared by both modes, and only its header and contents change: tags when
            ' publishing, type when converting.
            lstCheckoutItems.Columns(4).Text = "Tags"
        Else
            Me.Text = CONVERT_TO_OM_FORM_TITLE
            strTitleFormatString = CONVERT_TO_OM_HEADING
            strActionFormatString = CONVERT_TO_OM_SECONDARY
            lstCheckoutItems.Columns(4).Text = "Type"
        End If

        ' The clause summary is built from the formatted notation, the full title and the names of
        ' the entity's OFFICE_MASTER_TAG reports, and it replaces {0} in the secondary line.
        Dim strClauseInfo As String = StringOperations.GenerateClauseInfoString(FormatNotation(m_Entity.Notation), m_Entity.ClauseTitleFull, (From r In m_Entity.GetReports Where r.ReportEnum = Report.enumReportTypes.OFFICE_MASTER_TAG Select r.ReportName).ToList, 75)
        strActionFormatString = strActionFormatString.Replace("{0}", strClauseInfo)

        ' With 3 blocking entities the heading reads "3 related clauses"; with exactly 1 it reads
        ' "1 related clause".
        strTitleFormatString = strTitleFormatString.Replace("{1}", IIf(m_EntitiesCheckedOutToOthers.Count > 1, "s", ""))
        strTitleFormatString = strTitleFormatString.Replace("{0}", m_EntitiesCheckedOutToOthers.Count)

        lblTitle.Text = strTitleFormatString
        lblAction.Text = strActionFormatString

        Me.PopuplateListView(isForPublish)


    End Sub

    Public Sub PopuplateListView(ByVal isForPublish As Boolean)
        If Not m_EntitiesCheckedOutToOthers Is Nothing Then
            Try
                For Each e In m_EntitiesCheckedOutToOthers
                    Dim strName As String = e.Title
                    Dim strNotation As String = FormatNotation(e.Notation)
                    ' FormatNotation always inserts a slash, so First is normally the
                    ' eight-character sheet part and Last the section part; the single space is
                    ' kept for empty notations.
                    Dim strSheetName As String = If(Not String.IsNullOrEmpty(strNotation) AndAlso strNotation.Contains("/"), strNotation.Split("/").First, " ")
                    Dim strSectionName As String = If(Not String.IsNullOrEmpty(strNotation) AndAlso strNotation.Contains("/"), strNotation.Split("/").Last, " ")
                    ' A missing user id becomes an empty string, so the row's first cell is blank
                    ' rather than Nothing.
                    Dim strCheckedOutUser As String = IIf(Not e.CheckedOutUserId Is Nothing, e.CheckedOutUserId, "")

                    Dim lvi As New ListViewItem(strCheckedOutUser)

                    lvi.SubItems.Add(strName)
                    lvi.SubItems.Add(strSheetName)
                    lvi.SubItems.Add(strSectionName)

                    If isForPublish Then
                        Dim strTags As String = StringOperations.ConcatonateTags((From r In e.GetReports Where r.ReportEnum = Report.enumReportTypes.OFFICE_MASTER_TAG Select r.ReportName).ToList)
                        lvi.SubItems.Add(strTags)
                    Else
                        ' The type is shown only when DisplaySuffix is non-empty; otherwise the
                        ' cell gets a single space, like the sheet and section fallbacks.
                        Dim strType As String = If(Not String.IsNullOrEmpty(e.DisplaySuffix), e.TypeIdentifierFromSuffix, " ")
                        lvi.SubItems.Add(strType)
                    End If

                    lstCheckoutItems.Items.Add(lvi)
                Next

                ' Widths are set by index in row order: user, title, sheet, section, then tags or
                ' type.
                lstCheckoutItems.Columns(0).Width = 155
                lstCheckoutItems.Columns(1).Width = 180
                lstCheckoutItems.Columns(2).Width = 83
                lstCheckoutItems.Columns(3).Width = 50
                lstCheckoutItems.Columns(4).Width = 50
            Catch ex As Exception
                ' An exception is logged, and any rows already added stay in the list.
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        End If
    End Sub

    Private Sub btnHideDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHideDetails.Click
        btnShowDetails.Visible = True
        btnShowDetails.Focus()

        btnHideDetails.Visible = False
        lstCheckoutItems.Visible = False
        Me.Size = MinSize
    End Sub

    Private Sub lstCheckoutItems_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lstCheckoutItems.ColumnClick
        ' Clicking a new column always starts ascending, while clicking the same column flips the
        ' order. A list whose Sorting is still None becomes Ascending on its first repeat click.
        If e.Column <> sortColumn Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            lstCheckoutItems.Sorting = System.Windows.Forms.SortOrder.Ascending

        Else
            ' Determine what the last sort order was and change it.
            If lstCheckoutItems.Sorting = Windows.Forms.SortOrder.Ascending Then
                lstCheckoutItems.Sorting = Windows.Forms.SortOrder.Descending
            Else
                lstCheckoutItems.Sorting = Windows.Forms.SortOrder.Ascending
            End If

        End If

        ' Call the sort method to manually sort.
        lstCheckoutItems.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = e.Column, .Order = lstCheckoutItems.Sorting}
        ' Sort is called after the sorter is replaced, so the new column and order take effect at
        ' once.
        lstCheckoutItems.Sort()
    End Sub

    Private Sub CopySelectedItems()
        Try
            Dim sbClipboardData As New System.Text.StringBuilder
            For Each lvi As System.Windows.Forms.ListViewItem In lstCheckoutItems.SelectedItems
                Dim sbClipboardDataLvi As String = ""
                ' Cells with empty text are skipped, but the single-space placeholders are not
                ' empty, so they keep their tab positions. A row of "u1","T"," "," ","X" copies as
                ' u1, T, space, space and X joined by tabs.
                For Each Subitem As ListViewItem.ListViewSubItem In lvi.SubItems

                    If Not String.IsNullOrEmpty(Subitem.Text) Then
                        ' If the first kept cell is whitespace only, the next cell replaces it
                        ' instead of being appended after a tab.
                        If String.IsNullOrWhiteSpace(sbClipboardDataLvi) Then
                            sbClipboardDataLvi = Subitem.Text
                        Else
                            sbClipboardDataLvi = sbClipboardDataLvi & vbTab & Subitem.Text
                        End If
                    End If

                Next


                sbClipboardData.AppendLine(sbClipboardDataLvi)
            Next

            ' Skips the clipboard when nothing was selected, since Clipboard.SetText rejects an
            ' empty string.
            If sbClipboardData.Length > 0 Then
                Clipboard.SetText(sbClipboardData.ToString)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub lstCheckoutItems_KeyDown(sender As Object, e As KeyEventArgs) Handles lstCheckoutItems.KeyDown
        Try
            ' Ctrl+C copies the same rows as the context menu's Copy item.
            If e.Control AndAlso e.KeyCode = Keys.C Then
                CopySelectedItems()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim sbClipboardData As New System.Text.StringBuilder
            If lstCheckoutItems.SelectedItems.Count > 0 Then
                CopySelectedItems()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstCheckoutItems_MouseClick(sender As Object, e As MouseEventArgs) Handles lstCheckoutItems.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The menu opens only when the right-click lands on the focused row. If no row has
                ' focus, FocusedItem is Nothing and the exception is swallowed by the Catch.
                If lstCheckoutItems.FocusedItem.Bounds.Contains(e.Location) Then
                    Dim selItems As Windows.Forms.ListViewHitTestInfo = lstCheckoutItems.HitTest(e.X, e.Y)
                    If selItems.Item IsNot Nothing Then
                        Dim i As Integer = selItems.Item.SubItems.IndexOf(selItems.SubItem)
                        ctxMenu.Show(lstCheckoutItems, New Drawing.Point(e.X, e.Y))
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub lstCheckoutItems_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lstCheckoutItems.AfterLabelEdit
        ' Cancelling every label edit keeps the rows read-only even if editing is enabled on the
        ' list.
        e.CancelEdit = True
    End Sub

    Private Function FormatNotation(strNotation As String) As String
        ' Underscores become dashes, the first eight characters form the sheet and the character
        ' at index 8 is dropped. For example, "1234-567_89" becomes "1234-567-89" and returns
        ' "1234-567/89". A string shorter than nine characters, or Nothing, throws here.
        Dim strDash As String = strNotation.Replace("_", "-")
        Dim strSheet As String = strDash.Substring(0, 8)
        Dim strSection As String = strDash.Substring(9)
        Return strSheet & "/" & strSection
    End Function

    ''' <summary>
    ''' Each row's tooltip is reset to the text of the cell under the pointer, so narrow columns can
    ''' still show their full content.
    ''' </summary>
    Private Sub lstCheckoutItems_MouseMove(sender As Object, e As MouseEventArgs) Handles lstCheckoutItems.MouseMove
        ' Get the item and subitem under the mouse pointer.
        Dim selItems As Windows.Forms.ListViewHitTestInfo = lstCheckoutItems.HitTest(e.X, e.Y)
        Dim currItem As ListViewItem = selItems.Item
        Dim currSubItem As ListViewItem.ListViewSubItem = selItems.SubItem

        If Not currItem Is Nothing AndAlso Not currSubItem Is Nothing Then
            ' Show the subitem's text as the item's ToolTip.
            currItem.ToolTipText = currSubItem.Text
        End If
    End Sub
#End Region
#End Region
End Class
