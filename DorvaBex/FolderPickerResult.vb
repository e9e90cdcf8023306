''' <summary>
''' Holds a chosen folder path together with the dialog result.
''' </summary>
Public Class FolderPickerResult
    Public Property SelectedPath() As String
    Public Property ShowDialog() As System.Windows.Forms.DialogResult
End Class
