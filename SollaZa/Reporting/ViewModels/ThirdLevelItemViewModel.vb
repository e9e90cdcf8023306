' Describes a leaf report entry carrying display text, a tooltip and an opaque Tag.
Namespace Reporting.ViewModels
Public Class ThirdLevelItemViewModel

    Public ReadOnly ParentViewModel As ThirdLevelItemViewModel

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Title As String
    Public Property ToolTipText As String
    Public Property Tag As Object

End Class
End Namespace
