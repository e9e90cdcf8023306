' Shows a dialog listing duplicated clauses, starting collapsed at MinimumHeight. The show-more
' and show-less buttons switch between two layouts, and the expanded layout also resizes the form
' to MaximumHeight. The clause text is built from DuplicatedOMList each time the dialog expands,
' so the list must be set before the first expand.
Imports System.ComponentModel
Imports ElteNex

Public Class frmCantCreateDuplicateOM
    Public ShowingMore As Boolean
    Public MinimumHeight As Integer = 180
    Public MaximumHeight As Integer = 310
    Public DuplicatedOMList As List(Of String)

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New(duplicatedClauses As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()

        'add more info link
        Dim url = My.Settings.CantCreateDuplicateOMKnowledgeBaseURL
        ' The link covers the whole label text, so a click anywhere on it carries the settings URL
        ' as LinkData.
        moreInformationLink.Links.Add(0, moreInformationLink.Text.Length, url)

        ShowLess()
        ShowingMore = False
        DuplicatedOMList = duplicatedClauses

    End Sub

    Private Sub ShowLess()
        ShowingMore = False
        btnShowLess.Visible = False
        btnShowLess.Enabled = False
        btnShowMore.Visible = True
        btnShowMore.Enabled = True
        lblTopMessage.Visible = False
        pnlContent.Visible = False
        Me.Height = MinimumHeight
    End Sub

    Private Sub ShowMore()
        ShowingMore = True
        btnShowLess.Visible = True
        btnShowLess.Enabled = True
        btnShowMore.Visible = False
        btnShowMore.Enabled = False
        lblTopMessage.Visible = True
        pnlContent.Visible = True
        Dim duplicatedClausesList As String = ""
        ' Puts one clause per line, so a list of A and B becomes "A", newline, "B", newline.
        For Each itm In DuplicatedOMList
            duplicatedClausesList = duplicatedClausesList + itm + Environment.NewLine
        Next
        lblAction.Text = duplicatedClausesList
        Me.Height = MaximumHeight
    End Sub

    Private Sub ToggleShowMore()
        If ShowingMore = True Then
            ShowLess()
        Else
            ShowMore()
        End If
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and ShowingMore decides which way to switch.
    ''' </summary>
    Private Sub btnShowHideMoreInfo_Click(sender As Object, e As EventArgs) Handles btnShowMore.Click, btnShowLess.Click
        Try
            ToggleShowMore()
        Catch ex As Exception
            ' Any failure while switching, such as DuplicatedOMList being Nothing, replaces the
            ' bottom message with this text.
            lblBottomMessage.Text = "You can duplicate Office Master clauses in the Resources panel."
        End Try
    End Sub

    Private Sub MoreInformationLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles moreInformationLink.LinkClicked
        Process.Start(New ProcessStartInfo(e.Link.LinkData.ToString()))
    End Sub
End Class
