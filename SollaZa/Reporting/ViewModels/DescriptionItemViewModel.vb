' One report line: display text, with its source keyword in Tag.
Namespace Reporting.ViewModels
    Public Class DescriptionItemViewModel

        Public Property Tag As Object
        Public Property DisplayName As String

    End Class
End Namespace
