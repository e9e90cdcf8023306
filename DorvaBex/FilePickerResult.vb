''' <summary>
''' Holds a chosen file name together with the dialog result.
''' </summary>
Public Class FilePickerResult
    Public Property FileName() As String
    Public Property Result() As System.Windows.Forms.DialogResult
End Class
