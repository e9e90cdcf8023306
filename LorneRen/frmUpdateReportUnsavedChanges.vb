''' <summary>
''' Declares a public class whose body is empty, with no fields or methods.
''' </summary>
Public Class frmUpdateReportUnsavedChanges
End Class
