' Tells the user that files with a given extension can't be added as documents, showing the
' extension in the message beside the system error icon. Both Close and Escape hide the form
' rather than dispose it, so the caller keeps the instance and can still read FileExtension.
Imports System.Windows.Forms

Public Class frmIllegalFileExtension
    Private _extension As String
    Public Property FileExtension() As String
        Get
            Return _extension
        End Get
        Set(ByVal value As String)
            _extension = value
        End Set
    End Property
    Public Sub New(ByVal extension As String)
        'Standard Initialization
        InitializeComponent()
        'set headline and icon
        Me.FileExtension = extension
        Dim labelText As String = String.Format("Cant add ""{0}"" files as documents", extension)
        Me.IllegalFileDialogMessage.Text = labelText
        Dim errorIcon As Icon = System.Drawing.SystemIcons.[Error]
        Me.PictureBox1.Image = errorIcon.ToBitmap()
    End Sub

    Private Sub Close_Click(sender As Object, e As EventArgs) Handles Close.Click

        Me.Hide()
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Returning True marks Escape as handled, so the base form does not process it again.
        If keyData = Keys.Escape Then
            Me.Hide()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
