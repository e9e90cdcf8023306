''' <summary>
''' Shows how far the creation of a milestone has got: the item in hand and a bar of done / total.
''' </summary>
Public Class frmCreateRevisionProgress
    Inherits Form

    Private ReadOnly lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 40, .AutoEllipsis = True}
    Private ReadOnly pbProgress As New ProgressBar With {.Dock = DockStyle.Top, .Minimum = 0}

    Public Sub New()
        Text = "Creating a Milestone"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ControlBox = False
        ShowInTaskbar = False
        ClientSize = New Size(420, 80)
        Padding = New Padding(10)
        Controls.Add(pbProgress)
        Controls.Add(lblTitle)
    End Sub

    Public Sub UpdateProgress(intIndex As Integer, intTotal As Integer, strTitle As String)
        pbProgress.Maximum = Math.Max(intTotal, 1)
        pbProgress.Value = Math.Min(Math.Max(intIndex, 0), pbProgress.Maximum)
        lblTitle.Text = strTitle
        Refresh()
    End Sub

End Class
