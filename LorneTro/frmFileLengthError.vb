''' <summary>
''' Tells the user that the job's file name and folder are together too long for a file path.
''' </summary>
Public Class frmFileLengthError

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = "File name too long"
        PictureBox1.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap()
        lblTitle.Text = "<b>The file name is too long</b>"
        lblMessage.Text = String.Format("The folder, job reference and job title together make a file path that is too long.{0}{0}Shorten the reference or the title, or choose a folder nearer the top of the drive.", Environment.NewLine)

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
