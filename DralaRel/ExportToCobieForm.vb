' Opens the "ExportToCobie" page of the support website when the form's help link is clicked.
Imports ElteNex.Help

Public Class ExportToCobieForm
    Private Sub HelpLink_Click(sender As Object, e As EventArgs) Handles HelpLink.Click
        Call HelpManager.ShowSupportWebsite("ExportToCobie")
    End Sub

End Class
