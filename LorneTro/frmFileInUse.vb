''' <summary>
''' Tells the user that a job file could not be removed because another program is using it.
''' </summary>
Public Class frmFileInUse

    Public Sub New(fileLocation As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = "File in use"
        PictureBox1.Image = System.Drawing.SystemIcons.Warning.ToBitmap()
        lblTitle.Text = "<b>The file is in use</b>"
        lblMessage.Text = String.Format("The file could not be deleted because it is open in another program or by another user:{0}{0}{1}{0}{0}Close it there and try again.", Environment.NewLine, fileLocation)

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
