''' <summary>
''' Tells the user that a clause cannot be added to the office masters because it includes a super system.
''' </summary>
Public Class frmSuperSystemMessage

    Public Sub New(entityTitle As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = "Add to office masters"
        PictureBox1.Image = System.Drawing.SystemIcons.Information.ToBitmap()
        lblTitle.Text = "<b>This cannot be added to office masters</b>"
        lblMessage.Text = String.Format("""{1}"" contains a super system (a system that holds other systems).{0}{0}Super systems cannot be added to the office masters. Add the systems it holds one at a time instead.", Environment.NewLine, entityTitle)

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
