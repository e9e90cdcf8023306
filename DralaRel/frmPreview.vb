' Shows a MigraDoc document in a preview control, where the user can page through it with buttons
' or the mouse wheel, pick a zoom level from a combo box, and print it. The page label comes from
' the template "Page X of Y" in m_strText. Y is filled in once when a document is set, and X is
' filled in again after each move. The navigation handlers use m_strText, so it must first be set
' by the document constructor or SetDocument.
Imports MigraDocCore.Rendering.Forms

Public Class frmPreview
    Private m_strText As String

    Public Sub New(ByVal doc As MigraDocCore.DocumentObjectModel.Document)
        InitializeComponent()
        m_strText = "Page X of Y"
        Me.docPreview.Document = doc
        ' The page count is stored in the template and X stays a placeholder. For a 5-page
        ' document m_strText becomes "Page X of 5", and the label shows "Page 1 of 5".
        m_strText = m_strText.Replace("Y", CStr(docPreview.PageCount))
        docPreview.FirstPage()
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Public Sub SetDocument(ByVal doc As MigraDocCore.DocumentObjectModel.Document)
        ' Resets the template so the new page count replaces a fresh Y rather than an earlier
        ' number.
        m_strText = "Page X of Y"
        Me.docPreview.Document = doc
        m_strText = m_strText.Replace("Y", CStr(docPreview.PageCount))
        docPreview.FirstPage()
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        docPreview.FirstPage()
        ' Only X is replaced here, so the stored total stays the same. Moving to page 3 of 5 shows
        ' "Page 3 of 5".
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        docPreview.PrevPage()
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        docPreview.NextPage()
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        docPreview.LastPage()
        lblPageCount.Text = m_strText.Replace("X", CStr(docPreview.Page))
    End Sub

    Private Sub cbZoomLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbZoomLevel.SelectedIndexChanged
        Dim selectedItem As Object = cbZoomLevel.SelectedItem.Text
        ' "Maximum" gives the same zoom as "800%", and "Minimum" the same as "10%". Text that
        ' matches no case leaves the zoom unchanged.
        Select Case selectedItem
            Case "Best Fit"
                docPreview.Zoom = Zoom.BestFit
            Case "Full Page"
                docPreview.Zoom = Zoom.FullPage
            Case "Maximum"
                docPreview.Zoom = Zoom.Percent800
            Case "Minimum"
                docPreview.Zoom = Zoom.Percent10
            Case "Original Size"
                docPreview.Zoom = Zoom.OriginalSize
            Case "10%"
                docPreview.Zoom = Zoom.Percent10
            Case "25%"
                docPreview.Zoom = Zoom.Percent25
            Case "50%"
                docPreview.Zoom = Zoom.Percent50
            Case "75%"
                docPreview.Zoom = Zoom.Percent75
            Case "100%"
                docPreview.Zoom = Zoom.Percent100
            Case "150%"
                docPreview.Zoom = Zoom.Percent150
            Case "200%"
                docPreview.Zoom = Zoom.Percent200
            Case "400%"
                docPreview.Zoom = Zoom.Percent400
            Case "600%"
                docPreview.Zoom = Zoom.Percent600
            Case "800%"
                docPreview.Zoom = Zoom.Percent800
            Case "Text Fit"
                docPreview.Zoom = Zoom.TextFit
        End Select
    End Sub

    Private Sub frmPreview_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles MyBase.MouseWheel
        ' A negative delta (wheel moved toward the user) goes forward a page, and any other delta
        ' goes back. PerformClick runs the button handlers, so the label updates too.
        If e.Delta < 0 Then
            Me.btnNext.PerformClick()
        Else
            Me.btnPrev.PerformClick()
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim docToPrint As New MigraDocCore.Rendering.Printing.MigraDocPrintDocument
        If (PrintDialog1.ShowDialog = DialogResult.OK) Then
            docToPrint.PrinterSettings = PrintDialog1.PrinterSettings
            ' Reusing the preview's renderer makes the printed pages come from the same rendering
            ' the preview shows. If the dialog is cancelled, nothing prints.
            docToPrint.Renderer = docPreview.Renderer
            docToPrint.Print()
        End If
    End Sub

    Private Sub docPreview_Load(sender As Object, e As EventArgs) Handles docPreview.Load
        ' When this changes the selection it raises SelectedIndexChanged, so the zoom handler
        ' applies the zoom of the second entry in the list.
        cbZoomLevel.SelectedIndex = 1
    End Sub
End Class
